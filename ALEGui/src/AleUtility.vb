Imports ALE.Library

Public Class AleUtility
    ''' <summary>
    ''' Disable and any value other than Enable return False.
    ''' </summary>
    Public Shared Function StateEnumToBoolean(ByVal state As ALE.Library.SystemSettings.StateEnum)
        Select Case state
            Case ALE.Library.SystemSettings.StateEnum.Enable
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Reverses StateEnumToBoolean: True gives Enable and False gives Disable. So a state other
    ''' than these two that goes through both functions comes back as Disable.
    ''' </summary>
    Public Shared Function BooleanToStateEnum(ByVal IsChecked As Boolean)
        If IsChecked Then
            Return ALE.Library.SystemSettings.StateEnum.Enable
        Else
            Return ALE.Library.SystemSettings.StateEnum.Disable
        End If
    End Function
End Class
