Public Class GuiEnumerations
    ''' <summary>
    ''' Values describing how a window was closed, or NotClosed if it is still open.
    ''' </summary>
    Public Enum WindowCloseState
        NotClosed = -1
        CancelPressed = 0
        OkPressed = 1
        ExitPressed = 2
    End Enum
End Class
