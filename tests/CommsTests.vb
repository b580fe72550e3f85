Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Xunit

' SerialTransceiverTransport against the stand-in transceiver (stubs/Device), started through
' DeviceHelper on COM9.
Public Class CommsTests
    Implements IDisposable

    Private m_Device As Process
    ''' <summary>
    ''' Each test gets its own instance of this class, so the GUID gives each test its own state
    ''' file for the device to keep its state in.
    ''' </summary>
    Private m_StateFile As String = Path.Combine(Path.GetTempPath(), "comms-" & Guid.NewGuid().ToString("N") & ".state")
    Private m_Transport As Comms.SerialTransceiverTransport

    ''' <summary>
    ''' StartDevice returns only after the device has logged that it listens, so the transport is
    ''' made after that; both go into fields so Dispose can end them.
    ''' </summary>
    Private Function Start(ByVal Options As String) As Comms.SerialTransceiverTransport
        m_Device = StartDevice(9, m_StateFile, Options)
        m_Transport = New Comms.SerialTransceiverTransport(9)
        Return m_Transport
    End Function

    ''' <summary>
    ''' Appends two uppercase hex digits per random byte until there are at least SizeofEntireE2
    ''' characters, so the same seed always gives the same text.
    ''' </summary>
    Private Shared Function Image(ByVal Seed As Integer) As String
        Dim Random As New Random(Seed)
        Dim Text As New StringBuilder
        While Text.Length < SharedConstants.Constants.SizeofEntireE2()
            Text.Append(Random.Next(256).ToString("X2"))
        End While
        Return Text.ToString()
    End Function

    ''' <summary>
    ''' Clearing COMPORT_COM9 keeps the next test from reaching a port left over from this one;
    ''' File.Delete does not throw when the state file was never made.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Transport IsNot Nothing Then m_Transport.Destroy()
        If m_Device IsNot Nothing AndAlso Not m_Device.HasExited Then m_Device.Kill()
        File.Delete(m_StateFile)
        Environment.SetEnvironmentVariable("COMPORT_COM9", Nothing)
    End Sub

    <Fact>
    Public Sub WrittenImageIsReadBackAndEraseLeavesTheErasedImage()
        Dim Transport = Start("")
        Dim Written As String = Image(1)
        ' The checksum goes after the image on the way out, but ReadEntireE2 gives back only the
        ' image.
        Transport.WriteEntireE2(Written & Comms.FileIO.CalculateCheckSum(Written))
        Assert.Equal(Written, Transport.ReadEntireE2())
        Transport.EraseEntireE2()
        ' After an erase, every character of the full-size image reads back as F.
        Assert.Equal(New String("F"c, SharedConstants.Constants.SizeofEntireE2()), Transport.ReadEntireE2())
    End Sub

    <Theory>
    <InlineData("-ale", True)>
    <InlineData("", False)>
    Public Sub IsALEEnabledReadsTheDevicesFlag(ByVal Options As String, ByVal Expected As Boolean)
        ' The device is started with or without -ale, and the transport reports that flag.
        Assert.Equal(Expected, Start(Options).IsALEEnabled())
    End Sub

    <Fact>
    Public Sub SentALEPackIsReceivedBack()
        Dim Transport = Start("-ale")
        ' The nine-character prefix plus 3000 characters of a seeded image gives a pack of 3009
        ' characters.
        Dim Pack As String = "ALE pack " & Image(3).Substring(0, 3000)
        Transport.SendALECommands(Pack)
        Assert.Equal(Pack, Transport.ReceiveALECommands())
    End Sub

    ' A peer that answers SAR with an ALE pack whose checksum is wrong.
    <Fact>
    Public Sub CorruptedChecksumRaisesChecksumException()
        ' PointComAtFreePort points COM9 at a free port and returns it, so the transport made
        ' below reaches this listener instead of a device process.
        Dim Listener As New TcpListener(IPAddress.Loopback, PointComAtFreePort(9))
        Listener.Start()
        Threading.Tasks.Task.Run(
            Sub()
                Using Client As TcpClient = Listener.AcceptTcpClient(), Stream As NetworkStream = Client.GetStream()
                    ' The checksum is worked out over "ALE pacK", which differs from the "ALE
                    ' pack" that is sent in its last letter.
                    For Each Reply As String In {Chr(19) & "OK" & vbCrLf & Chr(17), Chr(19) & "ALE pack" & Chr(17) & Comms.FileIO.CalculateCheckSum("ALE pacK")}
                        ' Reads the request up to byte 13 before the first reply and up to byte 17
                        ' before the second; a negative byte means the stream has ended.
                        Dim Until As Integer = If(Reply.Contains("OK"), 13, 17), b As Integer
                        Do : b = Stream.ReadByte() : Loop Until b = Until OrElse b < 0
                        Stream.Write(Encoding.ASCII.GetBytes(Reply), 0, Reply.Length)
                    Next
                    ' Blocks until the transport writes again or closes, so the socket stays open
                    ' while the second reply is read.
                    Stream.ReadByte()
                End Using
            End Sub)
        m_Transport = New Comms.SerialTransceiverTransport(9)
        Try
            Assert.Throws(Of Comms.ChecksumException)(Function() m_Transport.ReceiveALECommands())
        Finally
            ' In Finally, so the port is released even when the assertion fails.
            Listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub NoDeviceRaisesTimeoutException()
        ' The listener behind the free port has already stopped, so nothing answers on COM9.
        PointComAtFreePort(9)
        m_Transport = New Comms.SerialTransceiverTransport(9)
        Assert.Throws(Of Comms.TimeoutException)(Sub() m_Transport.EraseEntireE2())
    End Sub

End Class
