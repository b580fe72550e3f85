' Keeps the channel labels of one transceiver as a bindable list, where each ChannelLabelInfo
' wraps a row of a DataSet table named ChannelLabel. GetChannelLabelEntries loads the DataSet and
' must run before Create, Update or Undo. Update writes the DataSet back using the connection
' string given to the constructor. Each item's setters and Undo call back into
' ChannelLabelItemChanged, and the CollectionBase hooks raise ListChanged for inserts, removals,
' replacements and clears. A CancelEdit on a new item raises RemoveMe, and the handler wired at
' insert time turns that into removal from this list.
Imports System.ComponentModel

Namespace BLL.ChannelLabel

#Region " ChannelLabelInfoCollection "

    ''' <summary>
    ''' A collection object that contains all the Channel Label objects that belong
    ''' to a paricular Transceiver.
    ''' </summary>
    Public Class ChannelLabelInfoCollection
        Inherits CollectionBase
        Implements IBindingList

#Region " Members "

        ''' <summary>
        ''' Used only by Update; loading takes its own connection string argument.
        ''' </summary>
        Private m_ConnString As String = String.Empty

        Private Const TABLE_NAME As String = "ChannelLabel"

        ''' <summary>
        ''' Nothing until GetChannelLabelEntries runs; the items wrap its rows.
        ''' </summary>
        Private m_ds As DataSet

#End Region ' Members

#Region " Constructors "

        Public Sub New(ByRef ConnString As String)
            m_ConnString = ConnString
        End Sub

#End Region ' Constructors

#Region " Methods "

        ''' <summary>
        ''' Called by each ChannelLabelInfo when one of its setters or its Undo raises the
        ''' item-changed event. Reports ItemChanged at the item's index, or at -1 if the item is no
        ''' longer in the list.
        ''' </summary>
        Public Sub ChannelLabelItemChanged(ByVal ChannelLabel As ChannelLabelInfo)
            Dim index As Integer = List.IndexOf(ChannelLabel)
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
        End Sub

#Region " GetChannelLabel "

        ''' <summary>
        ''' Linear search by ID through the collection's enumerator; the first match wins, and
        ''' Nothing is returned if none matches.
        ''' </summary>
        Public Function GetChannelLabel(ByVal ID As Integer) As ChannelLabelInfo
            Dim clInfo As ChannelLabelInfo

            For Each clInfo In Me
                If clInfo.ID = ID Then
                    Return clInfo
                End If
            Next

            Return Nothing
        End Function

#End Region ' GetChannelLabel

#Region " GetChannelLabelEntries "

        ''' <summary>
        ''' Replaces m_ds with this transceiver's label rows and appends one wrapper per row without
        ''' clearing the list, so a second call duplicates the items.
        ''' </summary>
        Public Sub GetChannelLabelEntries(ByVal TransceiverID As Integer, ByVal ConnString As String)
            Dim dr As DataRow, da As New DAL.DChannelLabel(ConnString)
            m_ds = da.SelectChannelLabelEntries(TransceiverID)

            For Each dr In m_ds.Tables(TABLE_NAME).Rows
                Me.List.Add(New ChannelLabelInfo(Me, dr))
            Next
        End Sub

#End Region ' GetChannelLabelEntries

#Region " Create "

        ''' <summary>
        ''' The row is added before wrapping, so its state is Added and ChannelLabelInfo marks the
        ''' item as new. No defaults are set, so ChannelLabel reads as an empty string while the
        ''' column is DBNull.
        ''' </summary>
        Public Function Create() As ChannelLabelInfo
            ' Create the new row in the DataSet.
            Dim dr As DataRow = m_ds.Tables(TABLE_NAME).NewRow()
            m_ds.Tables(TABLE_NAME).Rows.Add(dr)

            ' Create a new ChannelLabelInfo object.
            Dim x As New ChannelLabelInfo(Me, dr)

            ' Going through List fires OnInsertComplete, which hooks RemoveMe, so a CancelEdit on
            ' this new item removes it again.
            Me.List.Add(x)

            Return x
        End Function

#End Region

#Region " Update "

        ''' <summary>
        ''' Keeps the DataSet the data layer returns as the new m_ds.
        ''' </summary>
        Public Sub Update()
            Dim da As DAL.DChannelLabel = New DAL.DChannelLabel(m_ConnString)
            m_ds = da.UpdateChannelLabelEntries(m_ds)
        End Sub

#End Region

#Region " Undo "

        ''' <summary>
        ''' Restores deleted rows as new wrappers at the end of the list, drops wrappers of added
        ''' rows, then rejects the added rows; edited rows are left as they are. Call Sort
        ''' afterwards to regain label order.
        ''' </summary>
        Public Sub Undo()
            Dim oSource As ChannelLabelInfo

            Dim dr As DataRow
            ' Select returns the rows of the table itself that are marked Deleted.
            Dim deletedRows As DataRow() = m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Deleted)
            If deletedRows IsNot Nothing Then
                For Each dr In deletedRows
                    dr.RejectChanges()
                    Me.List.Add(New ChannelLabelInfo(Me, dr))
                Next
            End If

            ' Must run before the added rows are rejected, because RejectChanges makes an Added
            ' row Detached and RowStatus would then no longer read Added. Walking backwards keeps
            ' each removal from shifting items not yet checked.
            For i As Integer = Me.Count - 1 To 0 Step -1
                oSource = Me(i)
                If oSource.RowStatus = DataRowState.Added Then
                    Me.List.Remove(oSource)
                End If
            Next

            For Each dr In m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Added)
                dr.RejectChanges()
            Next
        End Sub

#End Region

#Region " Sorts "

#Region " Sort considering the ChannelLabel "

        ''' <summary>
        ''' Orders labels ascending by String.Compare, which is culture-aware and puts empty labels
        ''' first. Each move raises ItemChanged through OnSetComplete.
        ''' </summary>
        Public Sub Sort()
            ShellSort(Me.List, Me.List.Count)
        End Sub

        Private Sub ShellSort(ByVal list As IList, ByVal arraySize As Integer)
            ' The gaps run 3, 2, 1: CInt rounds 1.5 to 2 and 0.5 to 0, which ends the loop after
            ' the gap-1 insertion pass that leaves the list fully sorted.
            Dim h As Integer = 3

            While (h > 0)
                For i As Integer = 0 To arraySize - 1
                    Dim j As Integer = i
                    Dim t As ChannelLabelInfo = CType(list(i), ChannelLabelInfo)
                    While (j >= h) AndAlso (String.Compare(CType(list(j - h), ChannelLabelInfo).ChannelLabel, t.ChannelLabel) > 0)
                        list(j) = list(j - h)
                        j -= h
                    End While
                    list(j) = t
                Next

                If h / 2 <> 0 Then
                    h = CInt(h / 2)
                ElseIf h = 1 Then
                    h = 0
                Else
                    h = 1
                End If
            End While
        End Sub

#End Region ' Sort considering the ChannelLabel

#End Region ' Sorts

#End Region ' Methods

#Region " Properties "

#Region " Read Only "

        Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As ChannelLabelInfo
            Get
                Return CType(List.Item(index), ChannelLabelInfo)
            End Get
        End Property

#End Region ' Read Only

#End Region ' Properties

#Region " Interface Implementation "

        Public Overloads Sub Add(ByVal LineItem As ChannelLabelInfo)
            List.Add(LineItem)
        End Sub

        Public Overloads Sub Remove(ByVal LineItem As ChannelLabelInfo)
            List.Remove(LineItem)
        End Sub

        ''' <summary>
        ''' RemoveMe handler wired in OnInsertComplete; this is how a cancelled new item leaves the
        ''' list.
        ''' </summary>
        Private Sub RemoveChild(ByVal Child As ChannelLabelInfo)
            List.Remove(Child)
        End Sub

        ' IBindingList
        Public Event ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Implements System.ComponentModel.IBindingList.ListChanged

        ''' <summary>
        ''' AllowNew, AllowEdit and AllowRemove return False, so bound grids neither add, edit nor
        ''' delete entries through this list.
        ''' </summary>
        Public ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property AllowNew() As Boolean Implements System.ComponentModel.IBindingList.AllowNew
            Get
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

        ' CollectionBase
        Protected Overrides Sub OnClearComplete()
            ' Reset asks bound controls to reload everything after Clear.
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
        End Sub

        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            AddHandler CType(value, ChannelLabelInfo).RemoveMe, AddressOf RemoveChild
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
        End Sub

        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            ' Unhooks RemoveMe so a removed item can no longer remove itself from this list.
            RemoveHandler CType(value, ChannelLabelInfo).RemoveMe, AddressOf RemoveChild
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
        End Sub

        Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
        End Sub

#End Region ' IBindingList Interface Implementation / CollectionBase Overrides

    End Class

#End Region ' ChannelLabelInfoCollection

End Namespace
