Public Enum ComDeviceType

    ''' <summary>
    ''' At -1, so the next member, Serial, takes the value 0.
    ''' </summary>
    Unknown = -1
    'The port is connected directly. It exists in the serial port list.
    Serial
    'The transceiver is reached through the infrared link (TransceiverIRControl).
    Infrared
    'The transceiver is reached through a USB link.
    USB

End Enum

''' <summary>
''' Contract every transceiver link implements; progress and the current step are reported
''' through the two events.
''' </summary>
Public Interface ITransceiverTransport

    Sub Destroy()

    Function ReadEntireE2() As String
    Sub WriteEntireE2(ByVal data As String)
    Sub SetTransceiverTime()
    Sub EraseEntireE2()
    Sub UnlockTransceiver()
    Sub SendFirmware(ByVal infile As String)

    Function IsALEEnabled() As Boolean
    Function ReceiveALECommands() As String
    Function SendALECommands(ByVal DataString As String) As String

    Event PercentCompleted(ByVal PercentDone As Integer)
    Event CurrentOperation(ByVal Operation As String)

End Interface
