''' <summary>
''' The checksum sent after each image and ALE pack.
''' </summary>
Public Class FileIO

    ''' <summary>
    ''' Four hexadecimal characters: the sum of the character codes of Data, modulo 65536. It
    ''' holds neither XON nor XOFF, so it can follow the framing.
    ''' </summary>
    Public Shared Function CalculateCheckSum(ByVal Data As String) As String
        Dim Sum As Integer = 0
        For Each c As Char In Data
            Sum = (Sum + AscW(c)) And &HFFFF
        Next
        Return Sum.ToString("X4")
    End Function

End Class
