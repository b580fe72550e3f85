Namespace ALEFillControl.Exceptions

    ''' <summary>
    ''' Raised by the extract functions of ALEFillControl.Methods when the ALE pack holds no record
    ''' in the slot asked for (a slot never written, or one outside the pack). The receive path
    ''' takes it as an empty slot.
    ''' </summary>
    Public Class ExtractDataException
        Inherits ApplicationException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

    End Class

End Namespace
