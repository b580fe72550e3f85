Namespace BLL
    Public Class NumberConversion
        ''' <summary>
        ''' Packs the low eight decimal digits into nibbles, so 1234 becomes &amp;H1234 (4660).
        ''' Digits above the eighth are dropped, which means only 0 to 99999999 round-trip.
        ''' </summary>
        Public Shared Function LongToPackedBcd(ByVal Num As Long) As Long
            'convert a 32 bit long number to packed BCD
            Dim i As Integer
            Dim BcdResult As Long = 0
            For i = 0 To 7
                'The following code uses the mod operator to calculate 
                'the decimal remainder of the number 10. (Hexadecimal calculators 
                'also support the mod operator.) 
                'Then, shift the result to the appropriate position 
                'and add the result to the result variable.
                BcdResult = BcdResult + ((Num Mod 10) << (i * 4))
                'Next, divide the number by 10. When dividing integers with the \ operator, 
                'Visual Basic returns an integer, 
                'not a remainder value. This can be used to move the 
                'next digit into the least significant position.
                Num = Num \ 10
            Next
            Return BcdResult
        End Function

        ''' <summary>
        ''' Reverse of LongToPackedBcd over eight nibbles, so &amp;H1234 gives 1234. Nibbles A to F
        ''' are not rejected and count as 10 to 15 in their decimal place.
        ''' </summary>
        Public Shared Function PackedBcdToLong(ByVal Num As Long) As Long
            Dim i As Integer
            Dim LongResult As Long = 0
            Dim digit As Long = 1
            Dim n As Long

            For i = 0 To 7
                ' To extract each individual digit, use a logical AND operation 
                'to effectively reset all but 
                'the least significant nibble (4 bits). For example, the 
                'expression &H01234567 And &HF would evaluate to &H00000007.
                n = Num And &HF
                LongResult += n * digit
                digit *= 10 'power of 10
                'The Num variable is then shifted to move the 
                'next PBCD digit into the least significant nibble position.
                Num = Num >> 4
            Next
            Return LongResult
        End Function
    End Class
End Namespace
