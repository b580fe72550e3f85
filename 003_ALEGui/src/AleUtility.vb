Imports ALE.Library

Public Class AleUtility
    ''' <summary>
    ''' Off and any value other than On return False.
    ''' </summary>
    Public Shared Function StateEnumToBoolean(ByVal state As ALE.Library.SystemSettings.StateEnum)
        Select Case state
            Case ALE.Library.SystemSettings.StateEnum.[On]
                Return True
            Case Else
                Return False
        End Select
    End Function
    Public Shared Function BooleanToStateEnum(ByVal IsChecked As Boolean)
        If IsChecked Then
            Return ALE.Library.SystemSettings.StateEnum.[On]
        Else
            Return ALE.Library.SystemSettings.StateEnum.Off
        End If
    End Function
End Class
