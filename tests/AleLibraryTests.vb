Imports Xunit
Imports AL = ALE.Library

' 005's business objects (over the CSLA stand-in) on a client list made as CreateDatabaseWorker
' makes it, with one transceiver holding channel 7: the defaults every pack's ALE data starts from,
' the address, network, preset map and message saves and the edit and save rules the ALE window's
' dialogs rest on (its jobs: AleConfigJobsTests).
Public Class AleLibraryTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own list and transceiver
    ''' and never sees another test's saves.
    ''' </summary>
    Private m_Conn As String
    Private m_TransceiverID As Integer
    Private m_Ale As AL.ALE

    ' A new client list and transceiver whose ALE data is made as ReceiveTransceiverPackWorker
    ' makes it for a radio without ALE, then loaded as the ALE window loads it.
    Public Sub New()
        Dim t As BLL.Transceiver.TransceiverInfo = NewList(IO.Path.Combine(NewDir(), "ale.mdb"), "Base Camp")(0)
        AddChannels(t, 7)
        AddAle(t)
        m_Conn = t.Parent.ConnectionString
        m_TransceiverID = t.TransceiverID
        ' m_Ale is loaded once here and is never reloaded. Its lists are a snapshot of the
        ' defaults, and the tests fetch again through the library whenever they need to see what a
        ' save wrote.
        m_Ale = New AL.ALE(m_Conn)
        m_Ale.GetALEEntry(m_TransceiverID)
    End Sub

    Private ReadOnly Property DefaultMapID() As Guid
        Get
            ' The DEFAULT map is the only map in the snapshot, so entry 0 is always its ID.
            Return m_Ale.PresetMapList(0).ID
        End Get
    End Property

    <Fact>
    Public Sub NewEntryHoldsTheDefaults()
        Assert.Equal(1, m_Ale.PresetMapList.Count)
        Assert.Equal("DEFAULT", m_Ale.PresetMapList(0).Alias)
        Assert.Equal(2, m_Ale.AddressList.Count)
        ' The self address comes first and FIELDBASE second. The list info exposes number fields
        ' as strings, which is why 5000 is compared as "5000".
        Dim self As AL.AddressList.AddressInfo = m_Ale.AddressList(0)
        Assert.Equal("BASESTATION", self.AddressAlias)
        Assert.Equal(AL.AddressTypeEnum.Self, self.AddressType)
        Assert.Equal("FIELDBASE", m_Ale.AddressList(1).AddressAlias)
        Assert.Equal("5000", m_Ale.AddressList(1).WaitForReplyTime)
        ' One self address serves as the DEFAULT map's address, the sounding address and channel
        ' 7's preset address, and DEFAULT is also the scan table.
        Assert.Equal(DefaultMapID, self.PresetMapID)
        Assert.Equal(DefaultMapID, m_Ale.SystemSettings.ScanTable)
        Assert.Equal(180, m_Ale.SystemSettings.ActivityTimeout)
        Assert.Equal(self.ID, m_Ale.SoundingSettings.SoundingAddressID)
        Assert.Equal(1, m_Ale.ChannelPresetList.Count)
        Assert.Equal(7, m_Ale.ChannelPresetList(0).ChannelNumber)
        Assert.Equal(self.ID, m_Ale.ChannelPresetList(0).AddressID)
        Dim map As AL.PresetMap = AL.PresetMap.GetPresetMap(DefaultMapID, m_Conn)
        Assert.Equal(1, map.Assignments.Count)
        Assert.Equal(m_Ale.ChannelPresetList(0).ID, map.Assignments(0).ID)
    End Sub

    <Fact>
    Public Sub AddressIsAddedEditedAndDeleted()
        Dim added As AL.Address = AL.Address.NewAddress(m_TransceiverID, m_Conn)
        added.Alias = "DEPOT"
        added.Address = "XYZ"
        added.PresetMapID = DefaultMapID
        ' The object that Save returns is kept, so its ID is the one that was written.
        added = CType(added.Save(), AL.Address)

        Dim edited As AL.Address = AL.Address.GetAddress(added.ID, m_Conn)
        Assert.Equal("XYZ", edited.Address)
        Assert.False(edited.IsDirty)
        edited.TuneTime = 500
        edited.Save()
        Dim list As AL.AddressList = AL.AddressList.GetAddressList(m_TransceiverID, m_Conn)
        Assert.Equal(3, list.Count)
        ' The new DEPOT address is the second of the three fetched entries, between the two
        ' defaults.
        Assert.Equal("500", list(1).TuneTime)

        AL.Address.DeleteAddress(added.ID, m_Conn)
        list = AL.AddressList.GetAddressList(m_TransceiverID, m_Conn)
        Assert.Equal(2, list.Count)
        ' Deleting an address that nothing uses leaves the single self address in place.
        Assert.Equal(1, AL.AddressList.GetSelfAddressList(m_TransceiverID, m_Conn).Count)
    End Sub

    <Fact>
    Public Sub NetworkHoldsAddressesInSlots()
        Dim net As AL.Network = AL.Network.NewNetwork(m_TransceiverID, m_Conn)
        net.Alias = "NETONE"
        net.Address = "NET"
        net.PresetMapID = DefaultMapID
        net.Save()
        Dim member As AL.Address = AL.Address.GetAddress(m_Ale.AddressList(1).ID, m_Conn)
        ' The link is made from the address side and saved through the address; the asserts below
        ' read it back from the network side.
        member.Assignments.Assign(net, 3)
        member.Save()

        Dim back As AL.Network = AL.Network.GetNetwork(net.ID, m_Conn)
        Assert.Equal(1, back.Assignments.Count)
        Assert.Equal(member.ID, back.Assignments(0).AddressID)
        Assert.Equal(3, back.Assignments(0).SlotPosition)
        Assert.Equal(1, AL.NetworkList.GetNetworkList(m_TransceiverID, m_Conn).Count)

        ' Removing through the network's own collection deletes the row on save.
        back.Assignments.Remove(member.ID)
        ' Before the save, the removed assignment is still tracked as deleted under the member's
        ' ID string, and the network's Save turns that into a row delete.
        Assert.True(back.Assignments.ContainsDeleted(member.ID.ToString()))
        back.Save()
        Assert.Equal(0, AL.Address.GetAddress(member.ID, m_Conn).Assignments.Count)
    End Sub

    <Fact>
    Public Sub PresetMapGetsChannelPresets()
        Dim map As AL.PresetMap = AL.PresetMap.NewPresetMap(m_TransceiverID, m_Conn)
        map.Alias = "SCANTWO"
        map.Save()
        Dim preset As AL.ChannelPreset = AL.ChannelPreset.GetChannelPreset(m_Ale.ChannelPresetList(0).ID, m_Conn)
        ' A new map starts empty, so the one channel preset, for channel 7, is not in it yet.
        Assert.Equal(1, AL.ChannelPresetList.GetChannelsNotInPresetMap(m_TransceiverID, map.ID, m_Conn).Count)

        map.Assignments.Assign(preset)
        ' Assigning to the child collection marks the parent map dirty, so the map's Save writes
        ' the assignment.
        Assert.True(map.IsDirty)
        map.Save()

        Dim back As AL.PresetMap = AL.PresetMap.GetPresetMap(map.ID, m_Conn)
        Assert.Equal(1, back.Assignments.Count)
        Assert.Equal(preset.ID, back.Assignments(0).ID)
        Assert.Equal(7, back.Assignments(0).ChannelNumber)
        Assert.Equal(7, AL.ChannelList.GetChannelList(m_TransceiverID, map.ID, m_Conn).Cast(Of AL.ChannelList.ChannelInfo)().Single().ChannelNumber)
        Assert.Equal(0, AL.ChannelPresetList.GetChannelsNotInPresetMap(m_TransceiverID, map.ID, m_Conn).Count)
        ' The preset now sits in both DEFAULT and SCANTWO, so it has two assignments.
        Assert.Equal(2, AL.ChannelPreset.GetChannelPreset(preset.ID, m_Conn).Assignments.Count)
    End Sub

    <Fact>
    Public Sub PresetMessagesAreSaved()
        Dim messages As AL.PresetMessages = AL.PresetMessages.GetPresetMessages(m_TransceiverID, m_Conn)
        messages.Add().Message = "HELLO WORLD"
        messages.Add().Message = "ALL STATIONS"
        messages.Save()

        Dim back As AL.PresetMessages = AL.PresetMessages.GetPresetMessages(m_TransceiverID, m_Conn)
        Assert.Equal(2, back.Count)
        ' ALL STATIONS was added second but comes back first.
        Assert.Equal("ALL STATIONS", back(0).Message)
        Dim removed As AL.PresetMessage = back(0)
        back.Remove(removed)
        ' Remove keeps the child as deleted until Save, which then deletes its row.
        Assert.True(back.ContainsDeleted(removed))
        back.Save()
        back = AL.PresetMessages.GetPresetMessages(m_TransceiverID, m_Conn)
        Assert.Equal(1, back.Count)
        Assert.Equal("HELLO WORLD", back(0).Message)
    End Sub

    <Fact>
    Public Sub CancelEditRestoresTheObjectAndItsChildren()
        Dim map As AL.PresetMap = AL.PresetMap.GetPresetMap(DefaultMapID, m_Conn)
        map.BeginEdit()
        map.Alias = "CHANGED"
        map.Assignments.Remove(map.Assignments(0).ID)
        ' Edit levels nest. The first CancelEdit undoes only the second level, keeping CHANGED and
        ' the removed assignment. The second CancelEdit restores the original alias and child
        ' collection and leaves the map clean.
        map.BeginEdit()
        map.Alias = "AGAIN"
        map.CancelEdit()
        Assert.Equal("CHANGED", map.Alias)
        Assert.Equal(0, map.Assignments.Count)
        map.CancelEdit()
        Assert.Equal("DEFAULT", map.Alias)
        Assert.Equal(1, map.Assignments.Count)
        Assert.False(map.IsDirty)

        ' An applied edit keeps its changes and can be saved.
        map.BeginEdit()
        map.Alias = "RENAMED"
        ' ApplyEdit closes the open level and keeps its changes; a Save with a level still open is
        ' refused.
        map.ApplyEdit()
        map.Save()
        Assert.Equal("RENAMED", AL.PresetMap.GetPresetMap(DefaultMapID, m_Conn).Alias)
    End Sub

    <Fact>
    Public Sub SaveRefusesChildEditedOrInvalidObjects()
        Dim a As AL.Address = AL.Address.NewAddress(m_TransceiverID, m_Conn)
        ' This alias is 16 characters long and breaks a rule, while SHORT passes.
        a.Alias = "SIXTEENCHARSLONG"
        a.Address = "GHI"
        a.PresetMapID = DefaultMapID
        Assert.False(a.IsValid)
        Assert.ThrowsAny(Of Exception)(Function() a.Save())

        a.Alias = "SHORT"
        Assert.True(a.IsValid)
        a.BeginEdit()
        Assert.ThrowsAny(Of Exception)(Function() a.Save())
        a.ApplyEdit()
        Dim messages As AL.PresetMessages = AL.PresetMessages.GetPresetMessages(m_TransceiverID, m_Conn)
        ' Saving a child directly, rather than through its collection, throws.
        Assert.ThrowsAny(Of Exception)(Function() messages.Add().Save())
        ' None of the refused saves wrote a row, so only the two default addresses remain; the
        ' valid save below adds the third.
        Assert.Equal(2, AL.AddressList.GetAddressList(m_TransceiverID, m_Conn).Count)

        a.Save()
        Assert.Equal(3, AL.AddressList.GetAddressList(m_TransceiverID, m_Conn).Count)
    End Sub

End Class
