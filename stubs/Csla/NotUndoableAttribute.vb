' Stand-in for CSLA 1.x, written from its callers in ALEGui and ALELibrary.
' Marks a field that BeginEdit/CancelEdit leave alone.

<AttributeUsage(AttributeTargets.Field)> _
Public NotInheritable Class NotUndoableAttribute
    Inherits Attribute
End Class
