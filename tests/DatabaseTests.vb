Imports Xunit
Imports BLL.Transceiver

' The client-list database (010_DAL, 011_BLL, 002_DatabaseCreation) on the Jet stand-in, driven
' the way the program's workers drive it.
Public Class DatabaseTests

    ' Made as CreateDatabaseWorker makes a new client list: schema, then Version 5.0 stamped.
    Private Shared Function NewClientList() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "client-" & Guid.NewGuid().ToString("N") & ".mdb")
        Dim schema As New DatabaseCreation.ClientDatabaseSchema
        schema.CreateNewDatabase(path)
        Dim transceivers As New TransceiverInfoCollection(DatabaseConfig.Database.ConstructConnectionString(path))
        transceivers.Version = "5.0"
        transceivers.UpdateProperties()
        transceivers.GetAllTransceivers()
        Return DatabaseConfig.Database.ConstructConnectionString(path)
    End Function

    ' One transceiver with two labels, a channel on the first label and an ID book entry.
    Private Shared Function NewTransceiver(ByVal conn As String) As TransceiverInfo
        Dim transceivers As New TransceiverInfoCollection(conn)
        transceivers.GetAllTransceivers()
        Dim t As TransceiverInfo = transceivers.Create()
        t.ClientName = "Base Camp"
        t.DateCreated = DateTime.Now
        t.DateModified = DateTime.Now
        transceivers.Update()

        t.GetChannelLabelEntries()
        For Each text As String In New String() {"Alpha", "Bravo"}
            Dim label As BLL.ChannelLabel.ChannelLabelInfo = t.ChannelLabels.Create()
            label.TransceiverID = t.TransceiverID
            label.ChannelLabel = text
        Next
        t.ChannelLabels.Update()

        t.GetChannelEntries()
        Dim channel As BLL.Channel.ChannelInfo = t.Channels.Create()
        channel.TransceiverID = t.TransceiverID
        channel.ChannelNumber = 7
        channel.RXFrequency = 8291000
        channel.TXFrequency = 8291000
        channel.ChannelLabelNumber = t.ChannelLabels(0).ID
        t.Channels.Update()

        t.GetIdBookEntries()
        Dim entry As BLL.IdBookEntry.IdBookEntryInfo = t.IdBookEntries.Create()
        entry.TransceiverID = t.TransceiverID
        entry.Label = "Depot"
        entry.SelcallID = "1234"
        entry.SelfID = -1
        t.IdBookEntries.Update()
        Return t
    End Function

    <Fact>
    Public Sub NewClientListOpensWithItsVersion()
        Dim conn As String = NewClientList()
        Dim reopened As New TransceiverInfoCollection(conn)
        Assert.Equal(5.0, reopened.Version)
        reopened.GetAllTransceivers()
        Assert.Equal(0, reopened.Count)
    End Sub

    <Fact>
    Public Sub TransceiverIsReadBackWithItsNewIds()
        Dim conn As String = NewClientList()
        Dim saved As TransceiverInfo = NewTransceiver(conn)
        Assert.True(saved.TransceiverID > 0)

        Dim reopened As New TransceiverInfoCollection(conn)
        reopened.GetAllTransceivers()
        Dim t As TransceiverInfo = reopened(0)
        Assert.Equal(saved.TransceiverID, t.TransceiverID)
        Assert.Equal("Base Camp", t.ClientName)
        t.GetChannelLabelEntries()
        t.GetChannelEntries()
        t.GetIdBookEntries()
        Assert.Equal(2, t.ChannelLabels.Count)
        Assert.Equal(saved.ChannelLabels(0).ID, t.ChannelLabels.GetChannelLabel(saved.ChannelLabels(0).ID).ID)
        Assert.Equal(1, t.Channels.Count)
        Assert.Equal(saved.Channels(0).ID, t.Channels(0).ID)
        Assert.Equal(8291000L, t.Channels(0).RXFrequency)
        Assert.Equal("Alpha", t.ChannelLabels.GetChannelLabel(t.Channels(0).ChannelLabelNumber).ChannelLabel)
        Assert.Equal(saved.IdBookEntries(0).ID, t.IdBookEntries(0).ID)
        Assert.Equal("1234", t.IdBookEntries(0).SelcallID)
    End Sub

    <Fact>
    Public Sub DeletingTransceiverRemovesItsRows()
        Dim conn As String = NewClientList()
        Dim t As TransceiverInfo = NewTransceiver(conn)
        Dim id As Integer = t.TransceiverID
        t.Delete()
        t.Parent.Update()

        Assert.Equal(0, New DAL.DTransceivers(conn).GetTransceiver(id).Tables(0).Rows.Count)
        Assert.Equal(0, New DAL.DChannelLabel(conn).SelectChannelLabelEntries(id).Tables(0).Rows.Count)
        Assert.Equal(0, CType(New DAL.DChannel(conn).SelectChannelEntries(id), DataSet).Tables(0).Rows.Count)
        Assert.Equal(0, New DAL.DIdBookEntry(conn).SelectIdBookEntries(id).Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub ParametersDeleteRemovesOnlyItsRow()
        Dim conn As String = NewClientList()
        Dim t As TransceiverInfo = NewTransceiver(conn)
        Dim kept As Integer = t.ChannelLabels(1).ID
        t.ChannelLabels(0).Delete()
        t.ChannelLabels.Update()

        Dim rows As DataRowCollection = New DAL.DChannelLabel(conn).SelectChannelLabelEntries(t.TransceiverID).Tables(0).Rows
        Assert.Equal(1, rows.Count)
        Assert.Equal(kept, CInt(rows(0)("ID")))
    End Sub

    <Fact>
    Public Sub MissingOrNonDatabaseFileFailsWithOleDbException()
        Dim missing As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".mdb")
        Dim notDatabase As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(notDatabase, "this is not a database file, just some plain text to fill a page")
        For Each path As String In New String() {missing, notDatabase}
            ' As OpenDatabaseWorker opens a list, which hands the exception to its Failed.
            Dim conn As String = DatabaseConfig.Database.ConstructConnectionString(path)
            Dim ex As Exception = Record.Exception(Sub() Call New TransceiverInfoCollection(conn).GetAllTransceivers())
            Assert.NotNull(ex)
            Assert.Equal("System.Data.OleDb.OleDbException", ex.GetType().FullName)
        Next
        Assert.False(IO.File.Exists(missing))
    End Sub

End Class
