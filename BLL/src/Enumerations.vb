' Holds a nested two-state enumeration: Locked is 0, Unlocked is 1.
Namespace BLL
Public Class Enumerations
    Public Enum LockEnum
        Locked
        Unlocked
    End Enum
End Class
End Namespace
