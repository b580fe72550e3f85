''' <summary>
''' Character tests for address text: the self-address test accepts digits and uppercase A to Z, the
''' basic test also admits ? and @, and the expanded test accepts space through underscore.
''' </summary>
Public Class DataConstraintsUtility

    Shared Function MemberOfBasic38ASCIISubset_SelfAddress(ByVal Input As Char) As Boolean
        If (Input >= "0" And Input <= "9") Then Return True
        If (Input >= "A" And Input <= "Z") Then Return True
        Return False
    End Function

    Shared Function MemberOfBasic38ASCIISubset(ByVal Input As Char) As Boolean
        If (Input >= "0" And Input <= "9") Then Return True
        If (Input >= "?" And Input <= "Z") Then Return True
        Return False
    End Function

    Shared Function MemberOfExpanded64ASCIISubset(ByVal Input As Char) As Boolean
        If (Input >= " " And Input <= "_") Then Return True
        Return False
    End Function

End Class
