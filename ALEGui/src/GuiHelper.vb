''' <summary>
''' Holds an enumeration that distinguishes adding an item from editing one.
''' </summary>
Public Class GuiHelper

    Public Enum DialogModeType As Byte
        Add = 0
        Edit = 1
    End Enum


End Class
