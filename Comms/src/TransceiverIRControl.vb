' Starts infrared device discovery on construction, adopts the first device whose name matches one
' of the two transceiver IDs, and keeps its device ID for later pushes and file requests. The
' DeviceDetected handler sets the detection state and the ALE flag. The DeviceDisconnected handler
' clears them only when the departing device's ID matches the adopted one. Pushes and pack
' requests stamp m_StartTime so the FileTransferring handler can report percent done through
' PercentDone. Incoming files are accepted into the local application data folder, and the
' FileTransferred handler records the received name for callers to read through
' LastIncomingFileName after a GetFile request.
Imports System.IO

''' <summary>
''' Wraps one GalviDor.IRControl and tracks a single detected transceiver at a time, forwarding
''' detection and transfer progress as events.
''' </summary>
Public Class TransceiverIRControl
    Public Delegate Sub TransceiverDetectedEventHandler(ByVal Sender As Object, ByVal Detected As Boolean, _
                                                        ByVal ALEInstalled As Boolean)
    Public Delegate Sub PercentDoneEventHandler(ByVal PercentDone As Integer)
    Public Delegate Sub OperationEventHandler(ByVal Operation As String)

    Public Event TransceiverDetected As TransceiverDetectedEventHandler
    Public Event PercentDone As PercentDoneEventHandler
    Public Event Operation As OperationEventHandler

    ''' <summary>
    ''' WithEvents binds the Handles clauses below to this instance, which is created with the
    ''' object before the constructor body runs.
    ''' </summary>
    Private WithEvents m_IrControl As New GalviDor.IRControl

    Private Const IR_ELTALOR_TRANSCEIVER_ID As String = "Eltalor"
    Private Const IR_ELTALOR_TRANSCEIVER_ID_ALE As String = "EltalorALE"
    Private m_IsTransceiverDetected As Boolean = False
    Private m_IsALEInstalled As Boolean = False
    ''' <summary>
    ''' -1 matches UNKNOWN_DEVICE_ID and means no device is adopted; PushFile and both pack requests
    ''' pass it through unchanged when nothing is detected.
    ''' </summary>
    Private m_DeviceID As Integer = -1

    Public Const UNKNOWN_DEVICE_ID As Integer = -1

    Private m_StartTime As DateTime
    Private m_isFileReceived As Boolean = False
    Private m_lastIncomingFileName As String = String.Empty

#Region "Constructors"
    Public Sub New()
        ' Tracing is set and Initialize is called before discovery starts, so discovery only runs
        ' on an initialized control.
        m_IrControl.IRTraceLevel = TraceLevel.Off
        m_IrControl.Initialize(GalviDor.IRControl.eIrdaFlags.Both)
        m_IrControl.StartDeviceDiscovery()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Indicates if the infrared device was detected
    ''' </summary>
    ReadOnly Property IsTransceiverDetected() As Boolean
        Get
            Return m_IsTransceiverDetected
        End Get
    End Property

    ''' <summary>
    ''' Indicates if the detected IR device supports ALE communication
    ''' </summary>
    ReadOnly Property IsALEInstalled() As Boolean
        Get
            Return m_IsALEInstalled
        End Get
    End Property

    ReadOnly Property DeviceID() As Integer
        Get
            Return m_DeviceID
        End Get
    End Property
#End Region

#Region "Methods"

    Private Sub m_IrControl_DeviceDetected(ByVal sender As Object, ByVal e As GalviDor.DeviceInfoArgs) Handles m_IrControl.DeviceDetected
        ' Only the first matching device is adopted, and later devices are ignored until that one
        ' disconnects. The ID is stored before the event is raised, so a handler that reads
        ' DeviceID during TransceiverDetected sees the new device.
        If e.Name.Equals(IR_ELTALOR_TRANSCEIVER_ID) AndAlso Not m_IsTransceiverDetected Then
            m_IsTransceiverDetected = True
            m_IsALEInstalled = False
            m_DeviceID = e.DeviceID
            RaiseEvent TransceiverDetected(Me, True, False)
        ElseIf e.Name.Equals(IR_ELTALOR_TRANSCEIVER_ID_ALE) AndAlso Not m_IsTransceiverDetected Then
            m_IsTransceiverDetected = True
            m_IsALEInstalled = True
            m_DeviceID = e.DeviceID
            RaiseEvent TransceiverDetected(Me, True, m_IsALEInstalled)
        End If
    End Sub

    Private Sub m_IrControl_DeviceDisconnected(ByVal sender As Object, ByVal e As GalviDor.DeviceInfoArgs) Handles m_IrControl.DeviceDisconnected
        ' Matching on both name and ID means another device with a matching name leaving does not
        ' clear the adopted one.
        If e.Name.Equals(IR_ELTALOR_TRANSCEIVER_ID) AndAlso e.DeviceID = m_DeviceID Then
            m_IsTransceiverDetected = False
            m_IsALEInstalled = False
            ' The event is raised before m_DeviceID is reset, so a handler that reads DeviceID
            ' still sees the departing device's ID.
            RaiseEvent TransceiverDetected(Me, False, False)
            m_DeviceID = -1
        ElseIf e.Name.Equals(IR_ELTALOR_TRANSCEIVER_ID_ALE) AndAlso e.DeviceID = m_DeviceID Then
            m_IsTransceiverDetected = False
            m_IsALEInstalled = False
            RaiseEvent TransceiverDetected(Me, False, False)
            m_DeviceID = -1
        End If
    End Sub

    Public Function PushFile(ByVal FileName As String) As Boolean
        ' Resetting the start time makes throughput during this push measure from now and not from
        ' an earlier transfer.
        m_StartTime = DateTime.Now
        Return m_IrControl.PushFile(m_DeviceID, FileName)
    End Function

    Public Function GetTransceiverPack() As Boolean
        m_StartTime = DateTime.Now
        ' Discovery is restarted before the request. The returned value is GetFile's result, and
        ' the file itself arrives later through IncomingFile and FileTransferred.
        m_IrControl.StartDeviceDiscovery()
        Return m_IrControl.GetFile(m_DeviceID, "TxcvrPack.dat")
    End Function

    Public Function GetALEPack() As Boolean
        m_StartTime = DateTime.Now
        m_IrControl.StartDeviceDiscovery()
        Return m_IrControl.GetFile(m_DeviceID, "ALEPack.dat")
    End Function

    Private Sub m_IrControl_IncomingFile(ByVal sender As Object, ByVal e As GalviDor.FileInfoArgs) Handles m_IrControl.IncomingFile
        m_StartTime = DateTime.Now
        Dim path As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        If path = String.Empty Then
            path = "C:"
        End If
        ' The folder is set and Cancel is left False, so the incoming file is accepted into local
        ' application data, or drive C when that path is empty.
        m_IrControl.ReceiveFilePath = path
        e.Cancel = False
    End Sub

    Private Sub m_IrControl_FileTranferring(ByVal sender As Object, ByVal e As GalviDor.FileXFerUpdateArgs) Handles m_IrControl.FileTransferring
        CalculateThroughput(e.BytesSent, e.TotalBytes, e.FileName)
    End Sub

    Private Sub m_IrControl_FileTransferred(ByVal sender As Object, ByVal e As GalviDor.FileTransferArgs) Handles m_IrControl.FileTransferred
        ' Sent is False only for received files, so pushes leave the received flag and last name
        ' as they were; nothing in this class sets the flag back to False except the FileReceived
        ' setter.
        If e.Sent = False Then
            m_isFileReceived = True
            m_lastIncomingFileName = e.FileName
        End If
    End Sub

    Private Sub m_IrControl_CommError(ByVal sender As Object, ByVal e As GalviDor.IRErrorInfoArgs) Handles m_IrControl.CommError
    End Sub

    Public Sub Dispose()
        ' Listeners are told the transceiver is gone before the control is disposed, although the
        ' detection fields keep their values.
        RaiseEvent TransceiverDetected(Me, False, False)
        m_IrControl.Dispose()
    End Sub

    Public Property FileReceived() As Boolean
        Get
            Return m_isFileReceived
        End Get
        Set(ByVal Value As Boolean)
            m_isFileReceived = Value
        End Set
    End Property

    Public ReadOnly Property LastIncomingFileName() As String
        Get
            Return m_lastIncomingFileName
        End Get
    End Property

    ''' <summary>
    ''' Example: 512 of 2048 bytes sent after 2 seconds gives 25 percent and returns 0.25 KB per
    ''' second. A totalBytes of zero reports 100 percent, as there is nothing left to send.
    ''' </summary>
    Private Function CalculateThroughput(ByVal bytesSent As Integer, ByVal totalBytes As Integer, ByVal filename As String) As Double
        ' Static keeps the count across calls and across every transfer; it is only incremented,
        ' never read.
        Static recordCount As Integer = 0
        recordCount += 1
        Dim currTime As DateTime = DateTime.Now
        Dim dueTime As TimeSpan = currTime.Subtract(m_StartTime)
        Dim kbytes As Double = (bytesSent) / 1024.0
        ' CInt rounds to the nearest whole number, so 1 of 3 bytes gives 33.33 and reports 33.
        Dim percent As Integer = If(totalBytes = 0, 100, CInt((bytesSent / totalBytes) * 100))

        RaiseEvent PercentDone(percent)
        ' If no time has passed since m_StartTime, TotalSeconds is zero and Double division yields
        ' Infinity or NaN instead of throwing.
        Return kbytes / dueTime.TotalSeconds
    End Function

    Private Function TimeRemaining(ByVal totalBytes As Integer, ByVal bytesSent As Integer, ByVal totalSeconds As Double) As Double
        Dim timeRem As Double
        Dim bytesRem As Double = totalBytes - bytesSent
        Dim rate As Double = bytesSent / totalSeconds

        ' Example: 1000 of 4000 bytes in 2 seconds gives 500 bytes per second and 6 seconds
        ' remaining; with bytesSent zero the rate is zero and the result is Infinity.
        timeRem = bytesRem / rate
        Return timeRem
    End Function

    Private Function TotalTime(ByVal totalBytes As Integer, ByVal bytesSent As Integer, ByVal totalSeconds As Double) As Double
        Dim rate As Double = bytesSent / totalSeconds
        ' Example: 1000 of 4000 bytes in 2 seconds gives 500 bytes per second, so the whole
        ' transfer takes 8 seconds.
        Return totalBytes / rate
    End Function
#End Region

End Class
