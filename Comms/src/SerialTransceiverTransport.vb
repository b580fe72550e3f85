''' <summary>
''' Drives a transceiver over a serial port: it reads and writes the whole EEPROM image, sets the
''' clock, erases, unlocks, checks and transfers the ALE pack, and loads firmware. Each public
''' operation makes a new port object, opens it at 9600 baud with DTR, RTS and XON/XOFF enabled, and
''' waits one second. Most then send a short command, wait for the framed reply XOFF "OK" CR LF XON,
''' switch to 115200 baud for the bulk transfer, and close the port in Finally. Timeouts are counted
''' by a shared 100 ms Windows Forms timer that only ticks while the wait loops pump messages with
''' DoEvents. Progress goes out through the CurrentOperation and PercentCompleted events.
''' </summary>
Public Class SerialTransceiverTransport
    Implements ITransceiverTransport

    'Constants
    Private Const XON = Chr(17) 'Transceiver -> PC
    ''' <summary>
    ''' Chr(17) and Chr(19) are the ASCII XON and XOFF codes. Every framed reply starts with XOFF
    ''' and ends with XON, so the waits below look for XON to know a reply is complete.
    ''' </summary>
    Private Const XOFF = Chr(19) 'Transceiver -> PC
    ''' <summary>
    ''' Firmware loading uses a bare carriage return as its acknowledgement instead of the framed OK
    ''' reply.
    ''' </summary>
    Private Const FIRMWAREACK = vbCr  'Transceiver <-> PC
    Private Const TIMETOWRITEE2 = 15000 'Time required for the transceiver to write to EEPROM
    ''' <summary>
    ''' Matches the four hexadecimal characters FileIO.CalculateCheckSum returns, which follow the
    ''' image or the ALE pack on the wire.
    ''' </summary>
    Private Const CHKSUMSIZE = 4    'Size in ascii chars of the check sum
    ''' <summary>
    ''' Commands and handshakes go at this speed. Bulk data goes at 115200, which is set only after
    ''' the transceiver has acknowledged the command.
    ''' </summary>
    Private Const DefaultBaudRate As Integer = 9600

    'Attributes
    Dim Dummy, Command As String
    ''' <summary>
    ''' Set once by the constructor and used to build the device name, so 3 gives "COM3".
    ''' </summary>
    Dim m_ComPort As Integer = -1

    ''' <summary>
    ''' Shared, so every instance uses the same timer and the same count. Starting or stopping it in
    ''' one instance affects any other instance that is waiting.
    ''' </summary>
    Private Shared WithEvents Timer100 As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Counts down in 100 ms ticks, and zero means the current wait has run out. Code reaches it
    ''' through TimerValue.
    ''' </summary>
    Shared timercount100ms As Integer
    Public Event PercentCompleted As ITransceiverTransport.PercentCompletedEventHandler Implements ITransceiverTransport.PercentCompleted
    Public Event CurrentOperation As ITransceiverTransport.CurrentOperationEventHandler Implements ITransceiverTransport.CurrentOperation

    ''' <summary>
    ''' Each public operation puts a fresh port object here. Destroy closes and disposes the last
    ''' one.
    ''' </summary>
    Private m_WinSoftSerial As Winsoft.ComPort.ComPort = Nothing
    ''' <summary>
    ''' This builder is never cleared, so each IsALEEnabled call adds a line. The whole log goes
    ''' into the final failure message.
    ''' </summary>
    Dim m_ActivityLogger As New System.Text.StringBuilder

    ''' <summary>
    ''' The constructor starts the shared timer as well as storing the port number.
    ''' </summary>
    Public Sub New(ByVal CommPort As Integer)
        m_ComPort = CommPort
        ' A port below 1 is refused. That includes -1, the value ComDevice.ComPort holds when no
        ' port is chosen.
        If m_ComPort < 1 Then
            Throw New Exception("Error - No Com Port is Selected")
        End If
        InitialiseTimer()
    End Sub

    ''' <summary>
    ''' The count stops at zero and never goes negative, so the waits can test for 0 or for a value
    ''' of 0 or less.
    ''' </summary>
    Private Shared Sub Timer100_Tick(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles Timer100.Tick
        If TimerValue > 0 Then
            TimerValue = TimerValue - 1
        End If
    End Sub

    ''' <summary>
    ''' Every operation calls this first. The count is reset to 0, so no wait is pending until a
    ''' caller sets TimerValue.
    ''' </summary>
    Private Sub InitialiseTimer()
        Timer100.Interval = 100  'in ms
        TimerValue = 0  'reset the timer
        ' The timer ticks where its thread's messages are pumped (DoEvents in the waits). Under
        ' Mono a timer started on a thread that has no message queue yet never ticks there, so
        ' the queue is made first.
        Windows.Forms.Application.DoEvents()
        Timer100.Start()
    End Sub

    Private Sub FinaliseTimer()
        Timer100.Stop()
    End Sub

    ''' <summary>
    ''' Callers set this to a number of 100 ms ticks, for example 20 for two seconds, and then watch
    ''' it fall to zero.
    ''' </summary>
    Private Shared Property TimerValue() As Integer
        Get
            Return timercount100ms
        End Get
        Set(ByVal Value As Integer)
            timercount100ms = Value
        End Set
    End Property

    ''' <summary>
    ''' Every operation calls this right after Open and before sending its first command.
    ''' </summary>
    Private Sub WaitForCommPortActivation()
        'This is used to avoid the coms being sent before the comm port is in a fit state
        System.Threading.Thread.Sleep(1000)
    End Sub


    ''' <summary>
    ''' The routine collects text until ACK appears anywhere in it, then requires SearchString to
    ''' appear anywhere in the same text. The time limit covers the whole wait. Unlike the data
    ''' loops, the timer is not restarted when text arrives.
    ''' </summary>
    Private Sub WaitForCommsString(ByVal SearchString As String, _
                                   ByVal Time_ms As Integer, _
                                   ByVal ACK As String)
        'This routine waits while it receives strings from the comm port.
        'if it receives the searchstring, it returns
        '(This search string and ACK are necessary as there are tines where
        ' With Flow control, the Tranceiver off to switch off output.
        'If,after XON, it receives ACK first, it assumes the transceiver hasnt picked up the XON.
        'This string is not put into any holding buffer

        'Local Variables
        Dim CurTimerCount, OldTimerCount As Integer

        ' This holds everything received during this wait. Its contents choose between the two
        ' exceptions thrown when the time runs out.
        Dim InComingString As String = String.Empty
        Dim UpToDateComString As String  ' this variable has the comm port string that has
        ' just arrived.

        'Begin
        'Convert the passed time into 100 ms units, so we can use the 100ms timer
        'First make sure the time is at least as long as the timer interval. 
        If Time_ms < Timer100.Interval Then Time_ms = Timer100.Interval
        ' Milliseconds become ticks, so 2000 gives 20, 500 gives 5 and 40000 gives 400. A request
        ' of 50 ms is first raised to 100, which gives 1 tick.
        CurTimerCount = Time_ms / Timer100.Interval
        TimerValue = CurTimerCount
        ' The outer loop keeps adding chunks until ACK shows up. The inner loop spins until at
        ' least one new chunk has arrived.
        Do
            UpToDateComString = String.Empty

            Do While UpToDateComString.Length = 0
                ' DoEvents is what lets Timer100_Tick run, so without it the count would never
                ' fall and the wait would never time out.
                Windows.Forms.Application.DoEvents()
                ' OldTimerCount starts at 0. The first pass copies the new count into it, so the
                ' zero test below does not fire before the timer has been set.
                If OldTimerCount <> TimerValue Then
                    OldTimerCount = TimerValue
                End If

                ' On expiry, a partial reply gives CommunicationException with the text received
                ' so far, and silence gives TimeoutException. Retry loops that catch
                ' CommunicationException count both cases.
                If OldTimerCount = 0 Then
                    If InComingString.Length > 0 Then
                        Throw New CommunicationException("Unexpected Comms result: " & InComingString)
                    Else
                        Throw New TimeoutException("Comms timeout")
                    End If
                End If

                ' wait a while and read the com port state
                UpToDateComString = ReadFromCommPort()
            Loop

            ' Chunks are joined, so ACK or SearchString may span two reads.
            InComingString += UpToDateComString
        Loop Until InStr(InComingString, ACK)
        ' SearchString is checked only once ACK has arrived. Text that ends in XON but lacks "OK"
        ' fails here without waiting for the timer.
        If InStr(InComingString, SearchString) = 0 Then
            Throw New CommunicationException("Unexpected Comms result: " & InComingString)
        End If
    End Sub


    ''' <summary>
    ''' The routine returns everything pending in the input buffer as text, or an empty string when
    ''' nothing has arrived. It never blocks.
    ''' </summary>
    Private Function ReadFromCommPort() As String
        Dim ReturnedString As String = String.Empty
        Dim ByteIndex As Integer

        Try
            ' InputCount is read once for the array size. Bytes that arrive after that are left
            ' for the next call.
            If m_WinSoftSerial.InputCount > 0 Then
                Dim bytes(m_WinSoftSerial.InputCount - 1) As Byte
                m_WinSoftSerial.Read(bytes, True)
                Dim retstr As New Text.StringBuilder(bytes.Length)
                For ByteIndex = 0 To bytes.Length - 1
                    ' Each byte becomes one character with the same code. CalculateCheckSum sums
                    ' those codes, so the checksum is computed over the raw bytes.
                    retstr.Append(Chr(bytes(ByteIndex)))
                Next
                ReturnedString = retstr.ToString
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return ReturnedString

    End Function

    ''' <summary>
    ''' The method returns the EEPROM image without its trailing checksum. It throws
    ''' CommunicationException or ChecksumException when the link, the handshake or the checksum
    ''' fails.
    ''' </summary>
    Public Function ReadEntireE2() As String Implements ITransceiverTransport.ReadEntireE2

        m_WinSoftSerial = New Winsoft.ComPort.ComPort

        Dim ComResultString As String = String.Empty
        Dim ReturnString As String
        Dim ReturnString_checksum As String
        Dim CalculatedCheckSumString As String

        Dim PercentComplete, UpToDatePercentComplete As Integer

        'Set the status bar and the progress bar to zero
        RaiseEvent CurrentOperation("Requesting Transceiver Data")
        RaiseEvent PercentCompleted(0)
        Try
            InitialiseTimer()
            ' in the code below we'll use this function to check the progress bar and proc
            ' complete and running total
            'Do 1 com
            Dim n1 As Byte = 0 ' for an error catch to avoid infinite looping
            ' This is the same setup block that every operation repeats: 9600 baud, 8 data bits,
            ' no parity, one stop bit, with DTR, RTS and XON/XOFF flow control enabled.
            m_WinSoftSerial.BaudRate = DefaultBaudRate
            m_WinSoftSerial.DeviceName = "COM" & m_ComPort
            m_WinSoftSerial.Parity = Winsoft.ComPort.Parity.None
            m_WinSoftSerial.DataBits = Winsoft.ComPort.DataBits.db8
            m_WinSoftSerial.StopBits = Winsoft.ComPort.StopBits.One
            m_WinSoftSerial.FlowControl.Dtr = Winsoft.ComPort.DtrControl.Enable
            m_WinSoftSerial.FlowControl.Rts = Winsoft.ComPort.RtsControl.Enable
            m_WinSoftSerial.FlowControl.XOnXOff = Winsoft.ComPort.XOnXOffControl.Enable
            m_WinSoftSerial.Open()

            WaitForCommPortActivation()
            ' SCR is sent up to five times. Each try gets two seconds to return XOFF "OK" CR LF
            ' XON. A try that times out or returns other text counts as one failure.
            Do
                'Main thread sends SCR\r which puts tranceiver into Delay mode
                m_WinSoftSerial.WriteString("SCR" & vbCr)
                m_WinSoftSerial.WaitForWriteCompletion()

                Try
                    ' Delay mode replies XOFF OK XON
                    WaitForCommsString(XOFF & "OK" & vbCrLf & XON, 2000, XON)
                    Exit Do
                Catch ce As CommunicationException
                    n1 += 1
                End Try
            Loop Until n1 = 5
            ' n1 reaches 5 only when all five tries fail, because a success leaves the loop
            ' through Exit Do.
            If n1 = 5 Then Throw New CommunicationException("Failed to communicate with Tranceiver")

            ' The speed is changed on the port while it stays open, and the transceiver is
            ' expected to switch as well after acknowledging SCR.
            m_WinSoftSerial.BaudRate = 115200

            Dim n2 As Integer = 0
            ' The loop sends XOFF then XON every 200 ms, up to 25 times (about five seconds), and
            ' stops as soon as any byte arrives. Those first bytes stay in the buffer and become
            ' part of the data read below.
            Do
                TimerValue = 2 '200 ms
                m_WinSoftSerial.WriteString(XOFF)
                m_WinSoftSerial.WriteString(XON)
                m_WinSoftSerial.WaitForWriteCompletion()
                Do
                    Windows.Forms.Application.DoEvents()
                Loop Until TimerValue <= 0 OrElse m_WinSoftSerial.InputCount > 0
                n2 += 1
            Loop Until n2 >= 25 OrElse m_WinSoftSerial.InputCount > 0
            If m_WinSoftSerial.InputCount = 0 Then Throw New CommunicationException("Comms unresponsive after " & n2 & " attempts")

            'Get the data
            RaiseEvent CurrentOperation("Downloading Transceiver Data")
            RaiseEvent PercentCompleted(0)
            TimerValue = 50 'Nominally 5 s
            UpToDatePercentComplete = 0
            PercentComplete = -1
            Do
                Windows.Forms.Application.DoEvents()
                If TimerValue = 0 Then Throw New CommunicationException("Comms interrupted")
                ' This part will come after not handled by Timer
                If m_WinSoftSerial.InputCount > 0 Then
                    TimerValue = 20
                    ComResultString += ReadFromCommPort()
                End If

                ' Progress is measured against the image length plus four checksum characters.
                ' Half of that total received shows 50. The result is rounded to a whole percent,
                ' and an event is raised only when the whole percent changes.
                UpToDatePercentComplete = 100 * Len(ComResultString) / (SharedConstants.Constants.SizeofEntireE2() + 4)
                If UpToDatePercentComplete <> PercentComplete Then
                    PercentComplete = UpToDatePercentComplete
                    RaiseEvent PercentCompleted(UpToDatePercentComplete)
                End If
            Loop Until ComResultString.Length() >= SharedConstants.Constants.SizeofEntireE2() + 4

            ' Mid is 1-based. The first SizeofEntireE2 characters are the image and the next four
            ' are the checksum. Any characters after those are ignored.
            ReturnString = Mid(ComResultString, 1, SharedConstants.Constants.SizeofEntireE2())
            ReturnString_checksum = Mid(ComResultString, 1 + SharedConstants.Constants.SizeofEntireE2(), 4)

            CalculatedCheckSumString = FileIO.CalculateCheckSum(ReturnString)

            ' The strings are compared exactly, and CalculateCheckSum produces uppercase
            ' hexadecimal digits.
            If CalculatedCheckSumString <> ReturnString_checksum Then
                Throw New ChecksumException("Checksum Mismatch")
            End If

        Catch Exc As Exception
            ' Finally always stops the shared timer. It closes and disposes the port only if the
            ' port is still open.
            Throw Exc
        Finally
            FinaliseTimer()
            If Not m_WinSoftSerial Is Nothing AndAlso m_WinSoftSerial.Active Then
                m_WinSoftSerial.Close()
                m_WinSoftSerial.Dispose()
            End If
        End Try
        Return ReturnString

    End Function

    ''' <summary>
    ''' The method sends a full image back to the transceiver. The caller must pass the image with
    ''' its four-character checksum already appended.
    ''' </summary>
    Public Sub WriteEntireE2(ByVal DataString As String) Implements ITransceiverTransport.WriteEntireE2
        m_WinSoftSerial = New Winsoft.ComPort.ComPort
        Try
            Dim I As Integer
            'Test data length
            If Len(DataString) <> SharedConstants.Constants.SizeofEntireE2() + 4 Then
                Throw New CommunicationException("Expecting " & Str(SharedConstants.Constants.SizeofEntireE2() + 4) & " bytes")
            End If

            Dim i4 As Integer
            InitialiseTimer()
            ' in the code below we'll use this function to check the progress bar and proc
            ' complete and running total

            'Do 1 com
            m_WinSoftSerial.BaudRate = DefaultBaudRate
            m_WinSoftSerial.DeviceName = "COM" & m_ComPort
            m_WinSoftSerial.Parity = Winsoft.ComPort.Parity.None
            m_WinSoftSerial.DataBits = Winsoft.ComPort.DataBits.db8
            m_WinSoftSerial.StopBits = Winsoft.ComPort.StopBits.One
            m_WinSoftSerial.FlowControl.Dtr = Winsoft.ComPort.DtrControl.Enable
            m_WinSoftSerial.FlowControl.Rts = Winsoft.ComPort.RtsControl.Enable
            m_WinSoftSerial.FlowControl.XOnXOff = Winsoft.ComPort.XOnXOffControl.Enable

            m_WinSoftSerial.Open()
            WaitForCommPortActivation()

            'Enter Monitor Mode
            i4 = 0
            ' The SCW handshake follows the same pattern as SCR: five tries, two seconds each,
            ' waiting for the framed OK.
            Do
                'Main thread sends SCW\r
                m_WinSoftSerial.WriteString("SCW" & vbCr)
                m_WinSoftSerial.WaitForWriteCompletion()

                'Firmware replies XOFF OK XON
                'XOFF in firmware halts main looop
                'XON read by UCI main thread

                'With Flow control, the Tranceiver receives the XOFF, halts
                'output. Access thread can receive the XON (and any other char). Only
                'if main thread sent XON first. If scw\r has come from main thread
                'then xon will be after cr
                Try
                    WaitForCommsString(XOFF & "OK" & vbCrLf & XON, 2000, XON)
                    Exit Do
                Catch ce As CommunicationException
                    i4 += 1
                End Try
            Loop Until i4 = 5
            If i4 = 5 Then Throw New CommunicationException("Failed to communicate with Tranceiver")

            ' After the switch to 115200, an empty XOFF XON frame within five seconds shows the
            ' transceiver is ready for data.
            m_WinSoftSerial.BaudRate = 115200

            WaitForCommsString(XOFF & XON, 5000, XON)

            Dim PercentComplete, PrevPercentComplete As Integer
            PercentComplete = 0 : PrevPercentComplete = -1

            For i = 0 To DataString.Length / 1000 - 1
                Dim byteBuffer As Byte() = StringToByteArray(Mid(DataString, i * 1000 + 1, 1000))
                m_WinSoftSerial.Write(byteBuffer, True)
                ' The percentage uses the start of each chunk, so the first chunk reports 0 and
                ' 100 is raised only after the loop.
                PercentComplete = 100 * (i * 1000 + 1) / DataString.Length
                If PrevPercentComplete <> PercentComplete Then
                    PrevPercentComplete = PercentComplete
                    RaiseEvent PercentCompleted(PercentComplete)
                End If
            Next
            ' After the loop, i is one past the last chunk sent. This catches only the tail the
            ' loop did not cover.
            If i * 1000 < DataString.Length Then
                Dim byteBuffer As Byte() = StringToByteArray(Mid(DataString, i * 1000 + 1, DataString.Length - i * 1000))
                m_WinSoftSerial.Write(byteBuffer, True)
            End If
            RaiseEvent PercentCompleted(100)

            'Once finished sending, give the transceiver time to write the data
            System.Threading.Thread.Sleep(1000)    ' in ms

        Catch Exc As Exception
            Throw Exc
        Finally
            FinaliseTimer()
            If Not m_WinSoftSerial Is Nothing AndAlso m_WinSoftSerial.Active Then
                m_WinSoftSerial.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The method sets the transceiver's clock from the PC's local time.
    ''' </summary>
    Public Sub SetTransceiverTime() Implements ITransceiverTransport.SetTransceiverTime
        'Time
        Dim CurTime = Date.Now()
        ' Each number is padded to two digits, so 9:05 gives "0905". The day and month follow, and
        ' then the last two digits of the year, taken as text. This gives "ST" plus ten digits.
        Dim SetTimeCommand As String = String.Format("ST{0,-2:D2}{1,-2:D2}{2,-2:D2}{3,-2:D2}{4,-2:D2}", _
                                                      CurTime.Hour, CurTime.Minute, _
                                                      CurTime.Day, CurTime.Month, _
                                                      Mid(CurTime.Year.ToString(), 3, 2))

        Try
            InitialiseTimer()
            m_WinSoftSerial = New Winsoft.ComPort.ComPort
            m_WinSoftSerial.BaudRate = DefaultBaudRate
            m_WinSoftSerial.DeviceName = "COM" & m_ComPort
            m_WinSoftSerial.Parity = Winsoft.ComPort.Parity.None
            m_WinSoftSerial.DataBits = Winsoft.ComPort.DataBits.db8
            m_WinSoftSerial.StopBits = Winsoft.ComPort.StopBits.One
            m_WinSoftSerial.FlowControl.Dtr = Winsoft.ComPort.DtrControl.Enable
            m_WinSoftSerial.FlowControl.Rts = Winsoft.ComPort.RtsControl.Enable
            m_WinSoftSerial.FlowControl.XOnXOff = Winsoft.ComPort.XOnXOffControl.Enable

            m_WinSoftSerial.Open()
            WaitForCommPortActivation()

            ' A bare carriage return must get the framed OK within half a second, or the time is
            ' not sent.
            m_WinSoftSerial.WriteString(vbCr)
            WaitForCommsString(XOFF & "OK" & vbCrLf & XON, 500, XON)
            ' The time command ends in CR LF, whereas the other commands here end in CR only.
            m_WinSoftSerial.WriteString(SetTimeCommand & vbCrLf)
            m_WinSoftSerial.WaitForWriteCompletion()
            ' The port is closed inside Try, then one second passes before returning. Finally only
            ' closes the port if it is still active.
            m_WinSoftSerial.Close()
            System.Threading.Thread.Sleep(1000)    ' in ms
        Catch Exc As Exception
            Throw Exc
        Finally
            FinaliseTimer()
            If Not m_WinSoftSerial Is Nothing AndAlso m_WinSoftSerial.Active Then
                m_WinSoftSerial.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' After the OK handshake, SERASEE2 is sent and the port is closed without waiting for any
    ''' reply.
    ''' </summary>
    Public Sub EraseEntireE2() Implements ITransceiverTransport.EraseEntireE2
        m_WinSoftSerial = New Winsoft.ComPort.ComPort
        Try
            InitialiseTimer()
            m_WinSoftSerial.BaudRate = DefaultBaudRate
            m_WinSoftSerial.DeviceName = "COM" & m_ComPort
            m_WinSoftSerial.Parity = Winsoft.ComPort.Parity.None
            m_WinSoftSerial.DataBits = Winsoft.ComPort.DataBits.db8
            m_WinSoftSerial.StopBits = Winsoft.ComPort.StopBits.One
            m_WinSoftSerial.FlowControl.Dtr = Winsoft.ComPort.DtrControl.Enable
            m_WinSoftSerial.FlowControl.Rts = Winsoft.ComPort.RtsControl.Enable
            m_WinSoftSerial.FlowControl.XOnXOff = Winsoft.ComPort.XOnXOffControl.Enable

            m_WinSoftSerial.Open()
            WaitForCommPortActivation()

            m_WinSoftSerial.WriteString(vbCr)
            WaitForCommsString(XOFF & "OK" & vbCrLf & XON, 500, XON)
            m_WinSoftSerial.WriteString("SERASEE2" & vbCr)
            m_WinSoftSerial.WaitForWriteCompletion()
            m_WinSoftSerial.Close()

        Catch Exc As Exception
            Throw Exc
        Finally
            FinaliseTimer()
            If Not m_WinSoftSerial Is Nothing AndAlso m_WinSoftSerial.Active Then
                m_WinSoftSerial.Close()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Nothing is read back. The command is written once with no handshake and no retry, so a
    ''' failure shows only as a port error.
    ''' </summary>
    Public Sub UnlockTransceiver() Implements ITransceiverTransport.UnlockTransceiver
        m_WinSoftSerial = New Winsoft.ComPort.ComPort
        Try
            InitialiseTimer()
            m_WinSoftSerial.BaudRate = DefaultBaudRate
            m_WinSoftSerial.DeviceName = "COM" & m_ComPort
            m_WinSoftSerial.Parity = Winsoft.ComPort.Parity.None
            m_WinSoftSerial.DataBits = Winsoft.ComPort.DataBits.db8
            m_WinSoftSerial.StopBits = Winsoft.ComPort.StopBits.One
            m_WinSoftSerial.FlowControl.Dtr = Winsoft.ComPort.DtrControl.Enable
            m_WinSoftSerial.FlowControl.Rts = Winsoft.ComPort.RtsControl.Enable
            m_WinSoftSerial.FlowControl.XOnXOff = Winsoft.ComPort.XOnXOffControl.Enable
            m_WinSoftSerial.Open()
            WaitForCommPortActivation()
            m_WinSoftSerial.WriteString("Y99998888" & vbCr)
            m_WinSoftSerial.WaitForWriteCompletion()
            m_WinSoftSerial.Close()
        Catch Exc As Exception
            Throw Exc
        Finally
            FinaliseTimer()
            If Not m_WinSoftSerial Is Nothing AndAlso m_WinSoftSerial.Active Then
                m_WinSoftSerial.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Besides closing the port, this stops the shared timer, which also stops timeouts for any
    ''' other instance that is in the middle of a wait.
    ''' </summary>
    Public Sub Destroy() Implements ITransceiverTransport.Destroy
        FinaliseTimer()
        If Not m_WinSoftSerial Is Nothing Then
            If m_WinSoftSerial.Active Then
                m_WinSoftSerial.Close()
            End If
            m_WinSoftSerial.Dispose()
            m_WinSoftSerial = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Each character becomes one byte through Asc, the reverse of the Chr mapping in
    ''' ReadFromCommPort. Mid is 1-based, hence I + 1.
    ''' </summary>
    Private Function StringToByteArray(ByVal data As String) As Byte()
        Dim byteData(data.Length - 1) As Byte

        For I As Integer = 0 To data.Length - 1
            byteData(I) = Asc(Mid(data, I + 1, 1))
        Next
        Return byteData
    End Function

    ''' <summary>
    ''' The method sends SAO and reads the flag byte in the framed reply. It returns True when the
    ''' transceiver reports the ALE option as installed and False when it reports it as absent. It
    ''' throws after five failed tries.
    ''' </summary>
    Public Function IsALEEnabled() As Boolean Implements ITransceiverTransport.IsALEEnabled

        m_ActivityLogger.Append("Call: IsALEEnabled" & vbCrLf)
        m_WinSoftSerial = New Winsoft.ComPort.ComPort
        ' Only the length of this string is used, seven characters: XOFF, one character, "O", "K",
        ' CR, LF, XON.
        Dim ALEOK As String = XOFF & "XOK" & vbCrLf & XON
        Try
            InitialiseTimer()
            m_WinSoftSerial.BaudRate = DefaultBaudRate
            m_WinSoftSerial.DeviceName = "COM" & m_ComPort
            m_WinSoftSerial.Parity = Winsoft.ComPort.Parity.None
            m_WinSoftSerial.DataBits = Winsoft.ComPort.DataBits.db8
            m_WinSoftSerial.StopBits = Winsoft.ComPort.StopBits.One
            m_WinSoftSerial.FlowControl.Dtr = Winsoft.ComPort.DtrControl.Enable
            m_WinSoftSerial.FlowControl.Rts = Winsoft.ComPort.RtsControl.Enable
            m_WinSoftSerial.FlowControl.XOnXOff = Winsoft.ComPort.XOnXOffControl.Enable
            m_WinSoftSerial.Open()

            WaitForCommPortActivation()

            Dim n As Byte = 0
            ' Each try starts with an empty buffer and gets two seconds per gap in the data,
            ' renewed whenever bytes arrive.
            Do
                m_WinSoftSerial.WriteString("SAO" & vbCr)
                m_WinSoftSerial.WaitForWriteCompletion()

                Dim TotalComString As String = String.Empty

                Try

                    Dim EndFound As Integer = -1 'Just not 0
                    TimerValue = 20
                    Do
                        Windows.Forms.Application.DoEvents()
                        If TimerValue = 0 Then Throw New CommunicationException("Comms interrupted")

                        ' This part will come after not handled by Timer
                        If m_WinSoftSerial.InputCount > 0 Then
                            TimerValue = 20
                            TotalComString += ReadFromCommPort()
                        End If
                        ' Reading stops at the first XON, so any later bytes are left unread in
                        ' the port.
                        EndFound = TotalComString.IndexOf(XON)
                    Loop Until EndFound <> -1

                    EndFound = TotalComString.IndexOf(XON)
                    Dim BeginFound As Integer = TotalComString.IndexOf(XOFF)

                    'Important Check
                    Dim MsgArray As String = TotalComString.Substring(BeginFound, EndFound - BeginFound + 1)

                    ' The text from the first XOFF through the first XON, both included, must be
                    ' exactly seven characters long, the length of ALEOK.
                    If MsgArray.Length.Equals(ALEOK.Length) Then


                        ' The flag is the character right after XOFF.
                        Dim AleFlag As Byte = Asc(TotalComString.Chars(BeginFound + 1))

                        ' ConstALEOptionEnabled is the byte 49 and ConstALEOptionDisabled is 48.
                        ' Any other byte throws CommunicationException, which the Catch below
                        ' counts as one failed try.
                        If AleFlag.Equals(DLLInterface.ALE.ConstALEOptionEnabled) Then
                            Return True
                        ElseIf AleFlag.Equals(DLLInterface.ALE.ConstALEOptionDisabled) Then
                            Return False
                        Else
                            Throw New CommunicationException("Unexpected SAO data result: " & TotalComString)
                        End If

                    Else
                        Throw New CommunicationException("Unexpected SAO result: " & TotalComString)
                    End If

                Catch ce As CommunicationException
                    n += 1
                End Try
            Loop Until n = 5

            ' The message carries the whole activity log, including lines from earlier calls on
            ' this instance.
            If n = 5 Then Throw New CommunicationException("Failed to communicate with Tranceiver" & m_ActivityLogger.ToString)

        Catch Exc As Exception
            Throw Exc
        Finally
            FinaliseTimer()
            If Not m_WinSoftSerial Is Nothing AndAlso m_WinSoftSerial.Active Then
                m_WinSoftSerial.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' The method writes an ALE pack to the transceiver and waits until it answers again at 9600
    ''' baud.
    ''' </summary>
    Public Function SendALECommands(ByVal Payload As String) As String Implements ITransceiverTransport.SendALECommands
        'Local Variables
        m_WinSoftSerial = New Winsoft.ComPort.ComPort
        ' The checksum covers the payload alone, not the XOFF and XON around it.
        Dim CalculatedCheckSumString As String = FileIO.CalculateCheckSum(Payload)
        Dim PercentComplete, UpToDatePercentComplete, Index, ReturnCommand As Integer

        ' The framing is XOFF, payload, XON, then four checksum characters. This is the layout
        ' ReceiveALECommands takes apart.
        Dim SAWPayload As String = XOFF & Payload & XON & CalculatedCheckSumString

        Try

            InitialiseTimer()
            ' in the code below we'll use this function to check the progress bar and proc
            ' complete and running total

            'Do 1 com
            m_WinSoftSerial.BaudRate = DefaultBaudRate
            m_WinSoftSerial.DeviceName = "COM" & m_ComPort
            m_WinSoftSerial.Parity = Winsoft.ComPort.Parity.None
            m_WinSoftSerial.DataBits = Winsoft.ComPort.DataBits.db8
            m_WinSoftSerial.StopBits = Winsoft.ComPort.StopBits.One
            m_WinSoftSerial.FlowControl.Dtr = Winsoft.ComPort.DtrControl.Enable
            m_WinSoftSerial.FlowControl.Rts = Winsoft.ComPort.RtsControl.Enable
            m_WinSoftSerial.FlowControl.XOnXOff = Winsoft.ComPort.XOnXOffControl.Enable

            m_WinSoftSerial.Open()
            WaitForCommPortActivation()

            ReturnCommand = 0
            Do
                m_WinSoftSerial.WriteString("SAW" & vbCr)
                m_WinSoftSerial.WaitForWriteCompletion()

                Try

                    WaitForCommsString(XOFF & "OK" & vbCrLf & XON, 2000, XON)
                    Exit Do
                Catch ce As CommunicationException
                    ReturnCommand += 1
                End Try
            Loop Until ReturnCommand = 5

            If ReturnCommand = 5 Then Throw New CommunicationException("Failed to communicate with Tranceiver")
            m_WinSoftSerial.BaudRate = 115200
            WaitForCommsString(XOFF & XON, 5000, XON)

            UpToDatePercentComplete = 0

            PercentComplete = -1

            ' The payload is split into chunks and a tail exactly as in WriteEntireE2, using 1000
            ' characters per chunk.
            For Index = 0 To SAWPayload.Length / 1000 - 1
                Dim byteBuffer As Byte() = StringToByteArray(Mid(SAWPayload, Index * 1000 + 1, 1000))
                m_WinSoftSerial.Write(byteBuffer, True)
                ' The percentage is based on the start of each chunk. For 5000 characters the
                ' chunks report 0, 20, 40, 60 and 80, and 100 is raised after the loop.
                UpToDatePercentComplete = 100 * (Index * 1000 + 1) / SAWPayload.Length
                If UpToDatePercentComplete <> PercentComplete Then
                    PercentComplete = UpToDatePercentComplete
                    RaiseEvent PercentCompleted(UpToDatePercentComplete)
                End If
            Next Index

            If Index * 1000 < SAWPayload.Length Then
                Dim byteBuffer As Byte() = StringToByteArray(Mid(SAWPayload, Index * 1000 + 1, SAWPayload.Length - Index * 1000))
                m_WinSoftSerial.Write(byteBuffer, True)
            End If
            RaiseEvent PercentCompleted(100)

            ' The port is closed before the speed goes back to 9600, then reopened, and the usual
            ' one second wait follows.
            m_WinSoftSerial.Close()

            m_WinSoftSerial.BaudRate = DefaultBaudRate
            m_WinSoftSerial.Open()
            WaitForCommPortActivation()

            ' A carriage return is sent repeatedly, each time waiting 0.6 s for the framed OK.
            ' Because the counter continues from the SAW loop, two SAW failures leave 98 tries
            ' here.
            Do
                m_WinSoftSerial.WriteString(vbCr)
                m_WinSoftSerial.WaitForWriteCompletion()
                Try
                    WaitForCommsString(XOFF & "OK" & vbCrLf & XON, 600, XON)
                    Exit Do
                Catch ce As CommunicationException
                    ReturnCommand += 1
                End Try
            Loop Until ReturnCommand = 100

            If ReturnCommand = 100 Then Throw New CommunicationException("Failed to communicate with Tranceiver")

            m_WinSoftSerial.Close()

        Catch Exc As Exception
            Throw Exc
        Finally
            FinaliseTimer()
            If Not m_WinSoftSerial Is Nothing AndAlso m_WinSoftSerial.Active Then
                m_WinSoftSerial.Close()
            End If
        End Try


    End Function


    ''' <summary>
    ''' The method reads the ALE pack and returns the payload between XOFF and XON after its
    ''' checksum has been verified.
    ''' </summary>
    Public Function ReceiveALECommands() As String Implements ITransceiverTransport.ReceiveALECommands
        m_WinSoftSerial = New Winsoft.ComPort.ComPort
        Dim ReturnString As String
        Dim ReturnString_checksum As String

        Dim TotalComString As String = String.Empty
        Dim PercentComplete, UpToDatePercentComplete, i, EndFound, BeginFound As Integer

        'Set the status bar and the progress bar to zero
        RaiseEvent CurrentOperation("Requesting ALE Pack")
        RaiseEvent PercentCompleted(0)
        Try
            InitialiseTimer()

            ' in the code below we'll use this function to check the progress bar and proc
            ' complete and running total

            'Do 1 com
            m_WinSoftSerial.BaudRate = DefaultBaudRate
            m_WinSoftSerial.DeviceName = "COM" & m_ComPort
            m_WinSoftSerial.Parity = Winsoft.ComPort.Parity.None
            m_WinSoftSerial.DataBits = Winsoft.ComPort.DataBits.db8
            m_WinSoftSerial.StopBits = Winsoft.ComPort.StopBits.One
            m_WinSoftSerial.FlowControl.Dtr = Winsoft.ComPort.DtrControl.Enable
            m_WinSoftSerial.FlowControl.Rts = Winsoft.ComPort.RtsControl.Enable
            m_WinSoftSerial.FlowControl.XOnXOff = Winsoft.ComPort.XOnXOffControl.Enable

            m_WinSoftSerial.Open()
            WaitForCommPortActivation()

            ' SAR gets the same five-try, two-second handshake as the other commands.
            i = 0
            Do
                m_WinSoftSerial.WriteString("SAR" & vbCr)
                m_WinSoftSerial.WaitForWriteCompletion()

                Try

                    WaitForCommsString(XOFF & "OK" & vbCrLf & XON, 2000, XON)
                    Exit Do
                Catch ce As CommunicationException
                    i += 1
                End Try
            Loop Until i = 5
            If i = 5 Then Throw New CommunicationException("Failed to communicate with Tranceiver")

            'Main I\O loop
            'I highly suggest waiting in a loop for the XON to show up after executing the SAR (in this case) command.
            ' Most of the ES commands come in from the monitor only after timeouts which are at the default 5 seconds.
            'So the slightest delay from sending the very command to expecting a command without any transition states
            ' is a recipe for failure.

            m_WinSoftSerial.BaudRate = 115200

            ' As in ReadEntireE2, XOFF and XON are sent every 200 ms, up to 25 times, until the
            ' first byte arrives.
            Dim n As Integer = 0
            Do
                TimerValue = 2 '200 ms
                m_WinSoftSerial.WriteString(XOFF)
                m_WinSoftSerial.WriteString(XON)
                m_WinSoftSerial.WaitForWriteCompletion()
                Do
                    Windows.Forms.Application.DoEvents()
                Loop Until TimerValue <= 0 OrElse m_WinSoftSerial.InputCount > 0
                n += 1
            Loop Until n >= 25 OrElse m_WinSoftSerial.InputCount > 0
            If m_WinSoftSerial.InputCount = 0 Then Throw New CommunicationException("Comms unresponsive after " & n & " attempts")

            TimerValue = 20
            EndFound = -1 'Just not 0

            UpToDatePercentComplete = 0
            PercentComplete = -1
            RaiseEvent CurrentOperation("Downloading ALE Pack")
            RaiseEvent PercentCompleted(0)
            Do
                Windows.Forms.Application.DoEvents()
                If TimerValue = 0 Then Throw New CommunicationException("Comms interrupted")
                ' This part will come after not handled by Timer
                If m_WinSoftSerial.InputCount > 0 Then
                    TimerValue = 20
                    TotalComString += ReadFromCommPort()
                End If

                ' Progress is measured against ConstALE_MEMORY_ALLOCATED rather than the actual
                ' pack length, so it can end below 100 before the final event.
                UpToDatePercentComplete = 100 * Len(TotalComString) / (SharedConstants.Constants.ConstALE_MEMORY_ALLOCATED())
                If UpToDatePercentComplete <> PercentComplete Then
                    PercentComplete = UpToDatePercentComplete
                    RaiseEvent PercentCompleted(UpToDatePercentComplete)
                End If
                ' The read ends once the first XON has at least four characters after it. With XON
                ' at index 3, for example, the text must be at least 8 characters long.
                EndFound = TotalComString.IndexOf(XON)

            Loop Until EndFound <> -1 AndAlso TotalComString.Length > EndFound + 4

            RaiseEvent PercentCompleted(100)

            ' The payload is the text between the first XOFF and the first XON, with both
            ' excluded.
            BeginFound = TotalComString.IndexOf(XOFF)
            EndFound = TotalComString.IndexOf(XON)

            'Important Check
            ReturnString = TotalComString.Substring(BeginFound + 1, EndFound - BeginFound - 1)
            ' The checksum is the last four characters received. For XOFF "AB" XON "0083", the
            ' payload is "AB", and 65 + 66 = 131, which is 0083 in hexadecimal, so the values
            ' match.
            ReturnString_checksum = TotalComString.Substring(TotalComString.Length - 4, 4)

            Dim CalculatedCheckSumString = FileIO.CalculateCheckSum(ReturnString)

            If CalculatedCheckSumString <> ReturnString_checksum Then
                Throw New ChecksumException("Checksum Mismatch")
            End If

        Catch Exc As Exception
            Throw Exc
        Finally
            FinaliseTimer()
            If Not m_WinSoftSerial Is Nothing AndAlso m_WinSoftSerial.Active Then
                m_WinSoftSerial.Close()
                m_WinSoftSerial.Dispose()
            End If
        End Try

        Return ReturnString

    End Function


    ' get the size of the source firmware code, in 256 byte pages, from the file header
    Private Function GetSourceFirmwareCodeSize(ByVal infile As String) As Integer
        'extract file size from first 4 bytes of file
        Dim CodeSize As Integer
        Dim instream As System.IO.FileStream
        instream = System.IO.File.OpenRead(infile)
        Dim firstBytes(255) As Byte ' the program header data is at the start of the file
        instream.Read(firstBytes, 0, firstBytes.Length)
        instream.Close()

        CodeSize = 0
        ' The first four header bytes form a big-endian length. The bytes 00 00 03 E8 give 1000.
        For i2 As Integer = 0 To 3
            CodeSize = CodeSize << 8
            CodeSize = CodeSize + firstBytes(i2)
        Next

        ' Four bytes are added for the length field itself, and the result is rounded up to whole
        ' 256-byte pages. A length of 1000 becomes 1004, then 1024, then 4 pages.
        CodeSize = CodeSize + 4
        While (CodeSize Mod 256) <> 0
            CodeSize = CodeSize + 1
        End While
        CodeSize = Int(CodeSize / 256)

        Return CodeSize

    End Function

    ''' <summary>
    ''' The source pages go first. SendDsp then opens the port again and sends the rest of the same
    ''' file, starting at the first byte after those pages.
    ''' </summary>
    Public Sub SendFirmware(ByVal infile As String) Implements ITransceiverTransport.SendFirmware
        SendSource(infile)
        SendDsp(infile)
    End Sub

    ''' <summary>
    ''' The method loads the source pages: a sync step, a six-byte header, a wait for the flash
    ''' erase, then one acknowledged 256-byte page at a time.
    ''' </summary>
    Private Sub SendSource(ByVal infile As String)
        Dim instream As IO.FileStream
        Dim b_Buffer() As Byte
        Dim codeSize, n, addr, lastReportedAddr As Integer

        Try
            m_WinSoftSerial = New Winsoft.ComPort.ComPort

            InitialiseTimer()
            m_WinSoftSerial.BaudRate = DefaultBaudRate
            m_WinSoftSerial.DeviceName = "COM" & m_ComPort
            m_WinSoftSerial.Parity = Winsoft.ComPort.Parity.None
            m_WinSoftSerial.DataBits = Winsoft.ComPort.DataBits.db8
            m_WinSoftSerial.StopBits = Winsoft.ComPort.StopBits.One
            m_WinSoftSerial.FlowControl.Dtr = Winsoft.ComPort.DtrControl.Enable
            m_WinSoftSerial.FlowControl.Rts = Winsoft.ComPort.RtsControl.Enable
            m_WinSoftSerial.FlowControl.XOnXOff = Winsoft.ComPort.XOnXOffControl.Enable

            m_WinSoftSerial.Open()
            WaitForCommPortActivation()

            'Synchronization
            'if the monitor finds another char (or a framing error) it treats it as a command and
            'echos "no such command" to the screen
            '          this should time out and throw
            RaiseEvent CurrentOperation("Synchronising...")
            RaiseEvent PercentCompleted(0)

            ' The page count is read from the file header, and it sizes both the header sent below
            ' and the page loop.
            codeSize = GetSourceFirmwareCodeSize(infile)

            n = 0
            ' A "*" is sent up to ten times, each waiting one second for a carriage return.
            Do
                'Main thread needs to return '\r'
                m_WinSoftSerial.WriteString("*")
                m_WinSoftSerial.WaitForWriteCompletion()
                Try
                    WaitForCommsString("", 1000, FIRMWAREACK)
                    Exit Do
                Catch ce As CommunicationException
                    ' Only silence counts as a retry. A reply without the carriage return stops
                    ' the sync at once with TimeoutException.
                    If TypeOf ce Is TimeoutException Then
                        n += 1
                    Else
                        Throw New TimeoutException("Unexpected Comms Result")
                    End If
                End Try
            Loop Until n = 10

            If n = 10 Then Throw New TimeoutException("Comms timeout")

            'Notify Progess 1 of ?
            RaiseEvent CurrentOperation("Sending Header...")
            RaiseEvent PercentCompleted(0)

            'Send Header
            'A flag byte, the codeSize and their complements

            ReDim b_Buffer(5)

            ' The header is the flag 2 and the 16-bit page count, followed by the complement of
            ' each byte. For 4 pages it is 02 00 04 FD FF FB.
            b_Buffer(0) = 2

            ' Shift binds tighter than And, so this is the high byte of the count. Page counts
            ' above 65535 lose their upper bits.
            b_Buffer(1) = codeSize >> 8 And 255
            b_Buffer(2) = codeSize And 255

            b_Buffer(3) = Not b_Buffer(0) And 255
            b_Buffer(4) = Not b_Buffer(1) And 255
            b_Buffer(5) = Not b_Buffer(2) And 255
            m_WinSoftSerial.WriteBytes(b_Buffer)

            m_WinSoftSerial.WaitForWriteCompletion()

            n = 0
            Try
                ' The header must be acknowledged within two seconds. Every failure from here on
                ' is reported as TimeoutException.
                WaitForCommsString("", 2000, FIRMWAREACK)
            Catch ce As CommunicationException
                If TypeOf ce Is TimeoutException Then
                    Throw New TimeoutException("Comms timeout")
                Else
                    Throw New TimeoutException("Unexpected Comms Result")
                End If
            End Try
            ' Only after the header is acknowledged does the speed rise to 115200 for the erase
            ' and the pages.
            m_WinSoftSerial.BaudRate = 115200

            'Erase and Code Load
            'The erase takes some time and we want the percent completed to be zero for duration
            'we don't want our timeout Exes. to complain just because we're not communicating while
            'erasing

            'Notify Progress 2 of ?  ( ?? of ?)
            RaiseEvent CurrentOperation("Erasing Flash...")
            RaiseEvent PercentCompleted(0)

            Try
                ' The erase acknowledgement can take up to 40 seconds.
                WaitForCommsString("", 40000, FIRMWAREACK)
            Catch ce As CommunicationException
                If TypeOf ce Is TimeoutException Then
                    Throw New TimeoutException("Comms timeout")
                Else
                    Throw New TimeoutException("Unexpected Comms Result")
                End If
            End Try

            instream = System.IO.File.OpenRead(infile)

            ReDim b_Buffer(255) ' program code is processed in 256 byte sections
            Dim s_inputBuffer As String
            lastReportedAddr = 0
            ' Page addr is read from file offset addr * 256, so page 0 includes the four-byte
            ' length header.
            For addr = 0 To codeSize - 1

                instream.Seek(addr * b_Buffer.Length, System.IO.SeekOrigin.Begin)
                instream.Read(b_Buffer, 0, b_Buffer.Length)
                ' Any pending input is discarded before the page is written, so an earlier
                ' carriage return cannot count as this page's acknowledgement.
                s_inputBuffer = m_WinSoftSerial.ReadString() 'just to clear out the input buffer
                m_WinSoftSerial.WriteBytes(b_Buffer)
                m_WinSoftSerial.WaitForWriteCompletion()
                ' wait for the acknowledgement that this section is complete
                Try
                    ' Each page must be acknowledged within 200 ms or the load stops.
                    WaitForCommsString("", 200, FIRMWAREACK)
                Catch ce As CommunicationException
                    If TypeOf ce Is TimeoutException Then
                        Throw New TimeoutException("Comms timeout")
                    Else
                        Throw New TimeoutException("Unexpected Comms Result")
                    End If
                End Try

                ' only report when the kB count changes
                If lastReportedAddr <> Str(Int(addr / 4)) Then
                    ' Four pages make one kB, so an event is raised on each change of Int(addr /
                    ' 4), at pages 4, 8 and so on. Page 0 matches the starting value of 0 and is
                    ' not reported.
                    RaiseEvent CurrentOperation("Sending Source: " & Str(Int(addr / 4)) & "kB ")
                    RaiseEvent PercentCompleted((addr + 1) / codeSize * 100)
                End If

                lastReportedAddr = Str(Int(addr / 4))
            Next

        Catch ex As Exception
            Throw ex
        Finally
            FinaliseTimer()
            If Not m_WinSoftSerial Is Nothing AndAlso m_WinSoftSerial.Active Then
                m_WinSoftSerial.Close()
            End If
            ' The file stream is opened only after the erase, so it is closed here only if the
            ' transfer got that far.
            If Not instream Is Nothing Then
                instream.Close()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' The method sends the DSP image, which is everything in the file after the source pages, one
    ''' byte at a time after an SD handshake that gives its length.
    ''' </summary>
    Private Sub SendDsp(ByVal infile As String)


        Dim n, addr, dspStartAddress As Integer

        Try
            RaiseEvent CurrentOperation("Initialising DSP")
            RaiseEvent PercentCompleted(0)

            m_WinSoftSerial = New Winsoft.ComPort.ComPort

            InitialiseTimer()
            m_WinSoftSerial.BaudRate = DefaultBaudRate
            m_WinSoftSerial.DeviceName = "COM" & m_ComPort
            m_WinSoftSerial.Parity = Winsoft.ComPort.Parity.None
            m_WinSoftSerial.DataBits = Winsoft.ComPort.DataBits.db8
            m_WinSoftSerial.StopBits = Winsoft.ComPort.StopBits.One
            m_WinSoftSerial.FlowControl.Dtr = Winsoft.ComPort.DtrControl.Enable
            m_WinSoftSerial.FlowControl.Rts = Winsoft.ComPort.RtsControl.Enable
            m_WinSoftSerial.FlowControl.XOnXOff = Winsoft.ComPort.XOnXOffControl.Enable

            m_WinSoftSerial.Open()
            WaitForCommPortActivation()

            RaiseEvent CurrentOperation("Reading DSP file")
            RaiseEvent PercentCompleted(0)

            Dim instream As System.IO.FileStream
            instream = System.IO.File.OpenRead(infile)

            ' The DSP data starts where the source pages end. A 4-page source puts it at offset
            ' 1024.
            dspStartAddress = GetSourceFirmwareCodeSize(infile) * 256

            'Read the DSP binary file
            instream.Seek(dspStartAddress, System.IO.SeekOrigin.Begin)
            ' The array's upper bound is one less than the number of bytes left, so the array
            ' holds exactly the rest of the file. A 3048-byte file with the start at 1024 gives
            ' 2024 bytes.
            Dim byteArraySize = instream.Length - dspStartAddress - 1
            Dim bReadBuffer(byteArraySize) As Byte
            instream.Read(bReadBuffer, 0, bReadBuffer.Length)
            instream.Close()


            'Notify Progess 1 of ?
            RaiseEvent CurrentOperation("Preparing for DSP Upload")
            RaiseEvent PercentCompleted(0)

            n = 0
            Do
                ' The byte count goes in decimal after "SD". The command gets five tries, each
                ' waiting two seconds for the framed OK.
                m_WinSoftSerial.WriteString("SD" & bReadBuffer.Length & vbCr)
                m_WinSoftSerial.WaitForWriteCompletion()
                Try
                    ' DSP upload mode replies XOFF OK XON
                    WaitForCommsString(XOFF & "OK" & vbCrLf & XON, 2000, XON)
                    Exit Do
                Catch ce As CommunicationException
                    n += 1
                End Try
            Loop Until n = 5

            If n = 5 Then Throw New CommunicationException("Failed to communicate with Tranceiver")

            m_WinSoftSerial.BaudRate = 115200

            ' As for the EEPROM and ALE writes, an empty XOFF XON frame at 115200 must arrive
            ' within five seconds before data is sent.
            WaitForCommsString(XOFF & XON, 5000, XON)

            Dim CurrentProgress As Integer = -1


            'Send binary instream of code to device UCI
            For addr = 0 To bReadBuffer.Length - 1
                ' Each byte waits for its own write to finish, and there is no acknowledgement
                ' from the transceiver in this phase.
                m_WinSoftSerial.WriteByte(bReadBuffer(addr))
                m_WinSoftSerial.WaitForWriteCompletion()

                ' only report when the kB count changes
                If CurrentProgress <> Int(addr / 1024) Then
                    ' The kB count uses 1024 bytes here, and events are raised only when it
                    ' changes, including at byte 0 because CurrentProgress starts at -1.
                    RaiseEvent CurrentOperation("Sending DSP: " & Str(Int(addr / 1024)) & "kB")
                    RaiseEvent PercentCompleted((addr + 1) / bReadBuffer.Length * 100)
                End If

                CurrentProgress = Int(addr / 1024)
            Next
        Catch ex As Exception
            Throw ex
        Finally
            FinaliseTimer()
            If Not m_WinSoftSerial Is Nothing AndAlso m_WinSoftSerial.Active Then
                m_WinSoftSerial.Close()
            End If
        End Try
    End Sub


End Class
