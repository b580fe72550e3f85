' Keeps the self-ID entries of one transceiver as a bindable list. GetSelfIDEntries loads them
' from the data layer into a DataSet, wrapping each row in a SelfIdInfo, and must run before
' Create, Update or Undo, which all use that DataSet. Each insert, remove, set or clear of the
' inner list raises ListChanged, so bound controls follow every change. Items can remove
' themselves through their RemoveMe event, which is wired up on insert and unwired on remove.
' Edits are saved by Update or rolled back by Undo.
Namespace BLL.SelfId
Public Class SelfIdInfoCollection
    Inherits CollectionBase
    Implements System.ComponentModel.IBindingList

    ''' <summary>
    ''' Holds the rows behind every item. It is Nothing until GetSelfIDEntries runs, and Update
    ''' replaces it with the DataSet the data layer returns.
    ''' </summary>
    Private m_ds As DataSet
    Private m_Transceiver As BLL.Transceiver.TransceiverInfo

    Public Sub New(ByVal Transceiver As BLL.Transceiver.TransceiverInfo)
        m_Transceiver = Transceiver
    End Sub

    ''' <summary>
    ''' If selfid is not in the list, IndexOf gives -1 and the event is still raised with that
    ''' index.
    ''' </summary>
    Public Sub SelfIDChanged(ByVal selfid As SelfIdInfo)
        Dim index As Int32
        index = List.IndexOf(selfid)
        RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemChanged, index))
    End Sub

    ''' <summary>
    ''' Appends to whatever the list already holds and does not clear it first, so calling it twice
    ''' lists each row twice.
    ''' </summary>
    Public Sub GetSelfIDEntries(ByRef ConnString As String)
        Dim row As DataRow
        Dim id As Integer

        id = m_Transceiver.TransceiverID
        Dim DSelfId As New DAL.DSelfId(ConnString)

        m_ds = DSelfId.SelectSelfIdEntries(id)
        For Each row In m_ds.Tables("SelfId").Rows

            List.Add(New SelfIdInfo(Me, row))
        Next
    End Sub

    Public Function DoesSelcallIDExist(ByVal SelcallID As Integer) As Boolean

       For Ctr As Int32 = 0 To Count - 1
            If Me.Item(Ctr).SelcallID = SelcallID Then
                Return True
            End If
        Next Ctr
        Return False
    End Function

    ''' <summary>
    ''' Skips the given instance by reference, so an item being edited never matches itself. Only
    ''' other items with the same SelcallID count as duplicates.
    ''' </summary>
    Public Function DoesSelcallIDExist(ByVal selfid As SelfIdInfo)

       For Ctr As Int32 = 0 To Count - 1
            If Me.Item(Ctr) Is selfid = False Then
                If Me.Item(Ctr).SelcallID = selfid.SelcallID Then
                    Return True
                End If
            End If
        Next Ctr
        Return False
    End Function

    ''' <summary>
    ''' Needs both the SelcallID and the SelcallType to match, and ignores ItemToSkip by reference.
    ''' </summary>
    Public Function DoesSelcallIDExist(ByVal SelcallID As String, ByVal SelcallType As SelcallEnum, ByVal ItemToSkip As SelfIdInfo)

       For Ctr As Int32 = 0 To Count - 1
            If Me.Item(Ctr) Is ItemToSkip = False Then
                If Me.Item(Ctr).SelcallID = SelcallID Then
                    If SelcallType = Me.Item(Ctr).SelcallType Then
                        Return True
                    End If
                End If
            End If
        Next Ctr
        Return False
    End Function
    ''' <summary>
    ''' The row is added to the table before it is wrapped, so Update will insert it. Me.Add raises
    ''' ItemAdded before the defaults are set, so listeners see the item before SetDefaultValues
    ''' runs.
    ''' </summary>
    Public Function Create() As SelfIdInfo
        Dim row As DataRow
        Dim selfid As SelfIdInfo

        row = m_ds.Tables("SelfId").NewRow()
        m_ds.Tables("SelfId").Rows.Add(row)
        selfid = New SelfIdInfo(Me, row)
        Me.Add(selfid)
        SetDefaultValues(selfid)
        Return selfid
    End Function

    Public Sub Update()
        Dim DSelfId As DAL.DSelfId
        ' The connection string comes from the transceiver's parent, not from the string passed to
        ' GetSelfIDEntries.
        Dim ConnString As String = Me.Transceiver.Parent.ConnectionString
        DSelfId = New DAL.DSelfId(ConnString)

        m_ds = DSelfId.UpdateSelfIdEntries(m_ds)
    End Sub

    Public Sub Undo()
        Dim selfid As SelfIdInfo
        Dim row As DataRow

        'handle deletions
        Dim deleted() As DataRow = m_ds.Tables("SelfId").Select("", "", DataViewRowState.Deleted)
        ' RejectChanges brings a deleted row back to its original values, and it is then wrapped
        ' again and re-added to the list.
        If deleted IsNot Nothing Then
            For Each row In deleted
                row.RejectChanges()
                Me.Add(New selfidInfo(Me, row))
            Next
        End If

        'handle adds
        For Ctr As Int32 = Count - 1 To 0 Step -1
            selfid = Me.Item(Ctr)
            If selfid.RowStatus = DataRowState.Added Then
                Me.Remove(selfid)
            End If
        Next Ctr
        ' RejectChanges on an Added row takes it out of the table, so the wrappers are removed
        ' first, while their rows still exist.
        For Each row In m_ds.Tables("SelfId").Select("", "", DataViewRowState.Added)
            row.RejectChanges()
        Next
    End Sub

    Public Sub Sort()
        ' Each assignment to List inside ShellSort raises an ItemChanged event through
        ' OnSetComplete.
        ShellSort(List, List.Count)
    End Sub

    Private Sub HeapSort(ByVal list As System.Collections.IList, ByVal arraySize As Integer)
        Dim i As Integer

        ' VB's / gives a Double that is rounded into i, so for arraySize 5 the loop starts at
        ' CInt(1.5) = 2.
        For i = arraySize / 2 - 1 To 0 Step -1
            _heapSiftDown(list, i, arraySize)
        Next

        For i = arraySize - 1 To 1 Step -1
            'SWAP ( list, 0, i )
            Dim temp As SelfIdInfo = CType(list(0), SelfIdInfo)
            list(0) = list(i)
            list(i) = temp
            _heapSiftDown(list, 0, i - 1)
        Next
    End Sub

    ''' <summary>
    ''' Moves list(root) down the max-heap ordered by SelcallID, with children at 2*root and
    ''' 2*root+1. When 2*root equals bottom there is only one child to compare.
    ''' </summary>
    Private Sub _heapSiftDown(ByVal list As System.Collections.IList, ByVal root As Integer, ByVal bottom As Integer)
        Dim done As Boolean = False
        Dim maxChild As Integer
        While root * 2 <= bottom AndAlso (Not done)
            If root * 2 = bottom Then
                maxChild = root * 2
            ElseIf CType(list(root * 2), SelfIdInfo).SelcallID > CType(list(root * 2 + 1), SelfIdInfo).SelcallID Then
                maxChild = root * 2
            Else
                maxChild = root * 2 + 1
            End If

            If CType(list(root), SelfIdInfo).SelcallID < CType(list(maxChild), SelfIdInfo).SelcallID Then
                'SWAP( list, root, maxChild )
                Dim temp As SelfIdInfo = CType(list(root), SelfIdInfo)
                list(root) = list(maxChild)
                list(maxChild) = temp
                root = maxChild
            Else
                done = True
            End If
        End While

    End Sub

    Private Sub ShellSort(ByVal list As System.Collections.IList, ByVal arraySize As Integer)
        Dim gaps As Integer = 3        ' Obeys 2^N-1 formula for "best" results.
        Dim i, j As Integer
        Dim value As BLL.SelfId.SelfIdInfo
        Dim encode As Long

        ' The gap starts at 3. gaps/2.0 is never zero, so each pass takes the first branch. CInt
        ' rounds half to even: 3 becomes 2, 2 becomes 1, and 1 becomes CInt(0.5) = 0, giving
        ' passes 3, 2, 1.
        While gaps > 0
            For i = 0 To arraySize - 1
                j = i
                value = CType(list(i), BLL.SelfId.SelfIdInfo)
                encode = SelfIdInfo.EncodeSelcallID(value.SelcallID)
                ' Orders the items by EncodeSelcallID of each SelcallID, not by the raw value.
                ' list(j - gaps) is untyped, so .SelcallID is resolved at run time.
                While j >= gaps AndAlso SelfIdInfo.EncodeSelcallID(list(j - gaps).SelcallID) > encode
                    list(j) = list(j - gaps)
                    j -= gaps
                End While
                list(j) = value
            Next

            ' Calculate the next gap size
            If gaps / 2.0 <> 0.0 Then
                gaps = CInt(gaps / 2.0)
            ElseIf gaps = 1 Then
                gaps = 0
            Else
                gaps = 1
            End If
        End While

    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As SelfIdInfo
        Get
            Return (CType(List(index), SelfIdInfo))
        End Get
    End Property

    ''' <summary>
    ''' Linear search by ID. Returns Nothing when no item matches.
    ''' </summary>
    Public Function GetItem(ByVal id As Integer) As SelfIdInfo
        Dim selfid As SelfIdInfo
        For Each selfid In List
            If selfid.ID = id Then
                Return selfid
            End If
        Next
        Return Nothing
    End Function

    Public Sub Add(ByVal LineItem As SelfIdInfo)
        List.Add(LineItem)
    End Sub

    Public Sub Remove(ByVal LineItem As SelfIdInfo)
        List.Remove(LineItem)
    End Sub

    Private Sub RemoveChild(ByVal child As SelfIdInfo)
        List.Remove(child)
    End Sub

    ''' <summary>
    ''' SelcallType is set to -1, which DoesSelcallIDExist will match only against other items of
    ''' type -1.
    ''' </summary>
    Private Sub SetDefaultValues(ByVal c As SelfIdInfo)
        c.SelcallID = 0
        c.Label = ""
        c.SelcallType = -1
    End Sub

    ReadOnly Property Transceiver() As BLL.Transceiver.TransceiverInfo
        Get
            Return m_Transceiver
        End Get
    End Property

#Region " IBindingList interface implementation "

    Public Event ListChanged(ByVal sender As Object, ByVal args As System.ComponentModel.ListChangedEventArgs) Implements System.ComponentModel.IBindingList.ListChanged

    Public ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Bound grids may not add, edit or remove through the list. Changes go through Create, Remove
    ''' and the items themselves.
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

#End Region

    Protected Overrides Sub OnClearComplete()
        RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, 0))
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)

        ' Lets an item take itself out of the list by raising RemoveMe. Without this, RemoveChild
        ' would never be called for it.
        AddHandler CType(value, SelfIdInfo).RemoveMe, AddressOf RemoveChild
        RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemAdded, index, -1))
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        ' Unhooks the handler so a removed item's RemoveMe no longer touches this list.
        RemoveHandler CType(value, SelfIdInfo).RemoveMe, AddressOf RemoveChild
        RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemDeleted, index, -1))
    End Sub

    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemChanged, index, -1))
    End Sub

End Class

End Namespace
