Imports Xunit
Imports BLL.Transceiver
Imports BLL.ScanTable

' The scan table operations that the channel forms report (ChannelConfigurationAdd, the delete in
' TransceiverConfiguration) and the lists of channels in and not in a scan table that follow them.
Public Class BllEnumTests

    <Fact>
    Public Sub ScanTableListsFollowChannelAddJoinAndDelete()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "enums-" & Guid.NewGuid().ToString("N") & ".mdb")
        Dim schema As New DatabaseCreation.ClientDatabaseSchema
        schema.CreateNewDatabase(path)
        Dim transceivers As New TransceiverInfoCollection(DatabaseConfig.Database.ConstructConnectionString(path))
        transceivers.GetAllTransceivers()
        Dim t As TransceiverInfo = transceivers.Create()
        t.ClientName = "Scan"
        t.DateCreated = DateTime.Now
        t.DateModified = DateTime.Now
        transceivers.Update()
        t.GetChannelLabelEntries()
        Dim label As BLL.ChannelLabel.ChannelLabelInfo = t.ChannelLabels.Create()
        label.TransceiverID = t.TransceiverID
        label.ChannelLabel = "Alpha"
        t.ChannelLabels.Update()
        t.GetChannelEntries()
        t.GetScanTableEntries()

        Dim factory As New Series2000.ScanTableFactory(t.ScanTables)
        Dim inTable As Series2000.ScanTableList = factory.GetChannelsInScanTable(1)
        Dim notInTable As Series2000.ScanTableList = factory.GetChannelsNotInScanTable(1)

        ' A new channel, as ChannelConfigurationAdd saves it: in no table yet.
        Dim channel As BLL.Channel.ChannelInfo = t.Channels.Create()
        channel.TransceiverID = t.TransceiverID
        channel.ChannelNumber = 3
        channel.RXFrequency = 8291000
        channel.TXFrequency = 8291000
        channel.ChannelLabelNumber = label.ID
        t.Channels.Update()
        t.ScanTables.ScanTableModified(channel, 1, ScanTableOperation.AddedChannel)
        Assert.Equal(0, inTable.Count)
        Assert.Same(channel, notInTable(0))

        ' It joins table 1.
        Dim entry As ScanTableInfo = t.ScanTables.Create()
        entry.ChannelID = channel.ID
        entry.TransceiverID = t.TransceiverID
        entry.ScanTableNumber = 1
        t.ScanTables.Update()
        t.ScanTables.ScanTableModified(channel, 1, ScanTableOperation.AddedToScanTable)
        Assert.Same(channel, inTable(0))
        Assert.Equal(0, notInTable.Count)

        ' The channel is deleted: its entry goes first, then the channel itself.
        t.ScanTables.GetScanTable(channel, 1).Delete()
        t.ScanTables.Update()
        t.ScanTables.ScanTableModified(channel, 1, ScanTableOperation.RemovedChannel)
        Assert.Equal(0, inTable.Count)
        Assert.Equal(0, notInTable.Count)
    End Sub

End Class
