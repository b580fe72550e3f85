Imports System.IO
Imports Xunit
Imports BLL.Transceiver
Imports Series2000.Gui.WorkerThread

' The jobs of the Pack and Tools menus that talk to the transceiver, through their workers as the
' progress forms start them, against the stand-in transceiver (stubs/Device) on COM7.
Public Class TransceiverJobsTests
    Implements IDisposable

    Private m_Device As Process
    Private m_StateFile As String = Path.Combine(Path.GetTempPath(), "jobs-" & Guid.NewGuid().ToString("N") & ".state")

    Private Function Start(ByVal Options As String) As Comms.ComDevice
        m_Device = StartDevice(7, m_StateFile, Options)
        Dim Device As Comms.ComDevice = Comms.ComDevice.GetInstance()
        Device.DeviceType = Comms.ComDeviceType.Serial
        Device.ComPort = 7
        Return Device
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Device IsNot Nothing AndAlso Not m_Device.HasExited Then m_Device.Kill()
        File.Delete(m_StateFile)
        Environment.SetEnvironmentVariable("COMPORT_COM7", Nothing)
        Comms.ComDevice.GetInstance().DeviceType = Comms.ComDeviceType.Unknown
    End Sub

    ' A copy of the client list the program ships (one pack with a channel and its ALE data).
    Private Shared Function ClientList() As TransceiverInfoCollection
        Dim ListPath As String = Path.Combine(Path.GetTempPath(), "jobs-" & Guid.NewGuid().ToString("N") & ".brt")
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(TransceiverJobsTests).Assembly.Location), "resource/db/default.brt"), ListPath)
        Dim Transceivers As New TransceiverInfoCollection(DatabaseConfig.Database.ConstructConnectionString(ListPath))
        Transceivers.GetAllTransceivers()
        Return Transceivers
    End Function

    Private Function State(ByVal Name As String) As String
        Return File.ReadAllLines(m_StateFile).First(Function(Line) Line.StartsWith(Name & "=")).Substring(Name.Length + 1)
    End Function

    ' The received pack's channels and the aliases of its ALE addresses.
    Private Shared Function Received(ByVal Transceivers As TransceiverInfoCollection) As String
        Dim Got As TransceiverInfo = Transceivers.LastTransceiverCreated
        Got.GetChannelEntries()
        Dim AleData As New ALE.Library.ALE(Transceivers.ConnectionString)
        AleData.GetALEEntry(Got.TransceiverID)
        Return Got.Channels.Count & ":" & String.Join(",", AleData.AddressList.Cast(Of ALE.Library.AddressList.AddressInfo)().Select(Function(a) a.AddressAlias))
    End Function

    <Fact>
    Public Sub SendWritesThePackIntoTheTransceiver()
        Dim Device As Comms.ComDevice = Start("-ale")
        Dim Erased As String = State("E2"), DefaultAle As String = State("ALE")
        Dim Transceivers As TransceiverInfoCollection = ClientList()
        Assert.Null(RunWorker(New SendTransceiverPackWorker(Transceivers(0), Device, Transceivers.ConnectionString)))
        Assert.NotEqual(Erased, State("E2"))
        Assert.NotEqual(DefaultAle, State("ALE"))
    End Sub

    ' A transceiver never written holds an erased image; with the ALE option, its default ALE pack.
    <Theory>
    <InlineData("")>
    <InlineData("-ale")>
    Public Sub ReceiveCreatesAPackFromAFreshTransceiver(ByVal Options As String)
        Dim Device As Comms.ComDevice = Start(Options)
        Dim Transceivers As TransceiverInfoCollection = ClientList()
        Assert.Null(RunWorker(New ReceiveTransceiverPackWorker(Transceivers, Device)))
        Assert.Equal(2, Transceivers.Count)
        Assert.Equal("0:BASESTATION", Received(Transceivers))
    End Sub

    <Fact>
    Public Sub DefaultTransceiverErasesItsPack()
        Dim Device As Comms.ComDevice = Start("-ale")
        Dim Transceivers As TransceiverInfoCollection = ClientList()
        Assert.Null(RunWorker(New SendTransceiverPackWorker(Transceivers(0), Device, Transceivers.ConnectionString)))
        Assert.Null(RunWorker(New EraseTransceiverE2Worker()))
        Assert.Equal(New String("F"c, SharedConstants.Constants.SizeofEntireE2()), State("E2"))
        Assert.Null(RunWorker(New ReceiveTransceiverPackWorker(Transceivers, Device)))
        Assert.Equal("0:BASESTATION", Received(Transceivers))
    End Sub

    <Fact>
    Public Sub UnlockSendsTheUnlockLine()
        Start("")
        Assert.Null(RunWorker(New UnlockTransceiverWorker()))
        Assert.Contains("Unlock: code 99998888", DeviceLog.ToString())
    End Sub

    ' The file: the code length (4 bytes, big-endian), the code, up to whole 256-byte pages, then the DSP bytes.
    <Fact>
    Public Sub FirmwareGoesPageByPageThenTheDsp()
        Start("")
        Dim Firmware As String = Path.GetTempFileName()
        Dim Bytes(1023 + 300) As Byte
        Bytes(2) = 3
        Bytes(3) = &HE8
        File.WriteAllBytes(Firmware, Bytes)
        Assert.Null(RunWorker(New SendFirmwareWorker(Firmware)))
        File.Delete(Firmware)
        Assert.Contains("Firmware: 4 pages received", DeviceLog.ToString())
        Assert.Contains("SD: taking 300 DSP bytes", DeviceLog.ToString())
    End Sub

    <Fact>
    Public Sub NoTransceiverAnsweringFailsWithTimeout()
        PointComAtFreePort(7)
        Comms.ComDevice.GetInstance().DeviceType = Comms.ComDeviceType.Serial
        Comms.ComDevice.GetInstance().ComPort = 7
        Assert.IsType(Of Comms.TimeoutException)(RunWorker(New EraseTransceiverE2Worker()))
    End Sub

    ' A flow control byte inside the ALE pack ends its frame early, so its checksum fails.
    <Fact>
    Public Sub ALEPackCutShortFailsTheReceiveOnItsChecksum()
        File.WriteAllText(m_StateFile, "E2=" & New String("F"c, SharedConstants.Constants.SizeofEntireE2()) & vbLf & "ALE=4142114344" & vbLf)
        Dim Device As Comms.ComDevice = Start("-ale")
        Assert.IsType(Of Comms.ChecksumException)(RunWorker(New ReceiveTransceiverPackWorker(ClientList(), Device)))
    End Sub

End Class
