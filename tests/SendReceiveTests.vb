Imports System.IO
Imports Xunit
Imports BLL.Transceiver
Imports ALEFillObjects
Imports Series2000.ALEFillControl.Methods

' Pack › Send and Pack › Receive: SendTransceiverPackWorker and ReceiveTransceiverPackWorker run by
' Background.Controller (as their progress forms run them) against the stand-in transceiver
' (stubs/Device, started with the ALE option on a free port that COM8 is pointed at).
Public Class SendReceiveTests
    Implements IDisposable

    Private m_Device As Process
    Private m_StateFile As String = Path.GetTempFileName()

    Private Function StartDevice() As Comms.ComDevice
        File.Delete(m_StateFile)
        m_Device = DeviceHelper.StartDevice(8, m_StateFile, "-ale")
        Dim Device As Comms.ComDevice = Comms.ComDevice.GetInstance()
        Device.DeviceType = Comms.ComDeviceType.Serial
        Device.ComPort = 8
        Return Device
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Device IsNot Nothing AndAlso Not m_Device.HasExited Then m_Device.Kill()
        File.Delete(m_StateFile)
        Environment.SetEnvironmentVariable("COMPORT_COM8", Nothing)
        Comms.ComDevice.GetInstance().DeviceType = Comms.ComDeviceType.Unknown
    End Sub

    ' A pack with two labelled channels, the second in scan table 3, and one of each book entry.
    Private Shared Function NewPack(ByVal Transceivers As TransceiverInfoCollection) As TransceiverInfo
        Dim t As TransceiverInfo = Transceivers.Create()
        t.ClientName = "Base Camp"
        t.DateCreated = DateTime.Now
        t.DateModified = DateTime.Now
        t.ServiceEntryPin = 4321
        Transceivers.Update()
        t.GetChannelLabelEntries()
        For Each Text As String In New String() {"ALPHA", "BRAVO"}
            Dim Label As BLL.ChannelLabel.ChannelLabelInfo = t.ChannelLabels.Create()
            Label.TransceiverID = t.TransceiverID
            Label.ChannelLabel = Text
        Next
        t.ChannelLabels.Update()
        t.GetChannelEntries()
        For i As Integer = 0 To 1
            Dim Channel As BLL.Channel.ChannelInfo = t.Channels.Create()
            Channel.TransceiverID = t.TransceiverID
            Channel.ChannelNumber = 7 + 5 * i
            Channel.RXFrequency = 8291000 - 4000000 * i
            Channel.TXFrequency = 8291000
            Channel.IsAntenna2 = (i = 1)
            Channel.ChannelLabelNumber = t.ChannelLabels(i).ID
        Next
        t.Channels.Update()
        t.GetScanTableEntries()
        Dim Entry As BLL.ScanTable.ScanTableInfo = t.ScanTables.Create()
        Entry.TransceiverID = t.TransceiverID
        Entry.ScanTableNumber = 3
        Entry.ChannelID = t.Channels(1).ID
        t.ScanTables.Update()
        t.GetScanTableLabelEntries()
        Dim TableLabel As BLL.ScanTableLabel.ScanTableLabelInfo = t.ScanTableLabels.Create()
        TableLabel.TransceiverID = t.TransceiverID
        TableLabel.ScanTableNumber = 3
        TableLabel.ScanTableLabel = "HARBOUR"
        t.ScanTableLabels.Update()
        t.GetPhoneBookEntries()
        Dim Phone As BLL.PhoneBookEntry.PhoneBookEntryInfo = t.PhoneBookEntries.Create()
        Phone.TransceiverID = t.TransceiverID
        Phone.Label = "OFFICE"
        Phone.PhoneNumber = "0299991234"
        t.PhoneBookEntries.Update()
        t.GetExclusionZoneEnries()
        Dim Zone As BLL.ExclusionZoneEntry.ExclusionZoneEntryInfo = t.ExclusionZoneEntries.Create()
        Zone.TransceiverID = t.TransceiverID
        Zone.Low = 5000000
        Zone.High = 5100000
        t.ExclusionZoneEntries.Update()
        Dim Self As BLL.SelfId.SelfIdInfo = t.SelfIDs.Create()
        Self.TransceiverID = t.TransceiverID
        Self.Label = "BASE"
        Self.SelcallID = "1234"
        t.SelfIDs.Update()
        t.SelfIDINT4 = Self.ID
        Transceivers.Update()
        t.GetIdBookEntries()
        Dim Book As BLL.IdBookEntry.IdBookEntryInfo = t.IdBookEntries.Create()
        Book.TransceiverID = t.TransceiverID
        Book.Label = "DEPOT"
        Book.SelcallID = "5678"
        Book.SelfID = Self.ID
        Book.Fixed = True
        t.IdBookEntries.Update()
        t.GetTransceiverSettings()
        Dim Settings As BLL.TransceiverSettings.TransceiverSettingsInfo = t.TransceiverSettings.Create()
        Settings.TransceiverID = t.TransceiverID
        Settings.ScanTable = 3
        Settings.MuteState = BLL.TransceiverSettings.MuteStateEnum.AudioMuteOn
        t.TransceiverSettings.Update()
        t.GetMenuLockSettings()
        Dim Locks As BLL.MenuLock.MenuLockInfo = t.MenuLockSettings.Create()
        Locks.TransceiverID = t.TransceiverID
        Locks.ProtectedMenu_ScanTables_Table3LockState = BLL.Enumerations.LockEnum.Unlocked
        t.MenuLockSettings.Update()
        Dim AleData As New ALE.Library.ALE(Transceivers.ConnectionString)
        AleData.CreateNewALEEntry(t.TransceiverID)
        AleData.AdditionalDefaults()
        Dim Messages As ALE.Library.PresetMessages = ALE.Library.PresetMessages.GetPresetMessages(t.TransceiverID, Transceivers.ConnectionString)
        Messages.Add().Message = "HELLO"
        Messages.Save()
        Return t
    End Function

    <Fact>
    Public Sub SentPackIsReceivedBack()
        Dim Device As Comms.ComDevice = StartDevice()
        Dim ListPath As String = Path.Combine(Path.GetTempPath(), "sendreceive-" & Guid.NewGuid().ToString("N") & ".mdb")
        Dim Schema As New DatabaseCreation.ClientDatabaseSchema
        Schema.CreateNewDatabase(ListPath)
        Dim Transceivers As New TransceiverInfoCollection(DatabaseConfig.Database.ConstructConnectionString(ListPath))
        Transceivers.GetAllTransceivers()
        Dim Sent As TransceiverInfo = NewPack(Transceivers)

        Assert.Null(RunWorker(New Series2000.Gui.WorkerThread.SendTransceiverPackWorker(Sent, Device, Transceivers.ConnectionString)))
        Assert.Null(RunWorker(New Series2000.Gui.WorkerThread.ReceiveTransceiverPackWorker(Transceivers, Device)))

        Dim Got As TransceiverInfo = Transceivers.LastTransceiverCreated
        Assert.NotEqual(Sent.TransceiverID, Got.TransceiverID)
        Assert.Equal(4321, Got.ServiceEntryPin)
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
        Assert.Equal(Got.Channels(0).ID, AleData.ChannelPresetList(0).ChannelID)
    End Sub

    ' The ALE pack's text gives back the records put into it; a slot never written holds none.
    <Fact>
    Public Sub ALEPackRecordsComeBackFromItsText()
        SetMemoryMap(String.Empty)
        Dim Map As New PresetMap()
        Map.Index = 2
        Map.PresetMapAlias = "SCAN"
        Map(5) = True
        putPresetMap(2, Map.extractData())
        Dim Network As New NetworkTable()
        Network.Index = 19
        Network.NetworkAlias = "NET"
        putNetworkTable(19, Network.extractData())

        Dim Text As String = GetMemoryMap()
        Assert.Equal(SharedConstants.Constants.ConstALE_MEMORY_ALLOCATED(), Text.Length)
        SetMemoryMap(String.Empty)
        SetMemoryMap(Text)
        Dim MapBack As New PresetMap(extractPresetMap(2))
        Assert.Equal("SCAN", MapBack.PresetMapAlias)
        Assert.True(MapBack(5))
        Assert.Equal(19, New NetworkTable(extractNetworkTable(19)).Index)
        Assert.Throws(Of Series2000.ALEFillControl.Exceptions.ExtractDataException)(Function() extractPresetMap(3))
    End Sub

End Class
