Imports System.IO
Imports Xunit
Imports BLL.Transceiver
Imports Series2000.Gui.WorkerThread

' The jobs of the Pack and Tools menus that talk to the transceiver (Send, Receive, Default
' Transceiver, Unlock, Update Firmware) and the errors they handle, through their workers as the
' progress forms start them (SerialTransceiverTransport, VCDLL), against the stand-in transceiver
' (stubs/Device) on COM7.
Public Class TransceiverJobsTests
    Implements IDisposable

    ''' <summary>
    ''' Process running the transceiver on COM7; Start sets it, and the emptied-slot part of
    ''' SentPackIsReceivedBack replaces it with a second process. Dispose kills whichever is still
    ''' running, and it stays Nothing in the timeout test.
    ''' </summary>
    Private m_Device As Process
    ''' <summary>
    ''' Each test gets its own state file, since xUnit builds a new instance per test and calls
    ''' Dispose after it. The file holds Name=value lines, such as E2= for the memory image and ALE=
    ''' for the ALE pack, that the device process reads and writes.
    ''' </summary>
    Private m_StateFile As String = Path.Combine(Path.GetTempPath(), "jobs-" & Guid.NewGuid().ToString("N") & ".state")

    ''' <summary>
    ''' Launches the device process on port 7 with this test's state file and options ("-ale" or
    ''' ""), then points the shared ComDevice at serial COM7. The process is started before the port
    ''' is set up, and the configured instance is returned for the workers that take a device.
    ''' </summary>
    Private Function Start(ByVal Options As String) As Comms.ComDevice
        m_Device = StartDevice(7, m_StateFile, Options)
        Dim Device As Comms.ComDevice = Comms.ComDevice.GetInstance()
        Device.DeviceType = Comms.ComDeviceType.Serial
        Device.ComPort = 7
        Return Device
    End Function

    ''' <summary>
    ''' Undoes everything a test may have set up, so the next test starts clean. It kills a device
    ''' that is still running, deletes the state file (even if it was never written), clears
    ''' COMPORT_COM7, and sets the shared ComDevice back to Unknown.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Device IsNot Nothing AndAlso Not m_Device.HasExited Then m_Device.Kill()
        File.Delete(m_StateFile)
        Environment.SetEnvironmentVariable("COMPORT_COM7", Nothing)
        Comms.ComDevice.GetInstance().DeviceType = Comms.ComDeviceType.Unknown
    End Sub

    ' A copy of the client list the program ships (one pack with a channel and its ALE data).
    Private Shared Function ClientList() As TransceiverInfoCollection
        ' The shipped list is copied into a new directory, so receives can add packs without
        ' touching DefaultList.
        Dim ListPath As String = Path.Combine(NewDir(), "clients.brt")
        File.Copy(DefaultList, ListPath)
        Dim Transceivers As New TransceiverInfoCollection(Conn(ListPath))
        Transceivers.GetAllTransceivers()
        Return Transceivers
    End Function

    ''' <summary>
    ''' Returns the text after "Name=" on the first state-file line that starts with it. First
    ''' throws if the device never wrote that name.
    ''' </summary>
    Private Function State(ByVal Name As String) As String
        Return File.ReadAllLines(m_StateFile).First(Function(Line) Line.StartsWith(Name & "=")).Substring(Name.Length + 1)
    End Function

    ' The received pack's channels and the aliases of its ALE addresses.
    Private Shared Function Received(ByVal Transceivers As TransceiverInfoCollection) As String
        ' Reads the newest pack as "channel count:aliases", e.g. "0:BASESTATION" for no channels
        ' and one address aliased BASESTATION.
        Dim Got As TransceiverInfo = Transceivers.LastTransceiverCreated
        Got.GetChannelEntries()
        Dim AleData As New ALE.Library.ALE(Transceivers.ConnectionString)
        AleData.GetALEEntry(Got.TransceiverID)
        Return Got.Channels.Count & ":" & String.Join(",", AleData.AddressList.Cast(Of ALE.Library.AddressList.AddressInfo)().Select(Function(a) a.AddressAlias))
    End Function

    ' Send, then Receive: the pack comes back with its channels (the second on antenna 2 with its
    ' own Rx, in scan table 3), labels, books, self ID, exclusion zone, settings, lock and ALE data.
    <Fact>
    Public Sub SentPackIsReceivedBack()
        ' "-ale" makes the device answer as a transceiver with ALE, so the ALE data below travels
        ' too.
        Dim Device As Comms.ComDevice = Start("-ale")
        Dim Transceivers As TransceiverInfoCollection = NewList(Path.Combine(NewDir(), "clients.brt"), "Base Camp")
        Dim Sent As TransceiverInfo = Transceivers(0)
        Sent.ServiceEntryPin = 4321
        AddRows(Sent, "ALPHA", "BRAVO")
        AddChannels(Sent, 7, 12)
        Dim Second As BLL.Channel.ChannelInfo = Sent.Channels(1)
        ' The second channel gets a separate Rx frequency, antenna 2 and the label BRAVO, all of
        ' which are checked after the round trip.
        Second.RXFrequency = 4291000 : Second.IsAntenna2 = True : Second.ChannelLabelNumber = Sent.ChannelLabels(1).ID
        Sent.Channels.Update()
        Sent.GetScanTableEntries()
        ' Only the second channel goes into scan table 3. The check on the first channel at the
        ' end proves membership is kept per channel.
        With Sent.ScanTables.Create() : .TransceiverID = Sent.TransceiverID : .ScanTableNumber = 3 : .ChannelID = Second.ID : End With
        Sent.ScanTables.Update()
        Sent.ScanTableLabels(2).ScanTableLabel = "HARBOUR"
        Sent.ScanTableLabels.Update()
        Sent.GetPhoneBookEntries()
        With Sent.PhoneBookEntries.Create() : .TransceiverID = Sent.TransceiverID : .Label = "OFFICE" : .PhoneNumber = "0299991234" : End With
        Sent.PhoneBookEntries.Update()
        Sent.GetExclusionZoneEnries()
        With Sent.ExclusionZoneEntries.Create() : .TransceiverID = Sent.TransceiverID : .Low = 5000000 : .High = 5100000 : End With
        Sent.ExclusionZoneEntries.Update()
        Dim Self As BLL.SelfId.SelfIdInfo = Sent.SelfIDs.Create()
        Self.TransceiverID = Sent.TransceiverID : Self.Label = "BASE" : Self.SelcallID = "1234"
        Sent.SelfIDs.Update()
        ' Set after SelfIDs.Update and stored by Transceivers.Update, so the pack's own self ID
        ' points at this row.
        Sent.SelfIDINT4 = Self.ID
        Transceivers.Update()
        Sent.GetIdBookEntries()
        With Sent.IdBookEntries.Create() : .TransceiverID = Sent.TransceiverID : .Label = "DEPOT" : .SelcallID = "5678" : .SelfID = Self.ID : .Fixed = True : End With
        Sent.IdBookEntries.Update()
        Sent.TransceiverSettings(0).ScanTable = 3
        Sent.TransceiverSettings(0).MuteState = BLL.TransceiverSettings.MuteStateEnum.AudioMuteOn
        Sent.TransceiverSettings.Update()
        Sent.MenuLockSettings(0).ProtectedMenu_ScanTables_Table3LockState = BLL.Enumerations.LockEnum.Unlocked
        Sent.MenuLockSettings.Update()
        AddAle(Sent)
        Dim Messages As ALE.Library.PresetMessages = ALE.Library.PresetMessages.GetPresetMessages(Sent.TransceiverID, Transceivers.ConnectionString)
        Messages.Add().Message = "HELLO"
        Messages.Save()

        ' RunWorker returns Nothing on success and the exception otherwise, as the error tests
        ' below rely on.
        Assert.Null(RunWorker(New SendTransceiverPackWorker(Sent, Device, Transceivers.ConnectionString)))
        Assert.Null(RunWorker(New ReceiveTransceiverPackWorker(Transceivers, Device)))

        Dim Got As TransceiverInfo = Transceivers.LastTransceiverCreated
        ' A receive adds a new pack with its own ID rather than overwriting the one that was sent.
        Assert.NotEqual(Sent.TransceiverID, Got.TransceiverID)
        Assert.Equal(4321, Got.ServiceEntryPin)
        ' Each child table is loaded explicitly before it is read.
        Got.GetChannelEntries()
        Got.GetChannelLabelEntries()
        Got.GetScanTableEntries()
        Assert.Equal(2, Got.Channels.Count)
        Assert.Equal(12L, Got.Channels(1).ChannelNumber)
        Assert.Equal(4291000L, Got.Channels(1).RXFrequency)
        Assert.True(Got.Channels(1).IsAntenna2)
        Assert.Equal("BRAVO", Got.ChannelLabels.GetChannelLabel(Got.Channels(1).ChannelLabelNumber).ChannelLabel)
        Assert.True(Got.Channels(1).InScanTable(3))
        Assert.False(Got.Channels(0).InScanTable(3))
        Got.GetScanTableLabelEntries()
        Got.GetPhoneBookEntries()
        Got.GetExclusionZoneEnries()
        Assert.Equal("HARBOUR", Got.ScanTableLabels(2).ScanTableLabel)
        Assert.Equal("0299991234", Got.PhoneBookEntries(0).PhoneNumber)
        Assert.Equal(5100000, Got.ExclusionZoneEntries(0).High)
        Got.GetSelfIdEntries()
        Got.GetIdBookEntries()
        Assert.Equal("1234", Got.SelfIDs(0).SelcallID)
        Assert.Equal(Got.SelfIDs(0).ID, Got.SelfIDINT4)
        Assert.Equal("DEPOT", Got.IdBookEntries(0).Label)
        Assert.Equal(Got.SelfIDs(0).ID, Got.IdBookEntries(0).SelfID)
        Assert.True(Got.IdBookEntries(0).Fixed)
        Got.GetTransceiverSettings()
        Got.GetMenuLockSettings()
        Assert.Equal(3, Got.TransceiverSettings(0).ScanTable)
        Assert.Equal(BLL.TransceiverSettings.MuteStateEnum.AudioMuteOn, Got.TransceiverSettings(0).MuteState)
        Assert.Equal(BLL.Enumerations.LockEnum.Unlocked, Got.MenuLockSettings(0).ProtectedMenu_ScanTables_Table3LockState)

        Dim AleData As New ALE.Library.ALE(Transceivers.ConnectionString)
        AleData.GetALEEntry(Got.TransceiverID)
        Assert.Equal("HELLO", AleData.PresetMessages(0).Message)
        Assert.Equal(2, AleData.AddressList.Count)
        Assert.Equal(1, AleData.ChannelPresetList.Count)
        ' The single channel preset must point at the received copy of the first channel, not at
        ' the sent pack's channel.
        Assert.Equal(Got.Channels(0).ID, AleData.ChannelPresetList(0).ChannelID)

        ' With the first channel slot emptied on the transceiver, scan table 3 still finds the
        ' channel in the slot after it.
        m_Device.Kill()
        ' The process must be gone before its memory image is rewritten, or it could write over
        ' the state file.
        m_Device.WaitForExit()
        ' Loads the device's E2 image into the DLL so its channel writer can edit slot 0 in place.
        Comms.DllDeclarations.SetE2MemoryMap(State("E2"))
        ' Slot 0 is written with channel number &HFFFF, which is how the first slot is emptied
        ' here.
        Comms.DllDeclarations.SetChannelMember("ChannelNumber", &HFFFF)
        Comms.DllDeclarations.WriteChannel(0)
        ' VB array bounds are inclusive, so this holds exactly SizeofEntireE2 bytes.
        Dim E2Map(SharedConstants.Constants.SizeofEntireE2() - 1) As Byte
        ' Passing element 0 by reference lets the DLL fill the whole buffer.
        Comms.DllDeclarations.GetE2MemoryMap(E2Map(0))
        ' The state file is rewritten with only the edited E2 line, as ASCII text in the same form
        ' State("E2") returned.
        File.WriteAllText(m_StateFile, "E2=" & Text.Encoding.ASCII.GetString(E2Map) & vbLf)
        ' The device restarts without "-ale", and Start reconfigures COM7 for the new process.
        Assert.Null(RunWorker(New ReceiveTransceiverPackWorker(Transceivers, Start(""))))
        Got = Transceivers.LastTransceiverCreated
        Got.GetChannelEntries()
        Got.GetScanTableEntries()
        ' With slot 0 empty, channel 12 is the first channel received.
        Assert.Equal(12L, Got.Channels(0).ChannelNumber)
        Assert.True(Got.Channels(0).InScanTable(3))
    End Sub

    ' A transceiver without ALE, never written, holds an erased image: the pack gets the ALE rows
    ' the program makes itself.
    <Fact>
    Public Sub ReceiveCreatesAPackFromAFreshTransceiverWithoutAle()
        ' No state file exists yet, so the device starts as never written.
        Dim Device As Comms.ComDevice = Start("")
        Dim Transceivers As TransceiverInfoCollection = ClientList()
        Assert.Null(RunWorker(New ReceiveTransceiverPackWorker(Transceivers, Device)))
        ' Two packs: the shipped one plus the received one.
        Assert.Equal(2, Transceivers.Count)
        Assert.Equal("0:BASESTATION", Received(Transceivers))
    End Sub

    <Fact>
    Public Sub DefaultTransceiverErasesItsPack()
        Dim Device As Comms.ComDevice = Start("-ale")
        Dim Transceivers As TransceiverInfoCollection = ClientList()
        ' The shipped pack is sent first, so the erase has written data to clear.
        Assert.Null(RunWorker(New SendTransceiverPackWorker(Transceivers(0), Device, Transceivers.ConnectionString)))
        Assert.Null(RunWorker(New EraseTransceiverE2Worker()))
        ' After erasing, every position of the whole E2 image is "F".
        Assert.Equal(New String("F"c, SharedConstants.Constants.SizeofEntireE2()), State("E2"))
        Assert.Null(RunWorker(New ReceiveTransceiverPackWorker(Transceivers, Device)))
        ' An erased transceiver gives the same result as a fresh one.
        Assert.Equal("0:BASESTATION", Received(Transceivers))
    End Sub

    <Fact>
    Public Sub UnlockSendsTheUnlockLine()
        Start("")
        Assert.Null(RunWorker(New UnlockTransceiverWorker()))
        ' The device logs the unlock line it received, and the test only checks that line.
        Assert.Contains("Unlock: code 99998888", DeviceLog.ToString())
    End Sub

    ' The file: the code length (4 bytes, big-endian), the code, up to whole 256-byte pages, then the DSP bytes.
    <Fact>
    Public Sub FirmwareGoesPageByPageThenTheDsp()
        Start("")
        Dim Firmware As String = Path.GetTempFileName()
        ' 1324 bytes in total: 1024 for four 256-byte pages plus 300 for the DSP.
        Dim Bytes(1023 + 300) As Byte
        ' Big-endian length &H03E8 = 1000. With the 4-byte length field, 1004 bytes round up to
        ' 1024, which is the four pages expected below.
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
        ' No device process is started, so nothing answers on COM7.
        PointComAtFreePort(7)
        Comms.ComDevice.GetInstance().DeviceType = Comms.ComDeviceType.Serial
        Comms.ComDevice.GetInstance().ComPort = 7
        ' EraseTransceiverE2Worker takes no device, so the shared instance is configured by hand
        ' above.
        Assert.IsType(Of Comms.TimeoutException)(RunWorker(New EraseTransceiverE2Worker()))
    End Sub

    ' A flow control byte inside the ALE pack ends its frame early, so its checksum fails.
    <Fact>
    Public Sub ALEPackCutShortFailsTheReceiveOnItsChecksum()
        ' The state is written before Start, so the device begins with an erased E2 image and this
        ' ALE pack.
        File.WriteAllText(m_StateFile, "E2=" & New String("F"c, SharedConstants.Constants.SizeofEntireE2()) & vbLf & "ALE=4142114344" & vbLf)
        Dim Device As Comms.ComDevice = Start("-ale")
        Assert.IsType(Of Comms.ChecksumException)(RunWorker(New ReceiveTransceiverPackWorker(ClientList(), Device)))
    End Sub

End Class
