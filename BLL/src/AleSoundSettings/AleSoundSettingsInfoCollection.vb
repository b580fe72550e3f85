' Holds AleSoundSettingsInfo items that wrap the rows of one DataSet table, and exposes them to
' data binding through IBindingList. A Get method loads a DataSet through the DAL and wraps each
' row. Create adds a row and its item, Update sends the DataSet back, and Undo reverses the
' deletions and additions still pending in the table. Items report back through
' AleSoundSettingsChanged and RemoveMe, and the CollectionBase hooks turn inserts, removals,
' clears and replacements into ListChanged events.
Imports System.ComponentModel


Namespace BLL.AleSoundSettings

    Public Class AleSoundSettingsInfoCollection
        Inherits CollectionBase
        Implements IBindingList

        ''' <summary>
        ''' The table that the DAL's DataSet must contain; loading, Create and Undo all index m_ds
        ''' by this name.
        ''' </summary>
        Private Const TABLE_NAME As String = "ALESoundingSettings"

        ''' <summary>
        ''' Set by the Get methods and replaced by Update; Create and Undo need it loaded first.
        ''' </summary>
        Private m_ds As DataSet

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub AleSoundSettingsChanged(ByVal AleSoundSettingItem As AleSoundSettingsInfo)

            ' IndexOf gives -1 if the item is no longer in the list, and that index is passed on
            ' unchanged.
            Dim index As Integer = List.IndexOf(AleSoundSettingItem)
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
        End Sub

        Public Sub GetAllAleSoundSettingEntries(ByVal ConnectionString As String)
            Dim dal As New DAL.DAleSoundingSettings(ConnectionString)

            ' The list is not cleared first, so loading again appends wrappers for the new rows
            ' after the existing items.
            m_ds = dal.SelectAllAleSoundingSettingEntries()

            Dim dr As DataRow
            For Each dr In m_ds.Tables(TABLE_NAME).Rows
                ' Add goes through List, so OnInsertComplete hooks RemoveMe and fires ItemAdded
                ' for each row.
                Add(New AleSoundSettingsInfo(Me, dr))
            Next
        End Sub

        Public Sub GetAleSoundSettingEntry(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
            Dim dal As New DAL.DAleSoundingSettings(ConnectionString)

            ' Works like the full load, but for a single transceiver; the result replaces m_ds.
            m_ds = dal.SelectAleSoundingSettingEntry(TransceiverID)

            Dim dr As DataRow
            For Each dr In m_ds.Tables(TABLE_NAME).Rows
                Add(New AleSoundSettingsInfo(Me, dr))
            Next
        End Sub


        Public Function Create() As AleSoundSettingsInfo
            Dim dr As DataRow = m_ds.Tables(TABLE_NAME).NewRow
            ' Adding the row to the table puts it in Added state, so the item counts as new and
            ' Undo can remove it later.
            m_ds.Tables(TABLE_NAME).Rows.Add(dr)

            Dim AleSoundItem = New AleSoundSettingsInfo(Me, dr)
            Add(AleSoundItem)
            SetDefaultValues(AleSoundItem)
            Return AleSoundItem
        End Function

        Public Sub Update(ByVal ConnectionString As String)

            Dim dal As New DAL.DAleSoundingSettings(ConnectionString)

            ' The returned DataSet becomes m_ds, so later Create and Undo calls work on it.
            m_ds = dal.UpdateAleSoundingSettingEntries(m_ds)
        End Sub

        Public Sub Undo()


            Dim dr As DataRow
            ' Select returns the table's own deleted rows, not copies. Modified
            ' rows are left as edited.
            Dim deletedRows As DataRow() = m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Deleted)
            If deletedRows IsNot Nothing Then
                For Each dr In deletedRows
                    ' RejectChanges returns the row to its original values; a new wrapper is
                    ' appended because Delete already removed the old one from the list.
                    dr.RejectChanges()
                    Add(New AleSoundSettingsInfo(Me, dr))
                Next
            End If

            ' Get rid of any additions.
            Dim li As AleSoundSettingsInfo
            Dim i As Integer
            ' The loop walks backwards so a removal does not shift indices not yet visited; with
            ' three items and index 2 Added, i runs 2, 1, 0 and removing index 2 leaves 0 and 1 in
            ' place.
            For i = List.Count - 1 To 0 Step -1
                li = CType(List.Item(i), AleSoundSettingsInfo)
                ' This must run before the RejectChanges loop below, because a rejected Added row
                ' becomes Detached and would no longer match Added.
                If li.RowStatus = DataRowState.Added Then
                    [Remove](li)
                End If
            Next
            For Each dr In m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Added)
                ' Rejecting an Added row removes it from the table.
                dr.RejectChanges()
            Next
        End Sub


        Default Public ReadOnly Property Item(ByVal index As Integer) As AleSoundSettingsInfo
            Get
                Return CType(List.Item(index), AleSoundSettingsInfo)
            End Get
        End Property

        ''' <summary>
        ''' Goes through List rather than InnerList, so the CollectionBase hooks raise ListChanged.
        ''' </summary>
        Public Sub Add(ByVal LineItem As AleSoundSettingsInfo)
            List.Add(LineItem)
        End Sub

        Public Sub Remove(ByVal LineItem As AleSoundSettingsInfo)
            List.Remove(LineItem)
        End Sub

        ''' <summary>
        ''' Target of each item's RemoveMe event, wired in OnInsertComplete.
        ''' </summary>
        Private Sub RemoveChild(ByVal Child As AleSoundSettingsInfo)
            List.Remove(Child)
        End Sub

        Private Sub SetDefaultValues(ByVal t As AleSoundSettingsInfo)
        End Sub


        '*
        '*  Implementation of IBindingList
        '*


        Public Event ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Implements System.ComponentModel.IBindingList.ListChanged

        Public ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property AllowNew() As Boolean Implements System.ComponentModel.IBindingList.AllowNew
            Get
                ' With AllowNew, AllowEdit and AllowRemove all False, bound controls are told not
                ' to add, edit or remove through the list; items change only through this class's
                ' methods and the items' own properties.
                Return False
            End Get
        End Property

        Public ReadOnly Property AllowEdit() As Boolean Implements System.ComponentModel.IBindingList.AllowEdit
            Get
                Return False
            End Get
        End Property


        Public ReadOnly Property AllowRemove() As Boolean Implements System.ComponentModel.IBindingList.AllowRemove
            Get
                Return False
            End Get
        End Property

        Public Function AddNew() As Object Implements System.ComponentModel.IBindingList.AddNew
        End Function

        Public ReadOnly Property SupportsSearching() As Boolean Implements System.ComponentModel.IBindingList.SupportsSearching
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property SupportsSorting() As Boolean Implements System.ComponentModel.IBindingList.SupportsSorting
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IsSorted() As Boolean Implements System.ComponentModel.IBindingList.IsSorted
            Get
                Return False
            End Get
        End Property

        Public Sub AddIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.AddIndex
        End Sub

        Public Sub ApplySort(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection) Implements System.ComponentModel.IBindingList.ApplySort
        End Sub

        Public Function Find(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find
        End Function

        Public Sub RemoveIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex
        End Sub

        Public Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort
        End Sub

        Public ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
            Get
            End Get
        End Property

        Public ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
            Get
            End Get
        End Property


        Protected Overrides Sub OnClearComplete()
            ' Reset tells bound controls to reread the whole list.
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
        End Sub

        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            ' Wiring RemoveMe here means any item added to the list, whether by loading, Create or
            ' Undo, can drop itself through CancelEdit.
            AddHandler CType(value, AleSoundSettingsInfo).RemoveMe, AddressOf RemoveChild
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
        End Sub


        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            ' The index is where the item sat before it was removed.
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
        End Sub


        Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            ' Fires when an element is replaced through the underlying list's indexer.
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
        End Sub


    End Class

End Namespace
