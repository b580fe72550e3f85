''' <summary>
''' The transceiver link failed or answered what was not expected.
''' </summary>
Public Class CommunicationException
    Inherits Exception

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub
End Class

''' <summary>
''' The transceiver did not answer in time.
''' </summary>
Public Class TimeoutException
    Inherits CommunicationException

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub
End Class

''' <summary>
''' Data arrived whole but its checksum does not match it.
''' </summary>
Public Class ChecksumException
    Inherits CommunicationException

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub
End Class

''' <summary>
''' No transceiver is reachable through the infrared link.
''' </summary>
Public Class TransceiverNotFoundThroughIRException
    Inherits CommunicationException

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub
End Class
