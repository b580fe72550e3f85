Imports Xunit
Imports AL = ALE.Library

' 005's business objects (over the CSLA stand-in) on a client list made as CreateDatabaseWorker
' makes it, with one transceiver holding channel 7: the defaults every pack's ALE data starts from
' and the edit and save rules the ALE window's dialogs rest on (its jobs: AleConfigJobsTests).
Public Class AleLibraryTests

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
        m_Ale = New AL.ALE(m_Conn)
        m_Ale.GetALEEntry(m_TransceiverID)
    End Sub

    Private ReadOnly Property DefaultMapID() As Guid
        Get
            Return m_Ale.PresetMapList(0).ID
        End Get
    End Property

    <Fact>
    Public Sub NewEntryHoldsTheDefaults()
        Assert.Equal(1, m_Ale.PresetMapList.Count)
        Assert.Equal("DEFAULT", m_Ale.PresetMapList(0).Alias)
        Assert.Equal(2, m_Ale.AddressList.Count)
        Dim self As AL.AddressList.AddressInfo = m_Ale.AddressList(0)
        Assert.Equal("BASESTATION", self.AddressAlias)
        Assert.Equal(AL.AddressTypeEnum.Self, self.AddressType)
        Assert.Equal("FIELDBASE", m_Ale.AddressList(1).AddressAlias)
        Assert.Equal("5000", m_Ale.AddressList(1).WaitForReplyTime)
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
    Public Sub CancelEditRestoresTheObjectAndItsChildren()
        Dim map As AL.PresetMap = AL.PresetMap.GetPresetMap(DefaultMapID, m_Conn)
        map.BeginEdit()
        map.Alias = "CHANGED"
        map.Assignments.Remove(map.Assignments(0).ID)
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
        map.ApplyEdit()
        map.Save()
        Assert.Equal("RENAMED", AL.PresetMap.GetPresetMap(DefaultMapID, m_Conn).Alias)
    End Sub

    <Fact>
    Public Sub SaveRefusesChildEditedOrInvalidObjects()
        Dim a As AL.Address = AL.Address.NewAddress(m_TransceiverID, m_Conn)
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
        Assert.ThrowsAny(Of Exception)(Function() messages.Add().Save())
        Assert.Equal(2, AL.AddressList.GetAddressList(m_TransceiverID, m_Conn).Count)

        a.Save()
        Assert.Equal(3, AL.AddressList.GetAddressList(m_TransceiverID, m_Conn).Count)
    End Sub

End Class
