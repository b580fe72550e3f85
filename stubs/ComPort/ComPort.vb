' Stand-in for Winsoft.ComPort.ComPort, the serial port component SerialTransceiverTransport talks
' to the transceiver through (not to be had here). There is no serial port on this machine and
' Mono's SerialPort cannot open a pseudo-terminal, so the bytes go over a loopback TCP connection:
' COMn is the address:port in the environment variable COMPORT_COMn (e.g. COMPORT_COM1=127.0.0.1:5001),
' or 127.0.0.1:(5000+n) when that is not set. As with a real port, Open succeeds whether or not a
' device answers at the other end; with nothing listening, what is written is lost and nothing
' arrives. Every byte passes as data (0x11/0x13 included: the transport frames with them).
' Line settings (baud rate, parity, ...) are kept but mean nothing on TCP.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Namespace Winsoft.ComPort

    Public Enum Parity
        None
    End Enum

    Public Enum DataBits
        db8 = 8
    End Enum

    Public Enum StopBits
        One
    End Enum

    Public Enum DtrControl
        Disable
        Enable
    End Enum

    Public Enum RtsControl
        Disable
        Enable
    End Enum

    Public Enum XOnXOffControl
        Disable
        Enable
    End Enum

    ''' <summary>
    ''' Flow control settings of the port.
    ''' </summary>
    Public Class FlowControl
        Public Dtr As DtrControl = DtrControl.Disable
        Public Rts As RtsControl = RtsControl.Disable
        Public XOnXOff As XOnXOffControl = XOnXOffControl.Disable
    End Class

    Public Class ComPort
        Inherits Component
        Implements ISupportInitialize

        Private Const SETTING_PREFIX As String = "COMPORT_"
        Private Const DEFAULT_BASE_PORT As Integer = 5000

        Private m_Client As TcpClient = Nothing
        Private m_Stream As NetworkStream = Nothing
        Private m_Active As Boolean = False
        Private m_FlowControl As New FlowControl

        Public BaudRate As Integer = 9600
        Public DeviceName As String = "COM1"
        Public Parity As Parity = Parity.None
        Public DataBits As DataBits = DataBits.db8
        Public StopBits As StopBits = StopBits.One

        Public ReadOnly Property FlowControl() As FlowControl
            Get
                Return m_FlowControl
            End Get
        End Property

        ''' <summary>
        ''' True between Open and Close.
        ''' </summary>
        Public ReadOnly Property Active() As Boolean
            Get
                Return m_Active
            End Get
        End Property

        ''' <summary>
        ''' The address the port COMn stands for: the setting COMPORT_COMn (address:port), or
        ''' 127.0.0.1:(5000+n). The stand-in transceiver listens where this points.
        ''' </summary>
        Public Shared Function EndPointOf(ByVal DeviceName As String) As IPEndPoint
            Dim Name As String = DeviceName.Trim().ToUpperInvariant()
            Dim PortNumber As Integer = Integer.Parse(Name.Substring(3))
            Dim Setting As String = Environment.GetEnvironmentVariable(SETTING_PREFIX & Name)
            If String.IsNullOrEmpty(Setting) Then
                Return New IPEndPoint(IPAddress.Loopback, DEFAULT_BASE_PORT + PortNumber)
            End If
            Dim Colon As Integer = Setting.LastIndexOf(":"c)
            Return New IPEndPoint(IPAddress.Parse(Setting.Substring(0, Colon)), Integer.Parse(Setting.Substring(Colon + 1)))
        End Function

        Public Sub Open()
            Dim Target As IPEndPoint = EndPointOf(DeviceName)
            m_Client = New TcpClient(Target.AddressFamily)
            m_Client.NoDelay = True
            Try
                m_Client.Connect(Target)
                m_Stream = m_Client.GetStream()
            Catch ex As SocketException
                ' Nothing at the other end of the cable: the port is open all the same.
                m_Client.Close()
                m_Client = Nothing
            End Try
            m_Active = True
        End Sub

        ''' <summary>
        ''' Closing a closed port does nothing. What has arrived unread is dropped first, so the
        ''' connection ends cleanly and the device still gets everything written.
        ''' </summary>
        Public Sub Close()
            If Not m_Active Then Return
            If m_Client IsNot Nothing Then
                Try
                    ReadString()
                    m_Client.Client.Shutdown(SocketShutdown.Send)
                Catch ex As IOException
                    ' The device has gone already.
                Catch ex As SocketException
                End Try
                m_Client.Close()
                m_Client = Nothing
                m_Stream = Nothing
            End If
            m_Active = False
        End Sub

        ''' <summary>
        ''' Bytes received and not yet read.
        ''' </summary>
        Public ReadOnly Property InputCount() As Integer
            Get
                If m_Client Is Nothing Then Return 0
                Return m_Client.Available
            End Get
        End Property

        ''' <summary>
        ''' Fills Buffer from what has arrived; with Wait, waits until the whole buffer has come
        ''' (an IOException if the other end goes away first). Returns the count read.
        ''' </summary>
        Public Function Read(ByVal Buffer As Byte(), ByVal Wait As Boolean) As Integer
            Dim Count As Integer = 0
            If m_Stream Is Nothing Then
                If Wait AndAlso Buffer.Length > 0 Then Throw New IOException(DeviceName & ": no device connected")
                Return 0
            End If
            Do While Count < Buffer.Length AndAlso (Wait OrElse m_Client.Available > 0)
                Dim n As Integer = m_Stream.Read(Buffer, Count, Buffer.Length - Count)
                If n = 0 Then Throw New IOException(DeviceName & ": the device closed the connection")
                Count += n
            Loop
            Return Count
        End Function

        ''' <summary>
        ''' All that has arrived so far, one character per byte.
        ''' </summary>
        Public Function ReadString() As String
            Dim Bytes(InputCount - 1) As Byte
            Dim Count As Integer = Read(Bytes, False)
            Return Encoding.GetEncoding(28591).GetString(Bytes, 0, Count)
        End Function

        ''' <summary>
        ''' Writes the bytes; the write returns once they are handed on, so there is nothing more to
        ''' wait for.
        ''' </summary>
        Public Sub Write(ByVal Buffer As Byte(), ByVal Wait As Boolean)
            If m_Stream IsNot Nothing Then m_Stream.Write(Buffer, 0, Buffer.Length)
        End Sub

        Public Sub WriteBytes(ByVal Buffer As Byte())
            Write(Buffer, False)
        End Sub

        Public Sub WriteByte(ByVal Value As Byte)
            Write(New Byte() {Value}, False)
        End Sub

        ''' <summary>
        ''' Writes one byte per character (characters 0 to 255).
        ''' </summary>
        Public Sub WriteString(ByVal Text As String)
            Write(Encoding.GetEncoding(28591).GetBytes(Text), False)
        End Sub

        ''' <summary>
        ''' Returns once what was written has been handed on.
        ''' </summary>
        Public Sub WaitForWriteCompletion()
            If m_Stream IsNot Nothing Then m_Stream.Flush()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        ' The designer brackets its settings with these; the settings take effect at Open.
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
