' Defines a channel exception whose Message returns the value given to the constructor, converted
' to text.
Namespace BLL.Channel
    Public Class InvalidChannelException
        Inherits ApplicationException

#Region " Message "

        Private msg As String = String.Empty

        Public Overrides ReadOnly Property Message() As String
            Get
                Return msg
            End Get
        End Property

#End Region ' Message

        Public Sub New(ByVal value As Object)
            MyBase.New(CStr(value))
            msg = value
        End Sub

    End Class
End Namespace
