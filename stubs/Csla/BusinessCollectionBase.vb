' Stand-in for CSLA 1.x, written from its callers in ALEGui and ALELibrary.
' Base of a collection of business objects (or, for the read-only lists, of plain values added
' through InnerList). A child removed through List is marked deleted and kept in deletedList
' until the collection's save writes the delete. Bound grids learn of each added, removed or
' replaced child through IBindingList.ListChanged; they may not add, edit, remove or sort rows.

Imports System.ComponentModel

<Serializable()> _
Public MustInherit Class BusinessCollectionBase
    Inherits CollectionBase
    Implements IUndoable, IBindingList

    ''' <summary>
    ''' The children removed since the last save.
    ''' </summary>
    <NotUndoable()> Protected deletedList As New ArrayList

    <NotUndoable()> Private m_IsChild As Boolean
    <NotUndoable()> Private m_States As New Stack(Of Hashtable)

#Region " State "

    ''' <summary>
    ''' Dirty when a child was removed or a child is dirty.
    ''' </summary>
    Public Overridable ReadOnly Property IsDirty() As Boolean
        Get
            If deletedList.Count > 0 Then Return True
            For Each child As Object In InnerList
                If TypeOf child Is BusinessBase AndAlso DirectCast(child, BusinessBase).IsDirty Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Valid when every child is valid.
    ''' </summary>
    Public Overridable ReadOnly Property IsValid() As Boolean
        Get
            For Each child As Object In InnerList
                If TypeOf child Is BusinessBase AndAlso Not DirectCast(child, BusinessBase).IsValid Then Return False
            Next
            Return True
        End Get
    End Property

    Protected Sub MarkAsChild()
        m_IsChild = True
    End Sub

    ''' <summary>
    ''' Whether the collection holds this very child.
    ''' </summary>
    Public Function Contains(ByVal Item As BusinessBase) As Boolean
        Return InnerList.Contains(Item)
    End Function

    ''' <summary>
    ''' Whether this very child was removed and waits to be deleted.
    ''' </summary>
    Public Function ContainsDeleted(ByVal Item As BusinessBase) As Boolean
        Return deletedList.Contains(Item)
    End Function

#End Region

#Region " Adding and removing children "

    ''' <summary>
    ''' A child added during an edit joins that edit, so ApplyEdit and CancelEdit reach it.
    ''' </summary>
    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
        If TypeOf value Is IUndoable Then
            Dim child As IUndoable = DirectCast(value, IUndoable)
            Do While child.EditLevel < m_States.Count
                child.CopyState()
            Loop
        End If
        MyBase.OnInsert(index, value)
    End Sub

    ''' <summary>
    ''' A removed child is marked deleted and kept until the save.
    ''' </summary>
    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        If TypeOf value Is BusinessBase Then
            DirectCast(value, BusinessBase).MarkDeleted()
            deletedList.Add(value)
        End If
        MyBase.OnRemoveComplete(index, value)
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
    End Sub

#End Region

#Region " Change notification for bound controls "

    <NonSerialized()> Public Event ListChanged As ListChangedEventHandler Implements IBindingList.ListChanged

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
    End Sub

    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
    End Sub

    Protected Overrides Sub OnClearComplete()
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    Private ReadOnly Property AllowChange() As Boolean Implements IBindingList.AllowNew, IBindingList.AllowEdit, IBindingList.AllowRemove, IBindingList.SupportsSearching, IBindingList.SupportsSorting, IBindingList.IsSorted
        Get
            Return False
        End Get
    End Property

    Private ReadOnly Property SupportsChangeNotification() As Boolean Implements IBindingList.SupportsChangeNotification
        Get
            Return True
        End Get
    End Property

    Private ReadOnly Property SortProperty() As PropertyDescriptor Implements IBindingList.SortProperty
        Get
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property SortDirection() As ListSortDirection Implements IBindingList.SortDirection
        Get
            Return ListSortDirection.Ascending
        End Get
    End Property

    Private Function AddNew() As Object Implements IBindingList.AddNew
        Throw New NotSupportedException(Me.GetType.Name & " adds its children itself")
    End Function

    Private Function Find(ByVal [property] As PropertyDescriptor, ByVal key As Object) As Integer Implements IBindingList.Find
        Throw New NotSupportedException(Me.GetType.Name & " can not be searched")
    End Function

    Private Sub ApplySort(ByVal [property] As PropertyDescriptor, ByVal direction As ListSortDirection) Implements IBindingList.ApplySort
        Throw New NotSupportedException(Me.GetType.Name & " can not be sorted")
    End Sub

    Private Sub AddIndex(ByVal [property] As PropertyDescriptor) Implements IBindingList.AddIndex
    End Sub

    Private Sub RemoveIndex(ByVal [property] As PropertyDescriptor) Implements IBindingList.RemoveIndex
    End Sub

    Private Sub RemoveSort() Implements IBindingList.RemoveSort
    End Sub

#End Region

#Region " n-level undo "

    Private ReadOnly Property EditLevel() As Integer Implements IUndoable.EditLevel
        Get
            Return m_States.Count
        End Get
    End Property

    ''' <summary>
    ''' Snapshot of the collection's own fields, of which children it holds and has removed, and
    ''' of each of those children.
    ''' </summary>
    Private Sub CopyState() Implements IUndoable.CopyState
        Dim state As Hashtable = Undo.TakeSnapshot(Me, GetType(BusinessCollectionBase))
        state("List") = InnerList.ToArray
        state("Deleted") = deletedList.ToArray
        For Each child As Object In InnerList
            If TypeOf child Is IUndoable Then DirectCast(child, IUndoable).CopyState()
        Next
        For Each child As Object In deletedList
            If TypeOf child Is IUndoable Then DirectCast(child, IUndoable).CopyState()
        Next
        m_States.Push(state)
    End Sub

    ''' <summary>
    ''' Children added since the snapshot are dropped, children removed since come back, and
    ''' each child held then goes back to its own snapshot.
    ''' </summary>
    Private Sub UndoChanges() Implements IUndoable.UndoChanges
        If m_States.Count = 0 Then Return
        Dim state As Hashtable = m_States.Pop
        Undo.RestoreSnapshot(Me, GetType(BusinessCollectionBase), state)
        InnerList.Clear()
        InnerList.AddRange(DirectCast(state("List"), Object()))
        deletedList.Clear()
        deletedList.AddRange(DirectCast(state("Deleted"), Object()))
        For Each child As Object In InnerList
            If TypeOf child Is IUndoable Then DirectCast(child, IUndoable).UndoChanges()
        Next
        For Each child As Object In deletedList
            If TypeOf child Is IUndoable Then DirectCast(child, IUndoable).UndoChanges()
        Next
    End Sub

    Private Sub AcceptChanges() Implements IUndoable.AcceptChanges
        If m_States.Count = 0 Then Return
        m_States.Pop()
        Undo.AcceptChildren(Me, GetType(BusinessCollectionBase))
        For Each child As Object In InnerList
            If TypeOf child Is IUndoable Then DirectCast(child, IUndoable).AcceptChanges()
        Next
        For Each child As Object In deletedList
            If TypeOf child Is IUndoable Then DirectCast(child, IUndoable).AcceptChanges()
        Next
    End Sub

#End Region

#Region " Saving "

    ''' <summary>
    ''' Writes the collection through DataPortal_Update when it is dirty and returns the saved
    ''' collection. A child collection, one in an edit, or an invalid one is refused.
    ''' </summary>
    Public Overridable Function Save() As BusinessCollectionBase
        If m_IsChild Then
            Throw New NotSupportedException("A child collection is saved through its parent")
        End If
        If m_States.Count > 0 Then
            Throw New ApplicationException("The collection is still being edited and can not be saved")
        End If
        If Not IsValid Then
            Throw New ApplicationException("The collection holds an object that is not valid and can not be saved")
        End If
        If IsDirty Then
            Return DirectCast(DataPortal.Update(Me), BusinessCollectionBase)
        End If
        Return Me
    End Function

#End Region

#Region " Data access, called by the DataPortal "

    Protected Overridable Sub DataPortal_Fetch(ByVal Criteria As Object)
        Throw New NotSupportedException(Me.GetType.Name & " can not be fetched")
    End Sub

    Protected Overridable Sub DataPortal_Update()
        Throw New NotSupportedException(Me.GetType.Name & " can not be updated")
    End Sub

    Protected Overridable Sub DataPortal_Delete(ByVal Criteria As Object)
        Throw New NotSupportedException(Me.GetType.Name & " can not be deleted")
    End Sub

#End Region

End Class
