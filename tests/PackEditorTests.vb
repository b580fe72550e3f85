Imports Xunit
Imports System.Windows.Forms
Imports Series2000.Gui.FormsNative
Imports BLL.Transceiver
Imports System.Reflection
Imports SharedConstants.Constants

' 009's pack editor (Pack › Edit Transceiver, Ctrl+Shift+E): TransceiverConfiguration and its dialogs, opened on
' a pack loaded by OpenTransceiverPackWorker, under Xvfb. Each job is read back from the file.
Public Class PackEditorTests

    ' A client list with one pack as Receive makes it: eight scan table labels, two channel
    ' labels, a settings row and a menu lock row.
    Private Shared Function NewPack() As String
        Dim t As TransceiverInfo = NewList(IO.Path.Combine(NewDir(), "pack.brt"), "Base Camp")(0)
        AddRows(t, "Alpha", "Bravo")
        Return t.Parent.ConnectionString
    End Function

    ' Opens the editor on the pack as NativeMainWin's OpenEditTransceiverDialog does.
    Private Shared Function OpenEditor(ByVal conn As String, Optional ByVal tab As String = Nothing) As TransceiverConfiguration
        Dim worker As New Series2000.Gui.WorkerThread.OpenTransceiverPackWorker(Reload(conn))
        Assert.Null(RunHere(worker))
        ' NativeMainWin hands its own grid to DatagridUtil as the style every grid copies.
        If Series2000.DatagridUtil.DefaultDatagrid Is Nothing Then Series2000.DatagridUtil.DefaultDatagrid = New DataGrid
        Dim form As New TransceiverConfiguration(worker.Transceiver, worker.ScanTableListChannelsAvailable, worker.ScanTableListChannelsUnavailable)
        form.Show()
        ' A button on a tab not shown takes no click.
        If tab IsNot Nothing Then Find(Of TabControl)(form, "TabControl1").SelectedTab = Find(Of TabPage)(form, tab)
        Return form
    End Function

    ' Runs the steps in turn from a timer while the dialogs' own loops run; a step returns True once
    ' it has acted on the top form. After 10 s the dialog shown is closed (the asserts then fail).
    ' Gives the timer, for a caller to stop steps that are left once its dialog has closed.
    Private Shared Function Steps(ByVal ParamArray todo() As Func(Of Form, Boolean)) As Timer
        Dim queue As New Queue(Of Func(Of Form, Boolean))(todo)
        Dim poll As New Timer With {.Interval = 100}
        Dim ticks As Integer = 0
        AddHandler poll.Tick,
            Sub()
                ticks += 1
                If queue.Count = 0 Then poll.Stop() : Return
                Dim top As Form = Nothing
                For Each f As Form In Application.OpenForms
                    If f.Visible Then top = f
                Next
                If ticks > 100 AndAlso Not TypeOf top Is TransceiverConfiguration Then top.Close() : Return
                If top IsNot Nothing AndAlso queue.Peek()(top) Then queue.Dequeue()
            End Sub
        poll.Start()
        Return poll
    End Function

    ' A step acting on a dialog of type T (posted, so a box it opens has its own loop).
    Private Shared Function Act(Of T As Form)(ByVal action As Action(Of T)) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If Not TypeOf f Is T Then Return False
                   f.BeginInvoke(action, CType(f, T))
                   Return True
               End Function
    End Function

    ' A step closing the message box with this caption, noting that it came.
    Private Shared Function Answer(ByVal caption As String, ByVal seen As List(Of String)) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If f.Text <> caption Then Return False
                   seen.Add(caption)
                   f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                   Return True
               End Function
    End Function

    Private Shared Sub Click(ByVal form As Control, ByVal name As String)
        Dim button As Button = Find(Of Button)(form, name)
        Assert.True(button.Enabled, name)
        button.PerformClick()
    End Sub

    Private Shared Function Reload(ByVal conn As String) As TransceiverInfo
        Dim transceivers As New TransceiverInfoCollection(conn)
        transceivers.GetAllTransceivers()
        Return transceivers(0)
    End Function

    ' Channels: Add refuses an Rx frequency out of range with its message, then saves the channel
    ' and its scan table 2 entry; Delete takes both away.
    <Fact>
    Public Sub ChannelAddChecksFrequencyAndJoinsScanTable()
        Dim conn As String = NewPack()
        Dim form As TransceiverConfiguration = OpenEditor(conn)
        Dim seen As New List(Of String)
        Steps(Act(Of ChannelConfigurationAdd)(Sub(d)
                Type(d, "txtRxFreq", 400)
                Find(Of CheckBox)(d, "chkScanTable2").Checked = True
                Click(d, "btnOK")
            End Sub),
            Answer("Invalid Rx Frequency", seen),
            Act(Of ChannelConfigurationAdd)(Sub(d)
                Type(d, "txtRxFreq", 8291)
                Click(d, "btnOK")
            End Sub))
        Click(form, "btnAddChannel")
        Assert.Equal({"Invalid Rx Frequency"}, seen)
        Dim t As TransceiverInfo = Reload(conn)
        t.GetChannelEntries()
        t.GetScanTableEntries()
        Assert.Equal(8291000L, t.Channels(0).RXFrequency)
        Assert.NotNull(t.ScanTables.GetScanTable(t.Channels(0), 2))

        Dim grid As DataGrid = Find(Of DataGrid)(form, "DatagridChannel")
        grid.Select(0)
        grid.Refresh()
        Click(form, "btnDeleteChannel")
        form.Close()
        t = Reload(conn)
        t.GetChannelEntries()
        t.GetScanTableEntries()
        Assert.Equal(0, t.Channels.Count)
        Assert.Equal(0, t.ScanTables.Count)
    End Sub

    ' The scan table operations the channel forms report (ChannelConfigurationAdd, the delete in
    ' TransceiverConfiguration) and the lists of channels in and not in a scan table that follow them.
    <Fact>
    Public Sub ScanTableListsFollowChannelAddJoinAndDelete()
        Dim t As TransceiverInfo = Reload(NewPack())
        t.GetChannelEntries()
        t.GetScanTableEntries()
        Dim factory As New Series2000.ScanTableFactory(t.ScanTables)
        Dim inTable As Series2000.ScanTableList = factory.GetChannelsInScanTable(1)
        Dim notInTable As Series2000.ScanTableList = factory.GetChannelsNotInScanTable(1)

        ' A new channel, as ChannelConfigurationAdd saves it: in no table yet.
        AddChannels(t, 3)
        Dim channel As BLL.Channel.ChannelInfo = t.Channels(0)
        t.ScanTables.ScanTableModified(channel, 1, BLL.ScanTable.ScanTableOperation.AddedChannel)
        Assert.Equal(0, inTable.Count)
        Assert.Same(channel, notInTable(0))

        ' It joins table 1.
        With t.ScanTables.Create() : .ChannelID = channel.ID : .TransceiverID = t.TransceiverID : .ScanTableNumber = 1 : End With
        t.ScanTables.Update()
        t.ScanTables.ScanTableModified(channel, 1, BLL.ScanTable.ScanTableOperation.AddedToScanTable)
        Assert.Same(channel, inTable(0))
        Assert.Equal(0, notInTable.Count)

        ' The channel is deleted: its entry goes first, then the channel itself.
        t.ScanTables.GetScanTable(channel, 1).Delete()
        t.ScanTables.Update()
        t.ScanTables.ScanTableModified(channel, 1, BLL.ScanTable.ScanTableOperation.RemovedChannel)
        Assert.Equal(0, inTable.Count)
        Assert.Equal(0, notInTable.Count)
    End Sub

    ' Scan tables: a channel moved into table 3 and the scan rate are kept on OK; moved out, the
    ' entry is gone after the next OK.
    <Fact>
    Public Sub ScanTableAddRemoveAndRateKeptOnOK()
        Dim conn As String = NewPack()
        Dim t As TransceiverInfo = Reload(conn)
        t.GetChannelEntries()
        Dim channel As BLL.Channel.ChannelInfo = t.Channels.Create()
        channel.TransceiverID = t.TransceiverID : channel.ChannelNumber = 7 : channel.RXFrequency = 8291000
        t.Channels.Update()
        For Each list As String In New String() {"lstChannelsAvailable", "lstChannelsUnavailable"}
            Dim form As TransceiverConfiguration = OpenEditor(conn, "TabPageScanTables")
            Find(Of ComboBox)(form, "cboCurrentScanTable").SelectedIndex = 2
            Find(Of ListBox)(form, list).SelectedIndex = 0
            Click(form, If(list = "lstChannelsAvailable", "btnAddToScanTable", "btnRemoveFromScanTable"))
            Find(Of TrackBar)(form, "TrkBrScanRate").Value = 5
            Click(form, "btnOK")
            t = Reload(conn)
            t.GetChannelEntries()
            t.GetScanTableEntries()
            Assert.Equal(list = "lstChannelsAvailable", t.ScanTables.InScanTable(t.Channels(0), 3))
        Next
        t.GetTransceiverSettings()
        Assert.Equal(BLL.TransceiverSettings.ScanRateEnum._2000, t.TransceiverSettings(0).ScanRate)
    End Sub

    ' Contacts: an ID book entry and a phone book entry through their Add dialogs; the phone book
    ' refuses a number that is not numeric.
    <Fact>
    Public Sub ContactsAddedThroughTheirDialogs()
        Dim conn As String = NewPack()
        Dim form As TransceiverConfiguration = OpenEditor(conn, "TabPageContacts")
        Steps(Act(Of IDBookAdd)(Sub(d)
                Type(d, "txtLabel", "Depot")
                Type(d, "txtSelcallID", "5678")
                Click(d, "btnOK")
            End Sub))
        Click(form, "btnAddIDEntry")
        Dim seen As New List(Of String)
        Steps(Act(Of PhoneBookAdd)(Sub(d)
                Type(d, "txtLabel", "Office")
                Type(d, "txtPhoneNumber", "12ab")
                Click(d, "btnOK")
            End Sub),
            Answer("Invalid Phone Number. Must be numeric", seen),
            Act(Of PhoneBookAdd)(Sub(d)
                Type(d, "txtPhoneNumber", "0755512345")
                Click(d, "btnOK")
            End Sub))
        Click(form, "btnAddPhoneBook")
        form.Close()
        Assert.Equal(1, seen.Count)
        Dim t As TransceiverInfo = Reload(conn)
        t.GetIdBookEntries()
        t.GetPhoneBookEntries()
        Assert.Equal("5678", t.IdBookEntries(0).SelcallID)
        Assert.Equal("Depot", t.IdBookEntries(0).Label)
        Assert.Equal("0755512345", t.PhoneBookEntries(0).PhoneNumber)

        ' Two entries with different Selcall IDs are linked together to a self ID of their length.
        Dim base As BLL.SelfId.SelfIdInfo = t.SelfIDs.Create()
        base.TransceiverID = t.TransceiverID : base.Label = "Base" : base.SelcallID = "1234"
        t.SelfIDs.Update()
        With t.IdBookEntries.Create() : .TransceiverID = t.TransceiverID : .Label = "Yard" : .SelcallID = "5679" : .SelfID = -1 : End With
        t.IdBookEntries.Update()
        form = OpenEditor(conn, "TabPageContacts")
        Dim grid As DataGrid = Find(Of DataGrid)(form, "DatagridIDBook")
        grid.Select(0) : grid.Select(1)
        grid.Refresh()
        Dim poll As Timer = Steps(Act(Of IDBookEdit)(Sub(d)
                Find(Of CheckBox)(d, "chkLinkedToSelfID").Checked = True
                Find(Of ComboBox)(d, "cboSelfID").SelectedIndex = 0
                Click(d, "btnOK")
            End Sub),
            Function(f As Form) TypeOf f Is TransceiverConfiguration)
        Click(form, "btnEditIDEntry")
        poll.Stop()
        form.Close()
        t = Reload(conn)
        t.GetIdBookEntries()
        Assert.Equal(base.ID, t.IdBookEntries(0).SelfID)
        Assert.Equal(base.ID, t.IdBookEntries(1).SelfID)
    End Sub

    ' Labels: Add (channel label) and Edit (scan table label) reach their dialogs.
    <Fact>
    Public Sub LabelsAddedAndRenamed()
        Dim conn As String = NewPack()
        Dim form As TransceiverConfiguration = OpenEditor(conn, "TabPageLabels")
        Steps(Act(Of ChannelLabelAdd)(Sub(d)
                Type(d, "txtLabel", "Charlie")
                Click(d, "btnOK")
            End Sub))
        Click(form, "btnAddChannelLabel")
        Find(Of ListBox)(form, "lstScanTableLabel").SelectedIndex = 1
        Steps(Act(Of ScanTableLabelEdit)(Sub(d)
                Type(d, "txtLabel", "MARINE")
                Click(d, "btnOK")
            End Sub))
        Click(form, "btnEditScanTableLabel")
        form.Close()
        Dim t As TransceiverInfo = Reload(conn)
        t.GetChannelLabelEntries()
        t.GetScanTableLabelEntries()
        Assert.Equal("Charlie", t.ChannelLabels(2).ChannelLabel)
        Assert.Equal("MARINE", t.ScanTableLabels.GetScanTableLabel(2).ScanTableLabel)

        ' At VCDLL's GetMaxChannelLabels Edit still renames a label, also to its own text in
        ' capitals.
        For n As Integer = t.ChannelLabels.Count + 1 To Comms.DllDeclarations.GetMaxChannelLabels()
            With t.ChannelLabels.Create() : .TransceiverID = t.TransceiverID : .ChannelLabel = "L" & n : End With
        Next
        t.ChannelLabels.Update()
        form = OpenEditor(conn, "TabPageLabels")
        Dim labels As ListBox = Find(Of ListBox)(form, "lstChannelLabel")
        labels.SelectedIndex = labels.FindStringExact("Charlie")
        Dim poll As Timer = Steps(Act(Of ChannelLabelEdit)(Sub(d)
                Type(d, "txtLabel", "CHARLIE")
                Click(d, "btnOK")
            End Sub),
            Function(f As Form) TypeOf f Is TransceiverConfiguration)
        Click(form, "btnEditChannelLabel")
        poll.Stop()
        form.Close()
        t = Reload(conn)
        t.GetChannelLabelEntries()
        Assert.Equal("CHARLIE", t.ChannelLabels(2).ChannelLabel)
    End Sub

    ' Self IDs: added through the dialog; at VCDLL's GetMaxSelfIDEntries the Add is refused.
    <Fact>
    Public Sub SelfIdAddedUpToVcdllLimit()
        Dim conn As String = NewPack()
        Dim form As TransceiverConfiguration = OpenEditor(conn, "TabPageSelfIDs")
        Steps(Act(Of SelfIDBookAdd)(Sub(d)
                Type(d, "txtSelcallID", "1234")
                Type(d, "txtLabel", "Base")
                Click(d, "btnOK")
            End Sub))
        Click(form, "btnAddSelfID")
        form.Close()
        Dim t As TransceiverInfo = Reload(conn)
        Assert.Equal("1234", t.GetSelfIdEntries()(0).SelcallID)
        For n As Integer = 2 To Comms.DllDeclarations.GetMaxSelfIDEntries()
            Dim id As BLL.SelfId.SelfIdInfo = t.SelfIDs.Create()
            id.TransceiverID = t.TransceiverID : id.SelcallID = CStr(1233 + n)
        Next
        t.SelfIDs.Update()
        form = OpenEditor(conn, "TabPageSelfIDs")
        Dim seen As New List(Of String)
        Steps(Answer("Cannot Add Self Id Entry", seen))
        Click(form, "btnAddSelfID")
        form.Close()
        Assert.Equal(1, seen.Count)
    End Sub

    ' Exclusion zones: Add refuses a zone whose low end is above its high end; Edit moves it, but
    ' not onto another zone.
    <Fact>
    Public Sub ExclusionZoneAddedAndEdited()
        Dim conn As String = NewPack()
        Dim form As TransceiverConfiguration = OpenEditor(conn, "TabPageExclusionZones")
        Dim seen As New List(Of String)
        Steps(Act(Of ExclusionZoneAdd)(Sub(d)
                Type(d, "txtLow", 5000)
                Type(d, "txtHigh", 4000)
                Click(d, "btnOK")
            End Sub),
            Answer("Invalid Entry", seen),
            Act(Of ExclusionZoneAdd)(Sub(d)
                Type(d, "txtHigh", 6000)
                Click(d, "btnOK")
            End Sub))
        Click(form, "btnExclusionZoneAdd")
        Find(Of DataGrid)(form, "DataGridExclusionZone").Refresh()
        Steps(Act(Of ExclusionZoneEdit)(Sub(d)
                Type(d, "txtHigh", 7000)
                Click(d, "btnOK")
            End Sub))
        Click(form, "btnExclusionZoneEdit")
        ' A second zone is not moved onto the first.
        Steps(Act(Of ExclusionZoneAdd)(Sub(d)
                Type(d, "txtLow", 8000)
                Type(d, "txtHigh", 9000)
                Click(d, "btnOK")
            End Sub))
        Click(form, "btnExclusionZoneAdd")
        Dim zones As DataGrid = Find(Of DataGrid)(form, "DataGridExclusionZone")
        zones.Refresh()
        zones.CurrentRowIndex = 1
        Dim poll As Timer = Steps(Act(Of ExclusionZoneEdit)(Sub(d)
                Type(d, "txtLow", 5000)
                Type(d, "txtHigh", 7000)
                Click(d, "btnOK")
            End Sub),
            Answer("Invalid Entry", seen),
            Act(Of ExclusionZoneEdit)(Sub(d) Click(d, "btnCancel")))
        Click(form, "btnExclusionZoneEdit")
        poll.Stop()
        form.Close()
        Assert.Equal(2, seen.Count)
        Dim t As TransceiverInfo = Reload(conn)
        t.GetExclusionZoneEnries()
        Assert.Equal(8000000, t.ExclusionZoneEntries(1).Low)
        Assert.Equal(5000000, t.ExclusionZoneEntries(0).Low)
        Assert.Equal(7000000, t.ExclusionZoneEntries(0).High)
    End Sub

    ' Settings and locks: antenna type, mute state and a lock group's Select All are saved on OK,
    ' which closes the editor with the Settings tab shown (a new pack's default table is 0, no
    ' table's number); changes closed without OK (as Cancel closes) leave the stored values.
    <Fact>
    Public Sub SettingsAndLockGroupSavedOnOKOnly()
        Dim conn As String = NewPack()
        For Each ok As Boolean In New Boolean() {True, False}
            Dim form As TransceiverConfiguration = OpenEditor(conn, "TabPageSettings2")
            Find(Of ComboBox)(form, "cboAntennaType").SelectedIndex = If(ok, 6, 0)
            Find(Of RadioButton)(form, If(ok, "radMuteStateSelcallMute", "radMuteStateNone")).Checked = True
            Dim group As GroupBox = Find(Of GroupBox)(form, "GroupBoxProtectedScanTableMenuLocks")
            ' A right-click shows the menu with the group as its source (Mono's ContextMenu keeps
            ' it in src_control); Select All and Clear All are its items.
            GetType(ContextMenu).GetField("src_control", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(group.ContextMenu, group)
            group.ContextMenu.MenuItems(If(ok, 0, 1)).PerformClick()
            Assert.Equal(ok, Find(Of CheckBox)(form, "chkScanTableLockScanTable8").Checked)
            If ok Then Click(form, "btnOK") Else form.Close()
            Assert.True(form.IsDisposed)
            Dim t As TransceiverInfo = Reload(conn)
            t.GetTransceiverSettings()
            t.GetMenuLockSettings()
            Assert.Equal(BLL.TransceiverSettings.AntennaTypeEnum.LinearWithATU, t.TransceiverSettings(0).AntennaType)
            Assert.Equal(BLL.TransceiverSettings.MuteStateEnum.SelcallMuteOn, t.TransceiverSettings(0).MuteState)
            Assert.Equal(BLL.Enumerations.LockEnum.Locked, t.MenuLockSettings(0).ProtectedMenu_ScanTables_Table8LockState)
        Next
    End Sub

    ' Ctrl+Shift+E on a pack in the main window's grid opens the editor on it: the key goes to the
    ' focused grid's key processing, which hands it up to the form.
    <Fact>
    Public Sub CtrlShiftEOnAPackInTheMainWindowOpensTheEditor()
        Dim list As String = IO.Path.Combine(NewDir(), "clients.brt")
        IO.File.Copy(DefaultList, list)
        Dim form As NativeMainWin = ShowMainWin(list)
        Pick(form, "DataGridTransceiver", "Default")
        Dim shown As String = Nothing
        Dim poll As Timer = WhenShown(Function(f) TypeOf f Is TransceiverConfiguration,
            Sub(f)
                shown = f.Text
                Press(f, "btnCancel")
            End Sub)
        Dim keyDown As Message = Message.Create(Grid(form).Handle, &H100, New IntPtr(Keys.E), IntPtr.Zero)
        Dim taken As Boolean = CBool(GetType(Control).GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid(form), New Object() {keyDown, Keys.Control Or Keys.Shift Or Keys.E}))
        poll.Stop()
        form.Close()
        Assert.True(taken)
        Assert.Equal("Transceiver Configuration - Default", shown)
    End Sub

    ' Keys on the tabs: Ctrl+A on Channels opens the channel dialog, Esc presses Cancel.
    <Fact>
    Public Sub KeysReachTheTabButtons()
        Dim form As TransceiverConfiguration = OpenEditor(NewPack())
        Dim tabs As TabControl = Find(Of TabControl)(form, "TabControl1")
        Dim keyDown As MethodInfo = GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim opened As Boolean = False, cancelled As Boolean = False
        Steps(Act(Of ChannelConfigurationAdd)(Sub(d)
                opened = True
                Click(d, "btnCancel")
            End Sub))
        keyDown.Invoke(tabs, {New KeyEventArgs(Keys.Control Or Keys.A)})
        Assert.True(opened)
        AddHandler Find(Of Button)(form, "btnCancel").Click, Sub() cancelled = True
        keyDown.Invoke(tabs, {New KeyEventArgs(Keys.Escape)})
        Assert.True(cancelled)
        form.Close()
    End Sub

    ' The rules the ID book entries rest on: a selcall ID or a label too long (the phone book's
    ' numeric rule: ContactsAddedThroughTheirDialogs).
    <Fact>
    Public Sub EntryRulesRefuseWhatTheTransceiverCannotHold()
        Dim t As TransceiverInfo = Reload(NewPack())
        t.GetIdBookEntries()
        Dim seen As New List(Of String)
        Steps(Answer("Selcall ID Too Long", seen), Answer("Label Too Long", seen))
        Assert.False(Series2000.IDBookEntryRules.CheckValidity(Nothing, "Depot", New String("1"c, ConstIDLIST_DIGITS + 1), t.IdBookEntries))
        Assert.False(Series2000.IDBookEntryRules.CheckValidity(Nothing, New String("x"c, ConstADDRESS_LABELSIZE + 1), "1234", t.IdBookEntries))
        Assert.Equal(2, seen.Count)
        Assert.True(Series2000.IDBookEntryRules.CheckValidity(Nothing, "Depot", "1234", t.IdBookEntries))
    End Sub

End Class
