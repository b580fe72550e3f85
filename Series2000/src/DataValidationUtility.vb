' Static yes/no checks on input text, using two regular-expression patterns and the runtime's
' IsNumeric test.
Imports System.Text.RegularExpressions
Public Class DataValidationUtility

    Public Shared Function IsWholeNumber(ByVal data As String) As Boolean
        ' The pattern uses * rather than +, so an empty string matches here and in IsAlphaNumeric.
        ' For example, "12" passes, while "-12" and "1.5" fail.
        If Regex.IsMatch(data, "^[0-9]*$") Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function IsNumber(ByVal data) As Boolean
        If IsNumeric(data) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function IsAlphaNumeric(ByVal data As String) As Boolean
        If Regex.IsMatch(data, "^[a-zA-Z0-9]*$") Then
            Return True
        Else
            Return False
        End If
    End Function

End Class 'DataValidationUtility
