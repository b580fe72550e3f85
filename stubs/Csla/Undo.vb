' Stand-in for CSLA 1.x, written from its callers in ALEGui and ALELibrary.
' n-level undo: BeginEdit takes a snapshot of an object's fields, CancelEdit puts the last one
' back and ApplyEdit drops it. Child objects and collections held in fields take their own
' snapshot at the same time, so an edit of a parent reaches everything it holds.

Imports System.Reflection

''' <summary>
''' An object that keeps a stack of snapshots; EditLevel is the depth of that stack.
''' </summary>
Friend Interface IUndoable
    ReadOnly Property EditLevel() As Integer
    Sub CopyState()
    Sub UndoChanges()
    Sub AcceptChanges()
End Interface

Friend NotInheritable Class Undo

    Private Const FieldFlags As BindingFlags = _
        BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly

    ''' <summary>
    ''' The fields that take part in undo: every instance field from the object's own class down
    ''' to (not including) StopType, except NotUndoable fields and event delegates.
    ''' </summary>
    Private Shared Function UndoableFields(ByVal obj As Object, ByVal StopType As Type) As List(Of FieldInfo)
        Dim fields As New List(Of FieldInfo)
        Dim t As Type = obj.GetType
        Do While t IsNot Nothing AndAlso t IsNot StopType
            For Each field As FieldInfo In t.GetFields(FieldFlags)
                If field.IsDefined(GetType(NotUndoableAttribute), False) Then Continue For
                If GetType([Delegate]).IsAssignableFrom(field.FieldType) Then Continue For
                fields.Add(field)
            Next
            t = t.BaseType
        Loop
        Return fields
    End Function

    ''' <summary>
    ''' Takes the values of the fields; a child takes its own snapshot, broken rules are copied.
    ''' </summary>
    Public Shared Function TakeSnapshot(ByVal obj As Object, ByVal StopType As Type) As Hashtable
        Dim state As New Hashtable
        For Each field As FieldInfo In UndoableFields(obj, StopType)
            Dim value As Object = field.GetValue(obj)
            If TypeOf value Is IUndoable AndAlso value IsNot obj Then
                DirectCast(value, IUndoable).CopyState()
            ElseIf TypeOf value Is BrokenRules Then
                value = DirectCast(value, BrokenRules).Clone
            End If
            state(field) = value
        Next
        Return state
    End Function

    ''' <summary>
    ''' Puts the values back; each child held then goes back to its own snapshot.
    ''' </summary>
    Public Shared Sub RestoreSnapshot(ByVal obj As Object, ByVal StopType As Type, ByVal state As Hashtable)
        For Each field As FieldInfo In UndoableFields(obj, StopType)
            If Not state.ContainsKey(field) Then Continue For
            Dim value As Object = state(field)
            If TypeOf value Is BrokenRules Then value = DirectCast(value, BrokenRules).Clone
            field.SetValue(obj, value)
            If TypeOf value Is IUndoable AndAlso value IsNot obj Then
                DirectCast(value, IUndoable).UndoChanges()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drops the snapshot of each child held, as the owner drops its own.
    ''' </summary>
    Public Shared Sub AcceptChildren(ByVal obj As Object, ByVal StopType As Type)
        For Each field As FieldInfo In UndoableFields(obj, StopType)
            Dim value As Object = field.GetValue(obj)
            If TypeOf value Is IUndoable AndAlso value IsNot obj Then
                DirectCast(value, IUndoable).AcceptChanges()
            End If
        Next
    End Sub

End Class
