' Stand-in for the transceiver (there is no transceiver here). It listens where the ComPort
' stand-in's setting points COMn (COMPORT_COMn=address:port, else 127.0.0.1:(5000+n)) and answers
' the serial protocol of SerialTransceiverTransport, one connection at a time:
'   CR alone            XOFF "OK" CR LF XON (the transport's "are you there")
'   SCR                 OK; after the PC's XOFF XON, the E2 image then its 4-character checksum
'   SCW                 OK; XOFF XON when ready; takes image + checksum (kept if the checksum holds)
'   SAO                 XOFF flag "OK" CR LF XON, flag per DLLInterface.ALE (option given by -ale)
'   SAR                 OK; after the PC's XOFF XON, XOFF ALE pack XON checksum
'   SAW                 OK; XOFF XON when ready; takes XOFF ALE pack XON checksum
'   SThhmmddMMyy        sets the clock
'   SERASEE2            erases the image (0xFF in every byte) and defaults the ALE pack
'   Y<code>             the unlock line
'   *                   firmware: CR; header (flag, page count, their complements) CR; CR once
'                       the flash is erased; CR after each 256-byte page
'   SD<len>             OK; XOFF XON when ready; takes the len DSP bytes
' The image and the ALE pack are kept in the file named on the command line (created erased, with
' the default ALE pack).
' Each command is logged to stdout.
'   mono Device.exe <state file> [COMn] [-ale]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports ALEFillObjects
Imports Series2000.ALEFillControl.Methods

Module Device

    Private Const XON As Char = Chr(17)
    Private Const XOFF As Char = Chr(19)
    Private ReadOnly OK As String = XOFF & "OK" & vbCrLf & XON
    Private Const CHKSUMSIZE As Integer = 4
    Private Const PAGESIZE As Integer = 256
    ' Time the transceiver takes before it is ready for data (the PC must have read the OK first).
    Private Const READYDELAY As Integer = 500
    ' Longest wait for data the PC has announced.
    Private Const DATATIMEOUT As Integer = 20000

    Private ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Private m_StateFile As String
    Private m_Image As String
    Private m_AlePack As String = DefaultAlePack()
    Private m_AleEnabled As Boolean = False
    Private m_Clock As DateTime = DateTime.Now

    Function Main(ByVal args As String()) As Integer
        If args.Length < 1 Then
            Console.WriteLine("usage: mono Device.exe <state file> [COMn] [-ale]")
            Return 1
        End If
        m_StateFile = args(0)
        Dim PortName As String = "COM1"
        For Each Arg As String In args.Skip(1)
            If Arg.Equals("-ale", StringComparison.OrdinalIgnoreCase) Then
                m_AleEnabled = True
            Else
                PortName = Arg
            End If
        Next
        LoadState()

        Dim Address As IPEndPoint = Winsoft.ComPort.ComPort.EndPointOf(PortName)
        Dim Listener As New TcpListener(Address)
        Listener.Start()
        Log("Listening on {0} for {1}, ALE option {2}, state in {3}", Address, PortName, _
            If(m_AleEnabled, "enabled", "disabled"), Path.GetFullPath(m_StateFile))
        Do
            Using Client As TcpClient = Listener.AcceptTcpClient()
                Client.NoDelay = True
                Try
                    Serve(Client.GetStream())
                Catch ex As IOException
                    Log("Connection lost: {0}", ex.Message)
                Catch ex As SocketException
                    Log("Connection lost: {0}", ex.Message)
                End Try
            End Using
        Loop
    End Function

    Private Sub Log(ByVal Format As String, ByVal ParamArray Values As Object())
        Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") & " " & String.Format(Format, Values))
    End Sub

#Region "State file"

    Private Function ErasedImage() As String
        Return New String("F"c, SharedConstants.Constants.SizeofEntireE2())
    End Function

    ' The ALE pack a transceiver holds before any is sent, in the program's layout: the fixed records
    ' the receive path reads (every network slot, system, call and sounding settings, at their
    ' defaults), the preset map the call settings name and the self address the sounding settings
    ' name (as the program's own default ALE data has them). The scanning call length is the
    ' program's default, 0 (automatic): the fill object's default, 100, is outside its range 0 to 99.
    Private Function DefaultAlePack() As String
        SetMemoryMap(String.Empty)
        For i As Integer = 0 To SharedConstants.Constants.ConstNETWORKLIST_NUMBER() - 1
            putNetworkTable(i, New NetworkTable With {.Index = CByte(i)}.extractData())
        Next
        putPresetMap(0, New PresetMap With {.PresetMapAlias = "DEFAULT"}.extractData())
        putAddressTable(0, New AddressTable With {.AddressAlias = "BASESTATION", .Address = "ABC", .Type = AddressTable.e_Type.Self}.extractData())
        putSystemSettings(New SystemSettings With {.ScanningCallLength = 0}.extractData())
        putCallSettings(New CallSettings().extractData())
        putSoundingSettings(New SoundingSettings().extractData())
        Return GetMemoryMap()
    End Function

    ' Two lines: E2=<image text> and ALE=<ALE pack, two hex digits a byte>.
    Private Sub LoadState()
        m_Image = ErasedImage()
        If Not File.Exists(m_StateFile) Then
            SaveState()
            Return
        End If
        For Each Line As String In File.ReadAllLines(m_StateFile)
            If Line.StartsWith("E2=") Then
                m_Image = Line.Substring(3)
            ElseIf Line.StartsWith("ALE=") Then
                Dim Bytes(Line.Length \ 2 - 3) As Byte
                For i As Integer = 0 To Bytes.Length - 1
                    Bytes(i) = Convert.ToByte(Line.Substring(4 + 2 * i, 2), 16)
                Next
                m_AlePack = Latin1.GetString(Bytes)
            End If
        Next
    End Sub

    Private Sub SaveState()
        Dim Hex As New StringBuilder
        For Each b As Byte In Latin1.GetBytes(m_AlePack)
            Hex.Append(b.ToString("X2"))
        Next
        File.WriteAllText(m_StateFile, "E2=" & m_Image & vbLf & "ALE=" & Hex.ToString() & vbLf)
    End Sub

#End Region

#Region "Link"

    Private Sub Send(ByVal Stream As NetworkStream, ByVal Text As String)
        Dim Bytes As Byte() = Latin1.GetBytes(Text)
        Stream.Write(Bytes, 0, Bytes.Length)
    End Sub

    Private Function ReceiveByte(ByVal Stream As NetworkStream) As Integer
        Dim b As Integer = Stream.ReadByte()
        If b < 0 Then Throw New IOException("the PC closed the connection")
        Return b
    End Function

    Private Function Receive(ByVal Stream As NetworkStream, ByVal Count As Integer) As String
        Dim Bytes(Count - 1) As Byte
        Dim Done As Integer = 0
        While Done < Count
            Dim n As Integer = Stream.Read(Bytes, Done, Count - Done)
            If n = 0 Then Throw New IOException("the PC closed the connection")
            Done += n
        End While
        Return Latin1.GetString(Bytes)
    End Function

    ' Reads up to and without the character Last.
    Private Function ReceiveUntil(ByVal Stream As NetworkStream, ByVal Last As Char) As String
        Dim Text As New StringBuilder
        Do
            Dim c As Char = Chr(ReceiveByte(Stream))
            If c = Last Then Return Text.ToString()
            Text.Append(c)
        Loop
    End Function

    ' Before streaming, the PC sends XOFF XON until data comes.
    Private Sub WaitForGo(ByVal Stream As NetworkStream)
        ReceiveUntil(Stream, XON)
    End Sub

    ' Tells the PC the transceiver is ready for its data.
    Private Sub Ready(ByVal Stream As NetworkStream)
        Thread.Sleep(READYDELAY)
        Send(Stream, XOFF & XON)
    End Sub

#End Region

    ' Command mode: lines end with CR; LF and the flow control characters are not part of a line.
    Private Sub Serve(ByVal Stream As NetworkStream)
        Dim Line As New StringBuilder
        Do
            Stream.ReadTimeout = Timeout.Infinite
            Dim b As Integer = Stream.ReadByte()
            If b < 0 Then Return
            Stream.ReadTimeout = DATATIMEOUT
            Select Case b
                Case 10, 17, 19
                Case 13
                    Command(Stream, Line.ToString())
                    Line.Length = 0
                Case Asc("*"c)
                    If Line.Length = 0 Then
                        ReceiveSource(Stream)
                    Else
                        Line.Append("*"c)
                    End If
                Case Else
                    Line.Append(Chr(b))
            End Select
        Loop
    End Sub

    Private Sub Command(ByVal Stream As NetworkStream, ByVal Line As String)
        Select Case True
            Case Line = String.Empty
                Send(Stream, OK)
            Case Line = "SCR"
                Log("SCR: sending the image")
                Send(Stream, OK)
                WaitForGo(Stream)
                Send(Stream, m_Image & Comms.FileIO.CalculateCheckSum(m_Image))
            Case Line = "SCW"
                Log("SCW: taking an image")
                Send(Stream, OK)
                Ready(Stream)
                Dim Data As String = Receive(Stream, SharedConstants.Constants.SizeofEntireE2() + CHKSUMSIZE)
                Dim Image As String = Data.Substring(0, SharedConstants.Constants.SizeofEntireE2())
                If Comms.FileIO.CalculateCheckSum(Image) = Data.Substring(Image.Length) Then
                    m_Image = Image
                    SaveState()
                    Log("SCW: image kept")
                Else
                    Log("SCW: checksum mismatch, image not kept")
                End If
            Case Line = "SAO"
                Dim Flag As Byte = If(m_AleEnabled, Comms.DLLInterface.ALE.ConstALEOptionEnabled, Comms.DLLInterface.ALE.ConstALEOptionDisabled)
                Log("SAO: ALE option {0}", If(m_AleEnabled, "enabled", "disabled"))
                Send(Stream, XOFF & Chr(Flag) & "OK" & vbCrLf & XON)
            Case Line = "SAR"
                Log("SAR: sending the ALE pack ({0} characters)", m_AlePack.Length)
                Send(Stream, OK)
                WaitForGo(Stream)
                Send(Stream, XOFF & m_AlePack & XON & Comms.FileIO.CalculateCheckSum(m_AlePack))
            Case Line = "SAW"
                Log("SAW: taking an ALE pack")
                Send(Stream, OK)
                Ready(Stream)
                ReceiveUntil(Stream, XOFF)
                Dim Pack As String = ReceiveUntil(Stream, XON)
                If Comms.FileIO.CalculateCheckSum(Pack) = Receive(Stream, CHKSUMSIZE) Then
                    m_AlePack = Pack
                    SaveState()
                    Log("SAW: ALE pack kept ({0} characters)", Pack.Length)
                Else
                    Log("SAW: checksum mismatch, ALE pack not kept")
                End If
            Case Line.StartsWith("ST") AndAlso Line.Length = 12
                m_Clock = DateTime.ParseExact(Line.Substring(2), "HHmmddMMyy", Globalization.CultureInfo.InvariantCulture)
                Log("ST: clock set to {0:yyyy-MM-dd HH:mm}", m_Clock)
            Case Line = "SERASEE2"
                m_Image = ErasedImage()
                m_AlePack = DefaultAlePack()
                SaveState()
                Log("SERASEE2: image erased, ALE pack defaulted")
            Case Line.StartsWith("Y")
                Log("Unlock: code {0}", Line.Substring(1))
            Case Line.StartsWith("SD")
                Dim Length As Integer = Integer.Parse(Line.Substring(2))
                Log("SD: taking {0} DSP bytes", Length)
                Send(Stream, OK)
                Ready(Stream)
                Dim Dsp As String = Receive(Stream, Length)
                Log("SD: DSP received, checksum {0}", Comms.FileIO.CalculateCheckSum(Dsp))
            Case Else
                Log("Unknown command: {0}", Line)
                Send(Stream, XOFF & "?" & vbCrLf & XON)
        End Select
    End Sub

    ' Firmware upload, after the '*' that asks for it.
    Private Sub ReceiveSource(ByVal Stream As NetworkStream)
        Log("Firmware: synchronised")
        Send(Stream, vbCr)
        Dim Header(5) As Integer
        Do
            Header(0) = ReceiveByte(Stream)
        Loop While Header(0) = Asc("*"c)
        For i As Integer = 1 To 5
            Header(i) = ReceiveByte(Stream)
        Next
        For i As Integer = 0 To 2
            If Header(i + 3) <> (Not Header(i) And 255) Then
                Log("Firmware: bad header")
                Return
            End If
        Next
        Dim Pages As Integer = Header(1) << 8 Or Header(2)
        Log("Firmware: header, {0} pages", Pages)
        Send(Stream, vbCr)
        Thread.Sleep(READYDELAY)
        Send(Stream, vbCr)
        Dim Source As New StringBuilder
        For Page As Integer = 1 To Pages
            Source.Append(Receive(Stream, PAGESIZE))
            Send(Stream, vbCr)
        Next
        Log("Firmware: {0} pages received, checksum {1}", Pages, Comms.FileIO.CalculateCheckSum(Source.ToString()))
    End Sub

End Module
