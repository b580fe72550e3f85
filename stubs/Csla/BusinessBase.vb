' Stand-in for CSLA 1.x, written from its callers in ALEGui and ALELibrary.
' Base of an editable business object: its state (new, dirty, deleted, child), its broken rules,
' n-level undo and Save through the DataPortal.

<Serializable()> _
Public MustInherit Class BusinessBase
    Implements IUndoable

    ' A new object has no row yet, so it starts new and dirty.
    Private m_IsNew As Boolean = True
    Private m_IsDirty As Boolean = True
    Private m_IsDeleted As Boolean
    Private m_BrokenRules As New BrokenRules
    <NotUndoable()> Private m_IsChild As Boolean
    <NotUndoable()> Private m_States As New Stack(Of Hashtable)

#Region " State "

    Public ReadOnly Property IsNew() As Boolean
        Get
            Return m_IsNew
        End Get
    End Property

    Public ReadOnly Property IsDeleted() As Boolean
        Get
            Return m_IsDeleted
        End Get
    End Property

    Public Overridable ReadOnly Property IsDirty() As Boolean
        Get
            Return m_IsDirty
        End Get
    End Property

    ''' <summary>
    ''' Valid while no rule is broken.
    ''' </summary>
    Public Overridable ReadOnly Property IsValid() As Boolean
        Get
            Return m_BrokenRules.Count = 0
        End Get
    End Property

    Protected ReadOnly Property BrokenRules() As BrokenRules
        Get
            Return m_BrokenRules
        End Get
    End Property

    ''' <summary>
    ''' The object has no row yet (or its row was deleted): the next save inserts it.
    ''' </summary>
    Protected Sub MarkNew()
        m_IsNew = True
        m_IsDeleted = False
        MarkDirty()
    End Sub

    ''' <summary>
    ''' The object matches its row: the next save updates it, and only once it changes.
    ''' </summary>
    Protected Sub MarkOld()
        m_IsNew = False
        m_IsDirty = False
    End Sub

    Protected Sub MarkDirty()
        m_IsDirty = True
    End Sub

    ''' <summary>
    ''' The object is saved through its parent, never on its own.
    ''' </summary>
    Protected Sub MarkAsChild()
        m_IsChild = True
    End Sub

    ''' <summary>
    ''' The next save deletes the object's row.
    ''' </summary>
    Protected Friend Sub MarkDeleted()
        m_IsDeleted = True
        MarkDirty()
    End Sub

#End Region

#Region " n-level undo "

    Private ReadOnly Property EditLevel() As Integer Implements IUndoable.EditLevel
        Get
            Return m_States.Count
        End Get
    End Property

    ''' <summary>
    ''' Starts an edit: the values now held (and those of the children) can be put back by
    ''' CancelEdit. Edits nest.
    ''' </summary>
    Public Sub BeginEdit()
        CopyState()
    End Sub

    ''' <summary>
    ''' Ends the innermost edit and puts back the values held when it began. Without an edit
    ''' open there is nothing to put back.
    ''' </summary>
    Public Sub CancelEdit()
        UndoChanges()
    End Sub

    ''' <summary>
    ''' Ends the innermost edit and keeps the values now held.
    ''' </summary>
    Public Sub ApplyEdit()
        AcceptChanges()
    End Sub

    Private Sub CopyState() Implements IUndoable.CopyState
        m_States.Push(Undo.TakeSnapshot(Me, GetType(Object)))
    End Sub

    Private Sub UndoChanges() Implements IUndoable.UndoChanges
        If m_States.Count = 0 Then Return
        Undo.RestoreSnapshot(Me, GetType(Object), m_States.Pop)
    End Sub

    Private Sub AcceptChanges() Implements IUndoable.AcceptChanges
        If m_States.Count = 0 Then Return
        m_States.Pop()
        Undo.AcceptChildren(Me, GetType(Object))
    End Sub

#End Region

#Region " Saving "

    ''' <summary>
    ''' Writes the object through DataPortal_Update when it is dirty and returns the saved
    ''' object. A child, an object in an edit, or an invalid object is refused.
    ''' </summary>
    Public Overridable Function Save() As BusinessBase
        If m_IsChild Then
            Throw New NotSupportedException("A child object is saved through its parent")
        End If
        If m_States.Count > 0 Then
            Throw New ApplicationException("The object is still being edited and can not be saved")
        End If
        If Not IsValid Then
            Throw New ApplicationException("The object is not valid and can not be saved: " & m_BrokenRules.ToString)
        End If
        If IsDirty Then
            Return DirectCast(DataPortal.Update(Me), BusinessBase)
        End If
        Return Me
    End Function

#End Region

#Region " Data access, called by the DataPortal "

    Protected Overridable Sub DataPortal_Create(ByVal Criteria As Object)
        Throw New NotSupportedException(Me.GetType.Name & " can not be created")
    End Sub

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
