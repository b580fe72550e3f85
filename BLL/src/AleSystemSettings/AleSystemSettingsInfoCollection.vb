' Wraps the rows of the ALESystemSettings table as a bindable list of AleSystemSettingsInfo items.
' One of the Get methods loads m_ds through the DAL and wraps each row. Create adds a row to that
' same table, Update hands the whole DataSet back to the DAL, and Undo rolls back pending
' deletions and additions. Each item is built on its DataRow, so the list and m_ds must be kept in
' step. Inserts, removals, sets and clears are reported to bound controls through ListChanged,
' raised from the CollectionBase hooks.
Imports System
Imports System.Data
Imports System.ComponentModel
Imports BLL

Namespace BLL.AleSystemSettings
Public Class AleSystemSettingsInfoCollection
    Inherits CollectionBase
    Implements IBindingList

#Region " Class Members "

    Const TABLE_NAME As String = "ALESystemSettings"
    ''' <summary>
    ''' Shared by every method below; it is Nothing until one of the Get methods has run, so Create,
    ''' Update and Undo need a prior load.
    ''' </summary>
    Dim m_ds As DataSet

#End Region

#Region " Event Propogation Management "

    ''' <summary>
    ''' Lets an item report its own edit; IndexOf gives the item's position, and gives -1 for an
    ''' item not in this list.
    ''' </summary>
    Public Sub AleSystemSettingsChanged(ByVal AleSystemSettingItem As AleSystemSettingsInfo)
        Dim index As Integer = List.IndexOf(AleSystemSettingItem)

        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
    End Sub

#End Region

#Region " Populate the list "

    ''' <summary>
    ''' Appends to the current items without clearing them, and replaces m_ds with the freshly
    ''' selected DataSet.
    ''' </summary>
    Public Sub GetAllAleSystemSettingEntries(ByVal ConnectionString As String)
        Dim dal As New DAL.DAleSystemSettings(ConnectionString)
        Dim row As DataRow

        m_ds = dal.SelectAllAleSystemSettingEntries()
        For Each row In m_ds.Tables(TABLE_NAME).Rows
            Me.Add(New AleSystemSettingsInfo(Me, row))
        Next
    End Sub

    Public Sub GetAleSystemSettingEntry(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
        Dim dal As New DAL.DAleSystemSettings(ConnectionString)
        Dim row As DataRow

        m_ds = dal.SelectAleSystemSettingEntry(TransceiverID)
        ' loop through the data (Just 1 (?) row) and create new entry
        For Each row In m_ds.Tables(TABLE_NAME).Rows
            Me.Add(New AleSystemSettingsInfo(Me, row))
        Next

    End Sub

    ''' <summary>
    ''' The row joins the table before it is wrapped, so it is in the Added state and Update sends
    ''' it as an insert.
    ''' </summary>
    Public Function Create() As AleSystemSettingsInfo
        Dim row As DataRow
        Dim t As AleSystemSettingsInfo

        row = m_ds.Tables(TABLE_NAME).NewRow
        m_ds.Tables(TABLE_NAME).Rows.Add(row)
        t = New AleSystemSettingsInfo(Me, row)
        Me.Add(t)
        SetDefaultValues(t)

        Return t
    End Function

    Public Sub Update(ByVal ConnectionString As String)
        Dim dal As New DAL.DAleSystemSettings(ConnectionString)

        ' The DataSet the DAL returns replaces m_ds, so later Create and Undo calls work on that
        ' returned set.
        m_ds = dal.UpdateAleSystemSettingEntries(m_ds)
    End Sub

    ''' <summary>
    ''' Restores rows deleted since the last load or update, and drops rows added since then.
    ''' </summary>
    Public Sub Undo()
        Dim row As DataRow
        Dim t As AleSystemSettingsInfo
        Dim deletedRows As DataRow()
        Dim i As Integer

        ' Select returns the table's own deleted rows, not copies.
        deletedRows = m_ds.Tables(TABLE_NAME).Select("", "", DataViewRowState.Deleted)
        If Not deletedRows Is Nothing Then
            For Each row In deletedRows
                ' RejectChanges returns a deleted row to its earlier state, and it is then wrapped
                ' again and put back in the list.
                row.RejectChanges()
                Me.Add(New AleSystemSettingsInfo(Me, row))
            Next
        End If
        ' Walks backwards so that removing an item does not shift the indexes still to be visited.
        For i = List.Count - 1 To 0 Step -1
            t = CType(List.Item(i), AleSystemSettingsInfo)
            ' Done before the Added rows are rejected below, while those rows still carry the
            ' Added state.
            If t.RowStatus = DataRowState.Added Then
                Me.Remove(t)
            End If
        Next
        For Each row In m_ds.Tables(TABLE_NAME).Select("", "", DataViewRowState.Added)
            ' Rejecting an added row takes it out of the table altogether.
            row.RejectChanges()
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As AleSystemSettingsInfo
        Get
            ' An index outside 0 to Count - 1 makes the underlying list throw.
            Return CType(List.Item(index), AleSystemSettingsInfo)
        End Get
    End Property

#End Region

#Region " Collection-Based Method "

    ''' <summary>
    ''' Every insert goes through OnInsertComplete, which hooks the item's RemoveMe event and raises
    ''' ItemAdded.
    ''' </summary>
    Public Sub Add(ByVal LineItem As AleSystemSettingsInfo)

        List.Add(LineItem)
    End Sub
    Public Sub Remove(ByVal LineItem As AleSystemSettingsInfo)

        List.Remove(LineItem)
    End Sub
    ''' <summary>
    ''' Attached to each item's RemoveMe event, so an item can take itself out of the list.
    ''' </summary>
    Private Sub RemoveChild(ByVal Child As AleSystemSettingsInfo)

        List.Remove(Child)
    End Sub

#End Region

#Region " Custom Methods "

    Private Sub SetDefaultValues(ByVal t As AleSystemSettingsInfo)

    End Sub

#End Region

#Region " IBindingList Methods "

    Public Event ListChanged As ListChangedEventHandler Implements IBindingList.ListChanged

    ReadOnly Property SupportsChangeNotification() As Boolean Implements IBindingList.SupportsChangeNotification
        Get
            ' Tells bound controls to listen to ListChanged for updates.
            Return True
        End Get
    End Property

    ReadOnly Property AllowNew() As Boolean Implements IBindingList.AllowNew
        Get
            ' Bound controls are told they may not add, edit or remove rows through the binding.
            ' Changes go through Create, Remove and the items themselves.
            Return False
        End Get
    End Property
    Function AddNew() As Object Implements IBindingList.AddNew
    End Function

    ReadOnly Property AllowEdit() As Boolean Implements IBindingList.AllowEdit
        Get
            Return False
        End Get
    End Property
    ReadOnly Property AllowRemove() As Boolean Implements IBindingList.AllowRemove
        Get
            Return False
        End Get
    End Property


    ReadOnly Property SupportsSearching() As Boolean Implements IBindingList.SupportsSearching
        Get
            Return False
        End Get
    End Property
    ReadOnly Property SupportsSorting() As Boolean Implements IBindingList.SupportsSorting
        Get
            Return False
        End Get
    End Property
    ReadOnly Property IsSorted() As Boolean Implements IBindingList.IsSorted
        Get
            Return False
        End Get
    End Property

    Sub AddIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.AddIndex
        'Do nothing
    End Sub
    Sub ApplySort(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection) Implements System.ComponentModel.IBindingList.ApplySort
        'Do nothing
    End Sub
    Function Find(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find
    End Function
    Sub RemoveIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex
        'Do nothing
    End Sub
    Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort
        'Do nothing
    End Sub

    ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
        Get
        End Get
    End Property
    ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
        Get
        End Get
    End Property

#End Region

#Region " CollectionBase Events "

    Protected Overrides Sub OnClearComplete()
        ' A clear is reported as a Reset, so bound controls reload the whole list.
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)

        ' Subscribed for every inserted item; OnRemoveComplete does not unsubscribe it.
        AddHandler CType(value, AleSystemSettingsInfo).RemoveMe, AddressOf RemoveChild
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
    End Sub

    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
    End Sub

#End Region

End Class
End Namespace
