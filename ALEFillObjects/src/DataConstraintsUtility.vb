Public Class DataConstraintsUtility

    ''' <summary>
    ''' Checks whether Input is member of allowed Basic38 set
    ''' </summary>
    ''' <param name="Input">Character to be checked</param>
    ''' <returns>True if Input is a member of allowed Basic38 set</returns>
    Public Shared Function MemberOfBasic38ASCIISubset(ByVal Input As Char) As Boolean

        'allowed are: 0..9, ? to Z

        If (Input >= "0" And Input <= "9") Then
            Return True
        ElseIf (Input >= "?" And Input <= "Z") Then
            ' ? through Z covers ?, @ and A to Z. Together with the digits that makes 10 + 2 + 26
            ' = 38 characters. Lowercase letters lie outside this range.
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Checks whether Input is member of allowed Expanded64 set
    ''' </summary>
    ''' <param name="Input">Character to be checked</param>
    ''' <returns>True if Input is a member of allowed Expanded64 set</returns>
    Public Shared Function MemberOfExpanded64ASCIISubset(ByVal Input As Char) As Boolean

        'allowed are: space to _

        If (Input >= " " And Input <= "_") Then
            ' Space (code 32) through _ (code 95) is 64 characters. Lowercase letters are
            ' excluded.
            Return True
        Else
            Return False
        End If

    End Function

End Class
