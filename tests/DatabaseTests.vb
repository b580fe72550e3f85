Imports Xunit
Imports BLL.Transceiver

' The client-list database (DAL, BLL, DatabaseCreation) on the Jet stand-in, driven
' the way the program's workers drive it.
Public Class DatabaseTests

    ' A new list made as CreateDatabaseWorker makes it, holding one transceiver with two labels,
    ' channel 7 on the first and an ID book entry, saved through the BLL collections.
    Private Shared Function NewTransceiver() As TransceiverInfo
        Dim t As TransceiverInfo = NewList(IO.Path.Combine(NewDir(), "client.mdb"), "Base Camp")(0)
        AddRows(t, "Alpha", "Bravo")
        AddChannels(t, 7)
        t.GetIdBookEntries()
        With t.IdBookEntries.Create() : .TransceiverID = t.TransceiverID : .Label = "Depot" : .SelcallID = "1234" : .SelfID = -1 : End With
        t.IdBookEntries.Update()
        Return t
    End Function

    <Fact>
    Public Sub NewListOpensWithItsVersionAndTransceiverWithItsNewIds()
        Dim saved As TransceiverInfo = NewTransceiver()
        Assert.True(saved.TransceiverID > 0)
        Dim reopened As New TransceiverInfoCollection(saved.Parent.ConnectionString)
        Assert.Equal(5.0, reopened.Version)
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
        Assert.Equal(8297000L, t.Channels(0).RXFrequency)
        Assert.Equal("Alpha", t.ChannelLabels.GetChannelLabel(t.Channels(0).ChannelLabelNumber).ChannelLabel)
        Assert.Equal(saved.IdBookEntries(0).ID, t.IdBookEntries(0).ID)
        Assert.Equal("1234", t.IdBookEntries(0).SelcallID)
    End Sub

    ' A label's delete (PARAMETERS [ID] ...) removes only its row; the transceiver's delete then
    ' removes its rows through the cascades.
    <Fact>
    Public Sub DeletesRemoveOnlyTheirRowsAndTheTransceiversThroughCascades()
        Dim t As TransceiverInfo = NewTransceiver()
        Dim conn As String = t.Parent.ConnectionString, id As Integer = t.TransceiverID
        Dim kept As Integer = t.ChannelLabels(0).ID
        t.ChannelLabels(1).Delete()
        t.ChannelLabels.Update()
        Dim rows As DataRowCollection = New DAL.DChannelLabel(conn).SelectChannelLabelEntries(id).Tables(0).Rows
        Assert.Equal(1, rows.Count)
        Assert.Equal(kept, CInt(rows(0)("ID")))

        t.Delete()
        t.Parent.Update()
        Assert.Equal(0, New DAL.DTransceivers(conn).GetTransceiver(id).Tables(0).Rows.Count)
        Assert.Equal(0, New DAL.DChannelLabel(conn).SelectChannelLabelEntries(id).Tables(0).Rows.Count)
        Assert.Equal(0, CType(New DAL.DChannel(conn).SelectChannelEntries(id), DataSet).Tables(0).Rows.Count)
        Assert.Equal(0, New DAL.DIdBookEntry(conn).SelectIdBookEntries(id).Tables(0).Rows.Count)
    End Sub

    ' A saved entry deleted and then undone is in its list once, so a CancelEdit before any
    ' EndEdit takes it out a single time.
    <Fact>
    Public Sub EntryDeletedAndUndoneLeavesItsListOnCancelEdit()
        Dim t As TransceiverInfo = NewTransceiver()
        t.GetPhoneBookEntries()
        Dim phone As BLL.PhoneBookEntry.PhoneBookEntryInfo = t.PhoneBookEntries.Create()
        phone.TransceiverID = t.TransceiverID : phone.Label = "Depot" : phone.PhoneNumber = "5551234"
        t.PhoneBookEntries.Update()
        phone.Delete() : phone.Undo() : phone.CancelEdit()
        Assert.Equal(0, t.PhoneBookEntries.Count)
        t.GetExclusionZoneEnries()
        Dim zone As BLL.ExclusionZoneEntry.ExclusionZoneEntryInfo = t.ExclusionZoneEntries.Create()
        zone.TransceiverID = t.TransceiverID : zone.Low = 5000000 : zone.High = 5100000
        t.ExclusionZoneEntries.Update()
        zone.Delete() : zone.Undo() : zone.CancelEdit()
        Assert.Equal(0, t.ExclusionZoneEntries.Count)
    End Sub

    <Fact>
    Public Sub MissingOrNonDatabaseFileFailsWithOleDbException()
        Dim missing As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".mdb")
        Dim notDatabase As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(notDatabase, "this is not a database file, just some plain text to fill a page")
        For Each path As String In New String() {missing, notDatabase}
            ' As OpenDatabaseWorker opens a list, which hands the exception to its Failed.
            Dim ex As Exception = Record.Exception(Sub() Call New TransceiverInfoCollection(Conn(path)).GetAllTransceivers())
            Assert.NotNull(ex)
            Assert.Equal("System.Data.OleDb.OleDbException", ex.GetType().FullName)
        Next
        Assert.False(IO.File.Exists(missing))
    End Sub

End Class
