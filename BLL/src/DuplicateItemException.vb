' Defines an exception whose Message puts a fixed note that the item already exists in a
' collection before the constructor's value, as text.
Namespace BLL

Public Class DuplicateItemException
    Inherits ApplicationException

#Region " Message "

    Private msg As String = String.Empty

    Public Overrides ReadOnly Property Message() As String
        Get
            Return "Item already exist in the collection: " + msg
        End Get
    End Property

#End Region ' Message

    Public Sub New(ByVal value As Object)
        MyBase.New(CStr(value))
        msg = value
    End Sub

End Class

End Namespace
