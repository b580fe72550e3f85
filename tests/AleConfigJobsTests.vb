Imports Xunit
Imports System.Reflection
Imports System.Windows.Forms
Imports AL = ALE.Library

' The jobs of 003's ALE window (Pack › Edit ALE) under Xvfb: each dialog answered as a user
' answers it, each result read back from the client list.
Public Class AleConfigJobsTests
    Implements IDisposable

    Private ReadOnly m_LastList As String = Series2000.ApplicationSettings.GetInstance.TransceiverDatabasePath
    Private m_Path, m_Conn As String
    Private m_ID, m_Changes As Integer
    Private m_Messages As New List(Of String)
    Private m_Errors As New List(Of Exception)
    Private m_Answer As New Timer With {.Interval = 100}

    ' A list with one pack holding channels 7 and 12 and the ALE rows ReceiveTransceiverPackWorker
    ' makes for it; every message box is answered OK and its text kept.
    Public Sub New()
        m_Path = IO.Path.Combine(NewDir(), "alejobs.mdb")
        Dim t As BLL.Transceiver.TransceiverInfo = NewList(m_Path, "Base Camp")(0)
        t.DateModified = DateTime.Now.AddDays(-1)
        t.Parent.Update()
        AddChannels(t, 7, 12)
        AddAle(t)
        m_Conn = t.Parent.ConnectionString
        m_ID = t.TransceiverID
        AddHandler m_Answer.Tick, Sub()
            Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible)
            If box Is Nothing Then Return
            m_Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.GetType().GetMethod("OkClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {box, EventArgs.Empty})
        End Sub
        m_Answer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Answer.Dispose()
        Series2000.ApplicationSettings.GetInstance.TransceiverDatabasePath = m_LastList
    End Sub

    ' Shows the ALE window as Pack › Edit ALE does (modal) and runs the steps on it; a failed step,
    ' an exception in the message loop or a dialog that does not close fails the test.
    Private Sub Run(ByVal steps As Action(Of Form))
        Dim form As New ALEGui.ALEConfig(m_ID, m_Conn)
        AddHandler form.ALEConfigChanged, Sub(id) m_Changes += 1
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(sender, e) m_Errors.Add(e.Exception)
        AddHandler Application.ThreadException, onError
        WhenShown("ALEConfig", Sub(f)
            Try
                steps(f)
            Finally
                f.Close()
            End Try
        End Sub)
        form.ShowDialog()
        form.Dispose()
        RemoveHandler Application.ThreadException, onError
        Assert.Empty(m_Errors)
    End Sub

    ' Once a form of that type shows on top (so its Load, which may show a progress dialog of its
    ' own, is done), action runs on it and OK is pressed if it is still open; one left open 5 s
    ' after is shut.
    Private Sub WhenShown(ByVal typeName As String, ByVal action As Action(Of Form))
        Dim poll As New Timer With {.Interval = 100}
        Dim shown As Form = Nothing
        Dim ticks As Integer
        Dim busy As Boolean
        AddHandler poll.Tick, Sub()
            If busy Then Return
            If shown Is Nothing Then
                shown = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                If shown Is Nothing OrElse shown.GetType().Name <> typeName Then shown = Nothing : Return
                busy = True
                Try
                    action(shown)
                    If shown.Visible Then Press(shown, "btnOK")
                Catch ex As Exception
                    m_Errors.Add(ex)
                End Try
                busy = False
            ElseIf shown.IsDisposed OrElse Not shown.Visible Then
                poll.Stop()
            Else
                ticks += 1
                If ticks <> 50 Then Return
                m_Errors.Add(New TimeoutException(typeName & " stays open"))
                shown.Dispose()
            End If
        End Sub
        poll.Start()
    End Sub

    Private Shared Sub Tab(ByVal form As Form, ByVal name As String)
        Find(Of TabControl)(form, "TabControl1").SelectedTab = Find(Of TabPage)(form, name)
        form.Refresh()
    End Sub

    ' Types into a bound box and moves on, so its binding writes the text back.
    Private Shared Sub TypeIn(ByVal f As Form, ByVal name As String, ByVal text As String)
        f.ActiveControl = Find(Of TextBox)(f, name)
        f.ActiveControl.Text = text
        f.ActiveControl = Find(Of Button)(f, "btnOK")
    End Sub

    Private Shared Sub Choose(ByVal f As Control, ByVal name As String, ByVal index As Integer)
        Find(Of ListControl)(f, name).SelectedIndex = index
    End Sub

    Private Function Addresses() As List(Of AL.AddressList.AddressInfo)
        Return AL.AddressList.GetAddressList(m_ID, m_Conn).Cast(Of AL.AddressList.AddressInfo)().ToList()
    End Function

    Private Function Address(ByVal alias_ As String) As AL.AddressList.AddressInfo
        Return Addresses().Single(Function(a) a.AddressAlias = alias_)
    End Function

    ' Opening the window runs OpenALEPackWorker through the Background controller and fills the
    ' tabs from the pack; the settings combos show the stored members at their list positions.
    <Fact>
    Public Sub LoadFillsTheTabsFromThePack()
        Dim settings As AL.SystemSettings = AL.SystemSettings.GetSystemSettings(m_ID, m_Conn)
        Run(Sub(form As Form)
            Assert.Equal(Addresses().Count, CType(Find(Of DataGrid)(form, "dgAddress").DataSource, ICollection).Count)
            Assert.Equal(1, Find(Of ListBox)(form, "lstPresetMap").Items.Count)
            Assert.Equal("DEFAULT", Find(Of ComboBox)(form, "cboScanTable").Text)
            Assert.Equal(CInt(settings.LQADecayRate), Find(Of ComboBox)(form, "cboLQADecayRate").SelectedIndex)
            Assert.Equal(CInt(settings.SINADVsBER) - 1, Find(Of ComboBox)(form, "cboSinadVsBER").SelectedIndex)
            Assert.Equal(CInt(settings.GlobalAutoResponse) - 1, Find(Of ComboBox)(form, "cboGlobalAutoResponse").SelectedIndex)
        End Sub)
    End Sub

    Private Shared Sub FillAddress(ByVal f As Form, ByVal alias_ As String, ByVal text As String)
        Find(Of TextBox)(f, "txtAddressTableAlias").Text = alias_
        Find(Of TextBox)(f, "txtAddressTableAddress").Text = text
        Choose(f, "cboAddressTablePresetMap", 0)
        Press(f, "btnOK")
    End Sub

    ' FormAddress refuses a blank alias, a character outside the set and an alias in use; two
    ' addresses are edited at once; a tune time typed with one key is saved; one is deleted.
    <Fact>
    Public Sub AddressesAreAddedMultiEditedAndDeleted()
        Run(Sub(form As Form)
            Tab(form, "TabAddress")
            WhenShown("FormAddress", Sub(f)
                FillAddress(f, "", "A#")
                FillAddress(f, "FIELDBASE", "GHI")
                FillAddress(f, "ALPHA", "GHI")
            End Sub)
            Press(form, "btnAddAddress")
            Assert.Equal(2, m_Messages.Count)
            Assert.Equal({"Alias cannot be blank", "Invalid Address characters"}, m_Messages(0).Split({" - ", ". ", vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Take(2))
            Assert.Contains("Alias is not unique", m_Messages(1))
            Assert.Equal("GHI", Address("ALPHA").Address)

            WhenShown("FormAddress", Sub(f) Find(Of NumericUpDown)(f, "numWaitForReplyTime").Value = 7000)
            Pick(form, "dgAddress", "ALPHA", "FIELDBASE")
            Press(form, "btnEditAddress")
            Assert.Equal({7000, 7000, 0}, Addresses().Select(Function(a) CInt(a.WaitForReplyTime)).OrderBy(Function(t) -t).ToArray())

            WhenShown("FormAddress", Sub(f) TypeKeys(f, Find(Of NumericUpDown)(f, "numTuneTime"), "ctrl+a 7"))
            Pick(form, "dgAddress", "FIELDBASE")
            Press(form, "btnEditAddress")
            Assert.Equal(7, CInt(Address("FIELDBASE").TuneTime))

            Pick(form, "dgAddress", "ALPHA")
            Press(form, "btnDeleteAddress")
            Assert.Equal(2, Addresses().Count)
            Assert.Equal(5, m_Changes)
        End Sub)
    End Sub

    ' The self address is kept while a channel preset and the sounding settings use it; Reassign
    ' (on the page) swaps it with the address picked in frmSelectAddress and moves both uses.
    <Fact>
    Public Sub SelfAddressInUseIsKeptAndReassigned()
        Run(Sub(form As Form)
            Tab(form, "TabAddress")
            Dim reassign As Button = Find(Of Button)(form, "btnReassignSelfAddress")
            Assert.True(reassign.Parent.ClientRectangle.Contains(reassign.Bounds))
            Pick(form, "dgAddress", "BASESTATION")
            Press(form, "btnDeleteAddress")
            Assert.Equal({"Address BASESTATION in use by Channel Preset(s)", "Address BASESTATION in use as a Sounding Address"}, m_Messages.Single().Split({" - ", vbCrLf}, StringSplitOptions.RemoveEmptyEntries))

            WhenShown("frmSelectAddress", Sub(f) Choose(f, "lstAddress", 0))
            Press(form, "btnReassignSelfAddress")
            Assert.Equal(AL.AddressTypeEnum.Other, Address("BASESTATION").AddressType)
            Dim other As AL.AddressList.AddressInfo = Address("FIELDBASE")
            Assert.Equal(AL.AddressTypeEnum.Self, other.AddressType)
            Assert.Equal(other.ID, AL.SoundingSettings.GetSoundingSettings(m_ID, m_Conn).SoundingAddressID)
            Assert.All(AL.ChannelPreset.GetChannelPresets(m_ID, m_Conn), Sub(p) Assert.Equal(other.ID, p.SoundingAddressID))
        End Sub)
    End Sub

    Private Shared Sub FillNetwork(ByVal f As Form, ByVal alias_ As String, ByVal ParamArray members() As String)
        Find(Of TextBox)(f, "txtAlias").Text = alias_
        Find(Of TextBox)(f, "txtAddress").Text = alias_ & "X"
        Choose(f, "cboPresetMap", 0)
        Choose(f, "cboMembers", members.Length - 1)
        For i As Integer = 0 To members.Length - 1
            Dim slot As ComboBox = Find(Of ComboBox)(f, "NetworkSlotAlias" & (i + 1))
            slot.SelectedItem = slot.Items.Cast(Of AL.AddressList.AddressInfo)().Single(Function(a) a.AddressAlias = members(i))
        Next
        Press(f, "btnOK")
    End Sub

    Private Function Network(ByVal alias_ As String) As AL.Network
        Return AL.Network.GetNetwork(AL.NetworkList.GetNetworkList(m_ID, m_Conn).Cast(Of AL.NetworkList.NetworkInfo)().Single(Function(n) n.Alias = alias_).ID, m_Conn)
    End Function

    ' FormNetwork wants one self address and no address twice; networks whose slots differ are
    ' edited together, each keeping its members; a second self address and a delete of an address
    ' in use are refused; a network is deleted.
    <Fact>
    Public Sub NetworksAreAddedEditedTogetherAndDeleted()
        Run(Sub(form As Form)
            Tab(form, "TabNetwork")
            WhenShown("FormNetwork", Sub(f)
                FillNetwork(f, "NETA", "FIELDBASE", "FIELDBASE")
                FillNetwork(f, "NETA", "BASESTATION", "FIELDBASE")
            End Sub)
            Press(form, "btnAddNetwork")
            WhenShown("FormNetwork", Sub(f) FillNetwork(f, "NETB", "FIELDBASE", "BASESTATION"))
            Press(form, "btnAddNetwork")
            Assert.Equal({"Duplicate Address FIELDBASE found in Network slots 1 and 2", "Must have a self address in the Network"}, m_Messages.Single().Split({" - ", vbCrLf}, StringSplitOptions.RemoveEmptyEntries))

            WhenShown("FormNetwork", Sub(f) TypeKeys(f, Find(Of NumericUpDown)(f, "numPadding"), "ctrl+a 3"))
            Pick(form, "dgNetwork", "NETA", "NETB")
            Press(form, "btnEditNetwork")
            Assert.All({Network("NETA"), Network("NETB")}, Sub(n) Assert.Equal({3, 2}, {n.NetworkSlotPad, n.Assignments.Count}))
            Assert.Equal(Address("BASESTATION").ID, Network("NETA").AssignmentsHash(1).AddressID)

            WhenShown("FormAddress", Sub(f)
                Choose(f, "cboAddressType", 0)
                Press(f, "btnOK")
                Press(f, "btnCancel")
            End Sub)
            Tab(form, "TabAddress")
            Pick(form, "dgAddress", "FIELDBASE")
            Press(form, "btnEditAddress")
            Assert.Contains("should remain Other - Network NETA already has a Self Address (BASESTATION)", m_Messages(1))
            Pick(form, "dgAddress", "FIELDBASE")
            Press(form, "btnDeleteAddress")
            Assert.Contains("Address FIELDBASE in use within Network NETB", m_Messages(2))

            Tab(form, "TabNetwork")
            Pick(form, "dgNetwork", "NETB")
            Press(form, "btnDeleteNetwork")
            Assert.Equal(1, AL.NetworkList.GetNetworkList(m_ID, m_Conn).Count)
        End Sub)
    End Sub

    ' Keys typed into a dialog's box as a user types them: the box takes the focus, the keys go
    ' through the X server (xdotool) and the dialog's messages are handled.
    Private Shared Sub TypeKeys(ByVal f As Form, ByVal box As Control, ByVal keys As String)
        f.ActiveControl = box
        Xdotool("key --window " & f.Handle.ToInt64() & " " & keys)
    End Sub

    ' Clicks a number box's up arrow through the X server; the focus is left where it is.
    Private Shared Sub ClickUp(ByVal box As Control, ByVal times As Integer)
        Dim arrow As Drawing.Point = box.PointToScreen(New Drawing.Point(box.Width - 6, box.Height \ 4))
        Xdotool("mousemove " & arrow.X & " " & arrow.Y & " click --repeat " & times & " --delay 150 1")
    End Sub

    ' Runs one xdotool command, then handles the dialog's messages for 300 ms.
    Private Shared Sub Xdotool(ByVal command As String)
        Process.Start("xdotool", command).WaitForExit()
        Dim until As Date = Date.Now.AddMilliseconds(300)
        While Date.Now < until
            Application.DoEvents()
        End While
    End Sub

    ' A padding typed into the Network dialog is saved, on Add and on Edit (moved on with Tab).
    <Fact>
    Public Sub NetworkPaddingTypedIsSaved()
        Run(Sub(form As Form)
            Tab(form, "TabNetwork")
            WhenShown("FormNetwork", Sub(f)
                TypeKeys(f, Find(Of NumericUpDown)(f, "numPadding"), "End 3")
                FillNetwork(f, "NETA", "BASESTATION", "FIELDBASE")
            End Sub)
            Press(form, "btnAddNetwork")
            Assert.Equal(3, Network("NETA").NetworkSlotPad)
            WhenShown("FormNetwork", Sub(f) TypeKeys(f, Find(Of NumericUpDown)(f, "numPadding"), "ctrl+a 4 Tab"))
            Pick(form, "dgNetwork", "NETA")
            Press(form, "btnEditNetwork")
            Assert.Equal(4, Network("NETA").NetworkSlotPad)
        End Sub)
    End Sub

    ' Presets edited together close on OK although their channels differ (the channel combo stays
    ' empty); each keeps its channel.
    <Fact>
    Public Sub ChannelPresetsAreAddedEditedTogetherAndDeleted()
        Run(Sub(form As Form)
            Tab(form, "TabChannelPresets")
            WhenShown("FormChannelPreset", Sub(f)
                Choose(f, "cboChannelPresetNumber", 1)
                Choose(f, "cboSoundingAddress", 0)
            End Sub)
            Press(form, "btnAddChannelPreset")
            WhenShown("FormChannelPreset", Sub(f) Choose(f, "cboAutomaticResponse", 1))
            Pick(form, "dgChannelPresets", "7", "12")
            Press(form, "btnEditChannelPreset")
            Dim presets As AL.ChannelPreset() = AL.ChannelPreset.GetChannelPresets(m_ID, m_Conn)
            Assert.Equal(2, presets.Select(Function(p) p.ChannelID).Distinct().Count())
            Assert.All(presets, Sub(p) Assert.Equal(AL.ChannelPreset.AutomaticResponseEnum.BlockAutomaticTransmissions, p.AutomaticResponse))

            Pick(form, "dgChannelPresets", "12")
            Press(form, "btnDeleteChannelPreset")
            Assert.Equal(1, AL.ChannelPresetList.GetChannelPresetList(m_ID, m_Conn).Count)
        End Sub)
    End Sub

    ' A map is kept while it is the scan table or an address uses it; a new one gets a channel
    ' preset in FormChannelPresetAssign, loses it, and is deleted.
    <Fact>
    Public Sub PresetMapsAreAddedAssignedAndDeleted()
        Run(Sub(form As Form)
            Tab(form, "TabPresetMap")
            Dim maps As ListBox = Find(Of ListBox)(form, "lstPresetMap")
            maps.SelectedIndex = 0
            Press(form, "btnDeletePresetMap")
            Assert.Equal({"Preset Map DEFAULT in use as Scan Table", "Preset Map DEFAULT in use by Address BASESTATION", "Preset Map DEFAULT in use by Address FIELDBASE"}, m_Messages.ToArray())

            WhenShown("FormPresetMap", Sub(f) TypeIn(f, "txtAlias", "MAPB"))
            Press(form, "btnAddPresetMap")
            Dim map As AL.PresetMapList.PresetMapInfo = CType(maps.SelectedItem, AL.PresetMapList.PresetMapInfo)
            Assert.Equal("MAPB", map.Alias)
            WhenShown("FormChannelPresetAssign", Sub(f) Choose(f, "lstUnassignedChannels", 0))
            Press(form, "btnAssignChannelPreset")
            Assert.Equal(1, AL.PresetMap.GetPresetMap(map.ID, m_Conn).Assignments.Count)
            Choose(form, "lstChannelPresets", 0)
            Press(form, "btnRemoveChannelPresetAssignment")
            Assert.Equal(0, AL.PresetMap.GetPresetMap(map.ID, m_Conn).Assignments.Count)

            Press(form, "btnDeletePresetMap")
            Assert.Equal(1, AL.PresetMapList.GetPresetMapList(m_ID, m_Conn).Count)
            Assert.Equal(4, m_Changes)
        End Sub)
    End Sub

    ' The grid knows of the message added before FormPresetMessage opens (its Paint reads each
    ' row's selection); the message is saved, edited and deleted.
    <Fact>
    Public Sub PresetMessagesAreAddedEditedAndDeleted()
        Run(Sub(form As Form)
            Tab(form, "TabPresetMessages")
            Dim grid As DataGrid = Find(Of DataGrid)(form, "dgPresetMessages")
            Dim rowKnown As Boolean
            WhenShown("FormPresetMessage", Sub(f)
                Try
                    grid.IsSelected(CType(grid.DataSource, IList).Count - 1)
                    rowKnown = True
                Catch ex As IndexOutOfRangeException
                End Try
                Find(Of TextBox)(f, "txtMessage").Text = "HELLO"
                Press(f, "btnOK")
            End Sub)
            Press(form, "btnAddPresetMessage")
            Assert.True(rowKnown)
            WhenShown("FormPresetMessage", Sub(f) TypeIn(f, "txtMessage", "HELLO THERE"))
            Pick(form, "dgPresetMessages", "HELLO")
            Press(form, "btnEditPresetMessage")
            Assert.Equal("HELLO THERE", AL.PresetMessages.GetPresetMessages(m_ID, m_Conn)(0).Message)
            Pick(form, "dgPresetMessages", "HELLO THERE")
            Press(form, "btnDeletePresetMessage")
            Assert.Equal(0, AL.PresetMessages.GetPresetMessages(m_ID, m_Conn).Count)
        End Sub)
    End Sub

    ' System settings are saved as their tab is left (numbers typed with one key, in a new box and
    ' in one left before, and raised with the arrows while the focus is in another box or
    ' elsewhere), sounding settings on OK (the Tx Sound Length raised with its arrows), which also
    ' writes the grids' column widths to ALEConfig.ini. Before a tab or OK is pressed, the focus
    ' moves as a click moves it.
    <Fact>
    Public Sub SettingsAreSavedOnLeavingTheTabAndOnOK()
        Run(Sub(form As Form)
            Tab(form, "TabSystemSettings")
            form.ActiveControl = Find(Of ComboBox)(form, "cboScanRate")
            Choose(form, "cboScanRate", 1)
            Dim limit As NumericUpDown = Find(Of NumericUpDown)(form, "numCallRetryLimit")
            TypeKeys(form, limit, "ctrl+a 5")
            TypeKeys(form, Find(Of NumericUpDown)(form, "numRetriesPerScanField"), "ctrl+a 3")
            TypeKeys(form, limit, "ctrl+a 7")
            ClickUp(Find(Of NumericUpDown)(form, "numRetriesPerScanField"), 1)
            form.ActiveControl = Find(Of ComboBox)(form, "cboScanRate")
            ClickUp(limit, 2)
            form.ActiveControl = Find(Of TabControl)(form, "TabControl1")
            Tab(form, "TabAddress")
            form.ActiveControl = Find(Of DataGrid)(form, "dgAddress")
            Dim settings As AL.SystemSettings = AL.SystemSettings.GetSystemSettings(m_ID, m_Conn)
            Assert.Equal(AL.SystemSettings.AleScanRateEnum._5_ScansPerSecond, settings.ScanRate)
            Assert.Equal({4, 9}, {CInt(settings.RetriesPerScanField), CInt(settings.CallRetryLimit)})

            Choose(form, "cboSoundingControl", 0)
            Tab(form, "TabSoundingSettings")
            Find(Of RadioButton)(form, "radTxSoundLengthSelectLength").Checked = True
            ClickUp(Find(Of NumericUpDown)(form, "numTxSoundLength"), 3)
            form.ActiveControl = Find(Of Button)(form, "btnOK")
            Press(form, "btnOK")
            Assert.Equal(AL.SoundingSettings.SoundingControlEnum.Disable, AL.SoundingSettings.GetSoundingSettings(m_ID, m_Conn).SoundingControl)
            Assert.Equal(8, CInt(AL.SoundingSettings.GetSoundingSettings(m_ID, m_Conn).TxSoundLength))
            Assert.Contains("[dgAddress]", IO.File.ReadAllText(IO.Path.Combine(Application.StartupPath, "ALEConfig.ini")))
            Assert.True(m_Changes > 0)
        End Sub)
    End Sub

    ' Pack › Edit ALE on the selected pack: a change made in the ALE window stamps the pack's Date
    ' Modified in the main window's list.
    <Fact>
    Public Sub EditAleFromThePackMenuStampsDateModified()
        Dim main As Series2000.Gui.FormsNative.NativeMainWin = ShowMainWin(m_Path)
        Pick(main, "DataGridTransceiver", "Base Camp")
        WhenShown("ALEConfig", Sub(f)
            Tab(f, "TabAddress")
            Pick(f, "dgAddress", "FIELDBASE")
            Press(f, "btnDeleteAddress")
            Press(f, "btnOK")
        End Sub)
        Item(main, "MenuItemALEConfig").PerformClick()
        main.Close()
        Dim packs As New BLL.Transceiver.TransceiverInfoCollection(m_Conn)
        packs.GetAllTransceivers()
        Assert.True(CType(packs(0), BLL.Transceiver.TransceiverInfo).DateModified > DateTime.Now.AddMinutes(-5))
        Assert.Equal(1, Addresses().Count)
        Assert.Empty(m_Errors)
    End Sub

End Class
