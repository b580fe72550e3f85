Imports Xunit
Imports System.Windows.Forms
Imports AL = ALE.Library

' 003's ALE window (Pack › Edit ALE) opened on a pack, under Xvfb.
Public Class AleGuiTests

    ' Opening ALEConfig runs OpenALEPackWorker through the Background controller and fills the
    ' tabs from the pack; the settings combos show the stored members at their list positions.
    <Fact>
    Public Sub ALEConfigLoadsThePackIntoItsTabs()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "alegui-" & Guid.NewGuid().ToString("N") & ".mdb")
        Dim schema As New DatabaseCreation.ClientDatabaseSchema
        schema.CreateNewDatabase(path)
        Dim conn As String = DatabaseConfig.Database.ConstructConnectionString(path)
        Dim transceivers As New BLL.Transceiver.TransceiverInfoCollection(conn)
        transceivers.GetAllTransceivers()
        Dim t As BLL.Transceiver.TransceiverInfo = transceivers.Create()
        t.ClientName = "Base Camp"
        t.DateCreated = DateTime.Now
        t.DateModified = DateTime.Now
        transceivers.Update()
        t.GetChannelEntries()
        Dim channel As BLL.Channel.ChannelInfo = t.Channels.Create()
        channel.TransceiverID = t.TransceiverID
        channel.ChannelNumber = 7
        channel.RXFrequency = 8291000
        channel.TXFrequency = 8291000
        t.Channels.Update()
        ' The pack's ALE rows, made as ReceiveTransceiverPackWorker makes them.
        Dim creator As New AL.ALE(conn)
        creator.CreateNewALEEntry(t.TransceiverID)
        creator.AdditionalDefaults()
        Dim settings As AL.SystemSettings = AL.SystemSettings.GetSystemSettings(t.TransceiverID, conn)

        ' Should the worker never report back, this closes the progress dialog so the test fails
        ' instead of waiting.
        Dim watchdog As New Timer With {.Interval = 60000}
        AddHandler watchdog.Tick, Sub() If Application.OpenForms.Count > 0 Then Application.OpenForms(Application.OpenForms.Count - 1).Close()
        watchdog.Start()
        Using form As New ALEGui.ALEConfig(t.TransceiverID, conn)
            form.Show()
            watchdog.Stop()
            Assert.False(form.IsDisposed)
            Dim grid As DataGrid = CType(form.Controls.Find("dgAddress", True)(0), DataGrid)
            Assert.Equal(AL.AddressList.GetAddressList(t.TransceiverID, conn).Count, CType(grid.DataSource, ICollection).Count)
            Assert.Equal(1, CType(form.Controls.Find("lstPresetMap", True)(0), ListBox).Items.Count)
            Assert.Equal("DEFAULT", CType(form.Controls.Find("cboScanTable", True)(0), ComboBox).Text)
            Assert.Equal(CInt(settings.LQADecayRate), CType(form.Controls.Find("cboLQADecayRate", True)(0), ComboBox).SelectedIndex)
            Assert.Equal(CInt(settings.SINADVsBER) - 1, CType(form.Controls.Find("cboSinadVsBER", True)(0), ComboBox).SelectedIndex)
            Assert.Equal(CInt(settings.GlobalAutoResponse) - 1, CType(form.Controls.Find("cboGlobalAutoResponse", True)(0), ComboBox).SelectedIndex)
            form.Close()
        End Using
    End Sub

End Class
