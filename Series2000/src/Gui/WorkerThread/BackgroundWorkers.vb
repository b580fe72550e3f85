' Runs long transceiver jobs as background workers that report progress to a controller. Each
' worker receives its controller through Initialize before Start. In SendFirmwareWorker and
' UnlockTransceiverWorker, Start opens a serial transport from the shared comdevice instance,
' performs one operation, and calls Completed, or Failed on any exception, then destroys the
' transport. While the transport works, its PercentCompleted and CurrentOperation events feed the
' controller, with m_Operation holding the latest operation text so each percent update redisplays
' it. SendTransceiverPackWorker holds transceiver data and helpers for building zero-terminated
' byte buffers and clearing selcall history slots.
Imports Background

Namespace Gui.WorkerThread
#Region "Exam Program Firmware"
Public Class SendFirmwareWorker
    Implements IWorker
    Private m_Controller As IController
 
    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach automatically whenever a transport is
    ''' assigned to this field.
    ''' </summary>
    Private WithEvents m_comTransport As Comms.ITransceiverTransport
    ''' <summary>
    ''' Latest operation text, kept so percent events can redisplay it.
    ''' </summary>
    Private m_Operation As String = String.Empty
    Private m_FirmwareFile As String = String.Empty

    ''' <summary>
    ''' Must run before Start, since Start and both event handlers dereference m_Controller.
    ''' </summary>
    Public Sub Initialize(ByVal Controller As IController) Implements IWorker.Initialize
        m_Controller = Controller
    End Sub

    Public Sub New(ByVal firmwareFile As String)

        m_FirmwareFile = firmwareFile

    End Sub


    Public Sub Start() _
     Implements Background.IWorker.Start
        Try

            ' Only a serial device type is supported; any other type throws before a transport
            ' exists, and that goes straight to Failed.
            If (comms.comdevice.GetInstance.DeviceType = Comms.ComDeviceType.Serial) Then
                m_comTransport = New Comms.SerialTransceiverTransport(comms.comdevice.GetInstance.ComPort)

            Else
                Throw New Exception("Error - Communication Transport Not Specified")
            End If

            'call comms object to send firmware
            m_comTransport.SendFirmware(m_FirmwareFile)

            ' Reached only if SendFirmware returns without throwing.
            m_Controller.SetPercent(100)
            m_Operation = "Firmware Updated Successfully"
            m_Controller.Display(m_Operation)
            ' Holds the success message on screen for 1.5 seconds before Completed is reported.
            System.Threading.Thread.Sleep(1500) 'pause to prevent app from closing

            m_Controller.Completed(False)
        Catch exp As Exception
            m_Controller.Failed(exp)
        Finally
            ' Destroy errors are swallowed so cleanup cannot replace the outcome already reported;
            ' this also covers m_comTransport still being Nothing when the device was not serial.
            Try
                m_comTransport.Destroy()
            Catch exp As Exception
            End Try
        End Try

    End Sub

    Private Sub RearComms_PercentCompleted(ByVal percent As Integer) _
        Handles m_comTransport.PercentCompleted

        ' Redisplays the stored operation text alongside each percent update.
        m_Controller.SetPercent(percent)
        m_Controller.Display(m_Operation)

    End Sub
    Private Sub RearComms_CurrentOperation(ByVal operation As String) _
        Handles m_comTransport.CurrentOperation

        ' Stored so later percent events keep showing this text.
        m_Operation = operation
        m_Controller.Display(m_Operation)

    End Sub

End Class

#End Region

#Region "Send Transceiver Pack"


Partial Public Class SendTransceiverPackWorker
    Implements IWorker

    Private m_Controller As IController
    Private m_Transceiver As BLL.Transceiver.TransceiverInfo
    Private m_CommDevice As comms.comdevice
    Private WithEvents m_comTransport As Comms.ITransceiverTransport
    Private m_Operation As String = String.Empty

    Private m_ConnString As String = String.Empty

    ''' <summary>
    ''' ConnString is ByRef but only copied here, so the caller's variable is not changed by this
    ''' constructor.
    ''' </summary>
    Public Sub New( _
       ByVal transceiver As BLL.Transceiver.TransceiverInfo, _
       ByVal commDevice As comms.comdevice, ByRef ConnString As String)

        m_Transceiver = transceiver
        m_CommDevice = commDevice
        m_ConnString = ConnString


    End Sub

    Public Sub Initialize( _
      ByVal Controller As IController) Implements IWorker.Initialize

        m_Controller = Controller

    End Sub

    ''' <summary>
    ''' Destroys the transport if one was created, then clears every collection reference on the
    ''' caller's TransceiverInfo object, so the caller sees those members as Nothing afterwards.
    ''' </summary>
    Private Sub Destroy()

        If Not m_comTransport Is Nothing Then
            m_comTransport.Destroy()
        End If

        m_Transceiver.Channels = Nothing
        m_Transceiver.ChannelLabels = Nothing
        m_Transceiver.IdBookEntries = Nothing
        m_Transceiver.PhoneBookEntries = Nothing
        m_Transceiver.ScanTables = Nothing
        m_Transceiver.ScanTableLabels = Nothing
        m_Transceiver.TransceiverSettings = Nothing
        m_Transceiver.MenuLockSettings = Nothing
        m_Transceiver.ExclusionZoneEntries = Nothing


    End Sub

    Private Sub PercentCompleted(ByVal percent As Integer) _
     Handles m_comTransport.PercentCompleted

        m_Controller.SetPercent(percent)
        m_Controller.Display(m_Operation)

    End Sub

    Private Sub CurrentOperation(ByVal operation As String) _
     Handles m_comTransport.CurrentOperation

        m_Operation = operation
        m_Controller.Display(m_Operation)

    End Sub

    ''' <summary>
    ''' Converts each character with Asc and appends a zero terminator. ReDim with an upper bound of
    ''' ByteArraySize gives ByteArraySize + 1 elements, so a string exactly ByteArraySize long still
    ''' has room for the terminator: "ABC" with size 3 yields 65, 66, 67, 0. Trailing bytes beyond
    ''' the terminator stay zero.
    ''' </summary>
    Private Shared Function StringToByteArray(ByVal str As String, ByVal ByteArraySize As Integer) As Byte()

        If str.Length > ByteArraySize Then
            Throw New Exception("String is greater length than byte array")
        End If

        Dim ascii() As Byte
        ReDim ascii(ByteArraySize)

        Dim i As Integer
        For i = 0 To str.Length - 1
            ascii(i) = CByte(Asc(str.Chars(i)))
        Next i


        'terminating character
        ascii(str.Length) = 0


        Return ascii
    End Function

    ''' <summary>
    ''' Maps True to 1 and False to 0.
    ''' </summary>
    Private Shared Function BoolToInt(ByVal IsTrue As Boolean) As Integer
        If IsTrue Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' For each inbox index from 0 to ConstSELHIST_IN_NUMBER - 1, sets the Read member to -1 and
    ''' then writes slot I, so the member is set before every write.
    ''' </summary>
    Private Sub BlankoutSelcallHistoryInbox()
        Dim I As Integer
        For I = 0 To SharedConstants.Constants.ConstSELHIST_IN_NUMBER - 1
            Comms.DllDeclarations.SetSelcallHistoryMember("Read", -1)
            Comms.DllDeclarations.WriteSelcallHistoryInBox(I)
        Next I
    End Sub
    ''' <summary>
    ''' Same as the inbox version, over ConstSELHIST_OUT_NUMBER outbox slots.
    ''' </summary>
    Private Sub BlankoutSelcallHistoryOutbox()
        Dim I As Integer
        For I = 0 To SharedConstants.Constants.ConstSELHIST_OUT_NUMBER - 1
            Comms.DllDeclarations.SetSelcallHistoryMember("Read", -1)
            Comms.DllDeclarations.WriteSelcallHistoryOutBox(I)
        Next I
    End Sub

End Class

#End Region

#Region "Unlock Transceiver"
''' <summary>
''' Unlocks the transceiver over the serial port, showing a fixed 30 percent step and pausing one
''' second before the unlock call, then 100 percent on success.
''' </summary>
Public Class UnlockTransceiverWorker
    Implements IWorker
    Private m_Controller As IController
    Private WithEvents m_comTransport As Comms.ITransceiverTransport
    Private m_Operation As String = String.Empty


    Public Sub Initialize(ByVal Controller As IController) Implements IWorker.Initialize
        m_Controller = Controller
    End Sub

    Public Sub Start() _
     Implements Background.IWorker.Start
        Try

            If (comms.comdevice.GetInstance.DeviceType = Comms.ComDeviceType.Serial) Then
                m_comTransport = New Comms.SerialTransceiverTransport(comms.comdevice.GetInstance.ComPort)

            Else
                Throw New Exception("Error - Communication Transport Not Specified")
            End If

            m_Controller.SetPercent(30)
            m_Operation = "Unlocking Transceiver"
            m_Controller.Display(m_Operation)

            System.Threading.Thread.Sleep(1000)

            m_comTransport.UnlockTransceiver()

            m_Controller.SetPercent(100)
            m_Operation = "Transceiver Unlocked"
            m_Controller.Display(m_Operation)
            System.Threading.Thread.Sleep(1500) 'pause to prevent app from closing

            m_Controller.Completed(False)
        Catch exp As Exception
            m_Controller.Failed(exp)
        Finally
            ' Any error from Destroy, including a transport that was never created, is swallowed.
            Try
                m_comTransport.Destroy()
            Catch exp As Exception
            End Try
        End Try

    End Sub

    Private Sub RearComms_PercentCompleted(ByVal percent As Integer) _
        Handles m_comTransport.PercentCompleted

        m_Controller.SetPercent(percent)
        m_Controller.Display(m_Operation)

    End Sub
    ''' <summary>
    ''' Stores the transport's operation text for later percent updates.
    ''' </summary>
    Private Sub RearComms_CurrentOperation(ByVal operation As String) _
        Handles m_comTransport.CurrentOperation

        m_Operation = operation
        m_Controller.Display(m_Operation)

    End Sub

End Class

#End Region

End Namespace
