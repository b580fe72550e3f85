' Holds scan-table label items for one transceiver and exposes them to data binding through
' IBindingList. GetScanTableLabelEntries loads the shared dataset m_ds from the data layer and
' adds one wrapper per row, in scan-table number order. Create, Update and Undo then work on that
' same dataset, so GetScanTableLabelEntries must run first. Each CollectionBase insert, remove,
' set or clear hook raises ListChanged. While an item is in the list, its RemoveMe event is wired
' to RemoveChild, and items report their own edits through ScanTableLabelItemChanged.
Imports System.ComponentModel

Namespace BLL.ScanTableLabel
'Assumption -  there can be only one Label Entry to correspond to one ScanTableNumber
Public Class ScanTableLabelInfoCollection
    Inherits CollectionBase
    Implements System.ComponentModel.IBindingList

    Private Const TABLE_NAME As String = "ScanTableLabel"
    Private m_ConnString As String = String.Empty
    ''' <summary>
    ''' Stays Nothing until GetScanTableLabelEntries loads it, and Create, Update and Undo all
    ''' dereference it.
    ''' </summary>
    Private m_ds As DataSet

    Public Sub New(ByRef ConnString As String)
        m_ConnString = ConnString
    End Sub

    ''' <summary>
    ''' Called by an item to signal an edit. IndexOf gives -1 when the item is not in this list, and
    ''' that index is passed on unchanged.
    ''' </summary>
    Public Sub ScanTableLabelItemChanged(ByVal ScanTableLabel As ScanTableLabelInfo)
        Dim ItemIndex As Integer = List.IndexOf(ScanTableLabel)
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, ItemIndex))
    End Sub

    Public Sub GetScanTableLabelEntries(ByVal TransceiverID As Integer)

        Dim dalScanTable As New DAL.DScanTableLabel(m_ConnString)
        ' Temporary list used only to look rows up by scan-table number, so the final list comes
        ' out in number order.
        Dim newSelList As ScanTableLabelInfoCollection

        m_ds = dalScanTable.SelectScanTableLabelEntries(TransceiverID)


        newSelList = New ScanTableLabelInfoCollection(m_ConnString)


        For Each ScanTableLabelRow As DataRow In m_ds.Tables(TABLE_NAME).Rows
            ' Wrappers are built with Me as their container, because they end up in this list
            ' rather than in newSelList.
            newSelList.Add(New ScanTableLabelInfo(Me, ScanTableLabelRow))
        Next


        Dim i As Integer, STLine As ScanTableLabelInfo
        ' Numbers 1 to ConstSCANTABLE_NUMBER are probed in turn, so a row whose number lies
        ' outside that range is never added. Items are appended after anything the list already
        ' holds.
        For i = 1 To SharedConstants.Constants.ConstSCANTABLE_NUMBER
            ' GetScanTableLabel returns the first match, so if two rows share a number, only the
            ' earlier row is kept.
            STLine = newSelList.GetScanTableLabel(i)
            If Not STLine Is Nothing Then
                Me.List.Add(STLine)
            End If
        Next
    End Sub

    Public Function Create() As ScanTableLabelInfo
        ' The new row joins the table in Added state, so Update will insert it and Undo will drop
        ' it.
        Dim SelfIdInfoRow As DataRow = m_ds.Tables(TABLE_NAME).NewRow
        m_ds.Tables(TABLE_NAME).Rows.Add(SelfIdInfoRow)
        Create = New ScanTableLabelInfo(Me, SelfIdInfoRow)
        List.Add(Create)
    End Function

    Public Sub Update()

        Dim dalScanTableLabel As New DAL.DScanTableLabel(m_ConnString)

        ' m_ds is replaced by the dataset the data layer returns, and later Create and Undo calls
        ' act on that returned dataset.
        m_ds = dalScanTableLabel.UpdateScanTableLabelEntries(m_ds)
    End Sub

    Public Sub Undo()
        Dim STLabelInfo As ScanTableLabelInfo
        ' Select returns the table's own deleted rows, so rejecting them restores the real rows.
        Dim DeletedRows As DataRow() = m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Deleted)
        If Not DeletedRows Is Nothing Then
            For Each STRow As DataRow In DeletedRows
                STRow.RejectChanges()
                ' Restored rows get new wrapper objects appended at the end of the list, not put
                ' back at their old positions.
                List.Add(New ScanTableLabelInfo(Me, STRow))
            Next
        End If

        ' Walks backwards so that removing an item does not shift the indices still to be visited.
        For i As Integer = List.Count - 1 To 0 Step -1
            STLabelInfo = CType(List(i), ScanTableLabelInfo)
            ' This check must run before the added rows are rejected below. RejectChanges detaches
            ' an Added row, after which its state no longer reads Added.
            If STLabelInfo.RowStatus = DataRowState.Added Then
                List.Remove(STLabelInfo)
            End If
        Next
        For Each STRow As DataRow In m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Added)
            STRow.RejectChanges()
        Next

    End Sub

    Public Function GetScanTableLabel(ByVal number As Integer) As ScanTableLabelInfo
        ' Linear search that returns Nothing when no item has that number.
        For Each STLabelInfo As ScanTableLabelInfo In Me
            If STLabelInfo.ScanTableNumber = number Then
                Return STLabelInfo
            End If
        Next
        Return Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As ScanTableLabelInfo
        Get
            Return CType(List(index), ScanTableLabelInfo)
        End Get

    End Property

    Public Sub Add(ByVal S As ScanTableLabelInfo)
        List.Add(S)
    End Sub

    Public Sub Remove(ByVal s As ScanTableLabelInfo)
        List.Remove(s)
    End Sub
    Private Sub RemoveChild(ByVal Child As ScanTableLabelInfo)
        List.Remove(Child)
    End Sub
    Protected Overrides Sub OnClearComplete()
        ' Clear reports a single Reset rather than one deletion per item.
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        ' The handler is attached on every insert and detached in OnRemoveComplete, so an item can
        ' remove itself only while it is in this list.
        AddHandler CType(value, ScanTableLabelInfo).RemoveMe, AddressOf RemoveChild
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        RemoveHandler CType(value, ScanTableLabelInfo).RemoveMe, AddressOf RemoveChild
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
    End Sub

    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
    End Sub

#Region "IBindingList implementation"

    Public ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Adding, editing and removing through the binding interface are all refused; the list changes
    ''' through Create, Add, Remove and Undo instead.
    ''' </summary>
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

    ''' <summary>
    ''' Searching and sorting are unsupported, so these members do nothing. Find returns 0, AddNew
    ''' and SortProperty return Nothing, and SortDirection returns its type default.
    ''' </summary>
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

    Public Event ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Implements System.ComponentModel.IBindingList.ListChanged

#End Region
End Class

End Namespace
