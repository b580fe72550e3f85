' Defines an exception whose Message is the text it was built from, and a shell that copies a
' SelfIdInfo's values into plain public fields.
Namespace BLL.SelfId
Public Class InvalidSelfIdException
    Inherits System.ApplicationException

    Private msg As String = String.Empty

    Public Overrides ReadOnly Property Message() As String
        Get
            Return msg
        End Get
    End Property

    ''' <summary>
    ''' The argument is converted to String for both the base message and the overridden Message.
    ''' </summary>
    Public Sub New(ByVal value As Object)
        MyBase.New(CStr(value))
        msg = CType(value, String)
    End Sub
End Class
Public Class SelfIDInfoShell
    Public Transceiver As Transceiver.TransceiverInfo
    Public Parent As SelfIdInfoCollection
    Public SelcallID As String
    Public Label As String
    Public SelcallType As Integer

    ''' <summary>
    ''' Values are read once here, so later setter calls on the source are not seen through these
    ''' fields.
    ''' </summary>
    Public Sub New(ByRef SourceSelfIDInfo As SelfIdInfo)
        With SourceSelfIDInfo
            Me.Transceiver = .Transceiver
            Parent = .Parent
            SelcallID = .SelcallID
            Label = .Label
            SelcallType = .SelcallType
        End With
    End Sub

End Class
End Namespace
