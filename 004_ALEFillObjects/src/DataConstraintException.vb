Public Class DataConstraintException
    Inherits ApplicationException

    ''' <summary>
    ''' The message is the field name, a carriage return, then the rejected value in brackets.
    ''' </summary>
    Public Sub New(ByRef Data As String, ByRef Value As String)
        MyBase.New(Data & " not within constraints" & vbCr & "(" & Value & ")")
    End Sub

End Class
