Namespace DLLInterface

    ''' <summary>
    ''' The transceiver's answer to SAO is XOFF, one flag byte, "OK", CR LF, XON; the flag byte
    ''' tells whether the ALE option is installed. The two values are chosen here ('1' and '0').
    ''' </summary>
    Public Class ALE
        Public Const ConstALEOptionEnabled As Byte = 49
        Public Const ConstALEOptionDisabled As Byte = 48
    End Class

End Namespace
