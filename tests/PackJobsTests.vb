Imports Xunit
Imports System.Reflection
Imports System.Windows.Forms
Imports Series2000
Imports Series2000.Gui.FormsNative
Imports BLL.Transceiver
Imports BLL.PhoneBookEntry

' Edit › Add / Delete / Clone Pack, Pack › Properties and Edit › Copy / Paste on the main window
' under Xvfb, each dialog answered as a user answers it; results read back from the list file.
Public Class PackJobsTests

    ' A folder standing for the program's (default.brt where the build puts it beside the program)
    ' holding a client list with the named packs.
    Private Shared Function NewList(ByVal ParamArray names() As String) As String
        ' The list and a copy of the template sit together in a fresh folder. ShowMainWin(list)
        ' takes that folder as the program's folder, and FilledPack finds the template at
        ' resource/db/default.brt relative to the list.
        Dim app As String = NewDir()
        IO.Directory.CreateDirectory(IO.Path.Combine(app, "resource", "db"))
        IO.File.Copy(DefaultList, IO.Path.Combine(app, "resource", "db", "default.brt"))
        TestLists.NewList(IO.Path.Combine(app, "clients.brt"), names)
        Return IO.Path.Combine(app, "clients.brt")
    End Function

    Private Shared Function Packs(ByVal path As String) As TransceiverInfoCollection
        ' Each call opens a new collection on the file, so assertions see what was saved, not
        ' objects the test still holds.
        Dim list As New TransceiverInfoCollection(Conn(path))
        list.GetAllTransceivers()
        Return list
    End Function

    Private Shared Function Pack(ByVal path As String, ByVal name As String) As TransceiverInfo
        ' Single fails the test when no pack or more than one pack has the name. After a clone,
        ' two packs are named Alpha, which is why the clone test picks by ID instead.
        Return Packs(path).Cast(Of TransceiverInfo)().Single(Function(t) t.ClientName = name)
    End Function

    Private Shared Sub Pick(ByVal form As Form, ByVal name As String)
        TestLists.Pick(form, "DataGridTransceiver", name)
    End Sub

    ' The next message box is answered; its text is returned through the list.
    Private Shared Function AnswerMessage(ByVal answer As DialogResult) As List(Of String)
        ' The watch must be armed before the action that raises the box. That action does not
        ' return until the box closes, and the timer ticks from the box's own modal loop. The list
        ' stays empty until then.
        Dim texts As New List(Of String)
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm", Sub(f)
                                        ' Mono's MessageBoxForm is reached by reflection. Its
                                        ' private msgbox_text field holds the shown text, and its
                                        ' handler is found by name, ignoring case:
                                        ' DialogResult.Yes calls YesClick with the form as sender.
                                        texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                        f.GetType().GetMethod(answer.ToString() & "Click", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.IgnoreCase).Invoke(f, New Object() {f, EventArgs.Empty})
                                    End Sub)
        Return texts
    End Function

    <Fact>
    Public Sub AddPackCopiesTheTemplateAndWritesTheFormOverIt()
        Dim list As String = NewList("Alpha")
        Dim form As NativeMainWin = ShowMainWin(list)
        ' Typing and OK happen inside the dialog's modal loop. The handler is registered before
        ' PerformClick because the click only returns once the dialog has closed.
        WhenShown(Function(f) TypeOf f Is AddTransceiver, Sub(f)
                                        Type(f, "txtClientName", "Charlie")
                                        Type(f, "txtPowerOnPin", "1357")
                                        Type(f, "txtInt1", "1234")
                                        Type(f, "txtOEM2", "654321")
                                        Press(f, "btnOK")
                                    End Sub)
        Item(form, "MenuItemClientsAdd").PerformClick()
        ' Alpha plus Charlie gives 2 rows in the grid's source, read while the window is still
        ' open.
        Assert.Equal(2, CType(Grid(form).DataSource, IList).Count)
        form.Close()

        Dim t As TransceiverInfo = Pack(list, "Charlie")
        Assert.Equal(1357, t.PowerOnPin)
        ' No service entry PIN was typed, so the dialog's default constant is what gets stored.
        Assert.Equal(AddTransceiver.DEFAULT_SERVICE_ENTRY_PIN, t.ServiceEntryPin)
        Assert.Equal("1234", t.SelfIDINT4AsString)
        ' The six-digit international ID was left empty and reads back as N/A.
        Assert.Equal("N/A", t.SelfIDINT6AsString)
        Assert.Equal("654321", t.SelfIDOEM6AsString)
        ' The template's rows, ALE included, came with it.
        t.GetScanTableLabelEntries()
        t.GetChannelEntries()
        Assert.Equal(8, t.ScanTableLabels.Count)
        Assert.Equal(1, t.Channels.Count)
        Assert.Equal(2, ALE.Library.AddressList.GetAddressList(t.TransceiverID, t.Parent.ConnectionString).Count)
    End Sub

    ' The form's checks stop OK with their message; nothing is added.
    <Theory>
    <InlineData("txtInt1", "12", "Error: International ID 1 must be a 4 digit ID.")>
    <InlineData("txtKillPassword", "12a", "Error: Kill Password must be a whole number")>
    Public Sub AddPackRefusesWhatItsChecksRefuse(ByVal field As String, ByVal text As String, ByVal message As String)
        Dim list As String = NewList("Alpha")
        Dim form As NativeMainWin = ShowMainWin(list)
        Dim texts As List(Of String) = Nothing
        WhenShown(Function(f) TypeOf f Is AddTransceiver, Sub(f)
                                        Type(f, "txtClientName", "Charlie")
                                        Type(f, field, text)
                                        ' The refusal box appears while OK is being handled, so
                                        ' the answer is armed inside the dialog's handler, just
                                        ' before OK. Cancel then closes the dialog without adding
                                        ' anything.
                                        texts = AnswerMessage(DialogResult.OK)
                                        Press(f, "btnOK")
                                        Press(f, "btnCancel")
                                    End Sub)
        Item(form, "MenuItemClientsAdd").PerformClick()
        form.Close()
        ' Exactly one message was shown, and it matches the field's check.
        Assert.Equal(New String() {message}, texts.ToArray())
        ' Only Alpha remains in the file.
        Assert.Equal(1, Packs(list).Count)
    End Sub

    <Fact>
    Public Sub PropertiesSavesThePackAndShowsItInTheGrid()
        Dim list As String = NewList("Alpha")
        Dim form As NativeMainWin = ShowMainWin(list)
        ' Properties edits the selected row, so Alpha is picked first.
        Pick(form, "Alpha")
        WhenShown(Function(f) TypeOf f Is EditTransceiver, Sub(f)
                                         Type(f, "txtClientName", "Bravo")
                                         Type(f, "txtPowerOnPin", "4321")
                                         ' The combo box is set through its text, as Type does for
                                         ' any non-numeric control.
                                         Type(f, "cboInt1", "5555")
                                         Type(f, "txtOEMPrivacyKey", "AB12")
                                         Press(f, "btnOK")
                                     End Sub)
        Item(form, "MenuItemClientsEdit").PerformClick()
        ' Column 0 shows the client name and column 2 the selected international ID, refreshed
        ' before the window closes.
        Assert.Equal("Bravo", Grid(form)(0, 0))
        Assert.Equal("5555", Grid(form)(0, 2))
        form.Close()

        Dim t As TransceiverInfo = Pack(list, "Bravo")
        Assert.Equal(4321, t.PowerOnPin)
        Assert.Equal("5555", t.SelfIDINT4AsString)
        ' The typed AB12 is stored twice over: AB12 becomes AB12AB12.
        Assert.Equal("AB12AB12", t.OEMPrivacyKey)
    End Sub

    ' The named pack given the template's rows (ALE included) through CopyTransceiverWorker, a
    ' selected self ID of the selcall and, with a depot, an ID book entry linked to it.
    Private Shared Function FilledPack(ByVal list As String, ByVal name As String, ByVal selcall As String, ByVal depot As Boolean) As TransceiverInfo
        Dim t As TransceiverInfo = Pack(list, name)
        ' A null result from RunWorker means the copy of the template's Default pack onto t
        ' finished without error.
        Assert.Null(RunWorker(New Series2000.Gui.WorkerThread.CopyTransceiverWorker(Pack(IO.Path.Combine(IO.Path.GetDirectoryName(list), "resource", "db", "default.brt"), "Default"), t)))
        Dim self As BLL.SelfId.SelfIdInfo = t.SelfIDs.Create()
        self.TransceiverID = t.TransceiverID
        self.SelcallID = selcall
        self.Label = "International ID1"
        self.SelcallType = 0
        ' The self ID row is written before its ID is read and stored as the pack's INT4
        ' selection.
        t.SelfIDs.Update()
        t.ClientName = name
        t.SelfIDINT4 = self.ID
        ' The pack row is saved through its collection, keeping the new name and selected self ID.
        t.Parent.Update()
        If depot Then
            t.GetIdBookEntries()
            Dim entry As BLL.IdBookEntry.IdBookEntryInfo = t.IdBookEntries.Create()
            entry.TransceiverID = t.TransceiverID
            entry.Label = "Depot"
            entry.SelcallID = "4321"
            ' The depot entry points at the selected self ID. This link is what clone and paste
            ' must remap to the target's own self ID.
            entry.SelfID = self.ID
            t.IdBookEntries.Update()
        End If
        Return t
    End Function

    <Fact>
    Public Sub DeletePackRemovesThePackAndAllItsRows()
        Dim list As String = NewList("Alpha", "Bravo")
        ' The ID is kept now because the pack is gone after the delete, and its child rows are
        ' looked up by it.
        Dim id As Integer = FilledPack(list, "Alpha", "1234", True).TransceiverID
        Dim db As String = Conn(list)
        Dim form As NativeMainWin = ShowMainWin(list)
        Pick(form, "Alpha")
        ' The confirmation is answered Yes, armed before the click that shows it.
        Dim texts As List(Of String) = AnswerMessage(DialogResult.Yes)
        Item(form, "MenuItemClientsDelete").PerformClick()
        form.Close()

        Assert.Equal("Are you sure you wish to delete the selected transceiver packs?", texts.Single())
        Assert.Equal(New String() {"Bravo"}, Packs(list).Cast(Of TransceiverInfo)().Select(Function(t) t.ClientName).ToArray())
        ' The DAL classes query each child table directly by the old ID, since no pack object is
        ' left to load them through.
        Assert.Equal(0, New DAL.DIdBookEntry(db).SelectIdBookEntries(id).Tables(0).Rows.Count)
        Assert.Equal(0, New DAL.DChannelLabel(db).SelectChannelLabelEntries(id).Tables(0).Rows.Count)
        Assert.Equal(0, CType(New DAL.DChannel(db).SelectChannelEntries(id), DataSet).Tables(0).Rows.Count)
        Assert.Equal(0, ALE.Library.AddressList.GetAddressList(id, db).Count)
    End Sub

    ' The clone holds everything the source holds, its self IDs selected and linked as the
    ' source's are, and its own ALE rows.
    <Fact>
    Public Sub ClonePackMakesAFullCopyWithItsALEData()
        Dim list As String = NewList("Alpha")
        Dim source As TransceiverInfo = FilledPack(list, "Alpha", "1234", True)
        source.GetChannelEntries()
        source.GetScanTableEntries()
        ' Scan table 2 is given channel 0, so the clone must also carry scan table membership.
        With source.ScanTables.Create() : .TransceiverID = source.TransceiverID : .ScanTableNumber = 2 : .ChannelID = source.Channels(0).ID : End With
        source.ScanTables.Update()
        Dim form As NativeMainWin = ShowMainWin(list)
        Pick(form, "Alpha")
        Item(form, "MenuItemClientsCopy").PerformClick()
        form.Close()

        ' Source and clone share the name Alpha, so the clone is the pack whose ID differs.
        Dim clone As TransceiverInfo = Packs(list).Cast(Of TransceiverInfo)().Single(Function(t) t.TransceiverID <> source.TransceiverID)
        Assert.Equal("Alpha", clone.ClientName)
        Assert.Equal("1234", clone.SelfIDINT4AsString)
        ' Same selcall text, 1234, but a different self ID row: the clone owns its own copy.
        Assert.NotEqual(source.SelfIDINT4, clone.SelfIDINT4)
        clone.GetIdBookEntries()
        ' The copied depot entry points at the clone's self ID, not the source's.
        Assert.Equal(clone.SelfIDINT4, clone.IdBookEntries(0).SelfID)
        clone.GetScanTableLabelEntries()
        Assert.Equal(8, clone.ScanTableLabels.Count)
        Dim conn As String = clone.Parent.ConnectionString
        Dim presets As ALE.Library.ChannelPresetList = ALE.Library.ChannelPresetList.GetChannelPresetList(clone.TransceiverID, conn)
        Assert.Equal(1, presets.Count)
        clone.GetChannelEntries()
        ' The ALE channel preset refers to the clone's channel row.
        Assert.Equal(clone.Channels(0).ID, presets(0).ChannelID)
        clone.GetScanTableEntries()
        Assert.True(clone.Channels(0).InScanTable(2))
        Assert.Equal(2, ALE.Library.AddressList.GetAddressList(clone.TransceiverID, conn).Count)
    End Sub

    Private Shared Sub AddPhones(ByVal t As TransceiverInfo, ByVal label As String, ByVal ParamArray numbers() As String)
        t.GetPhoneBookEntries()
        ' Every number is created first, and all are written with a single Update.
        For Each number As String In numbers
            Dim p As PhoneBookEntryInfo = t.PhoneBookEntries.Create()
            p.TransceiverID = t.TransceiverID
            p.Label = label
            p.PhoneNumber = number
        Next
        t.PhoneBookEntries.Update()
    End Sub

    Private Shared Sub CopyAndPaste(ByVal form As Form, ByVal copyItem As String, ByVal target As String)
        ' Alpha is always the source. The copy item chosen decides which list the next Paste
        ' merges, as the Paste item's text at the next assertion shows.
        Pick(form, "Alpha")
        Item(form, copyItem).PerformClick()
        Pick(form, target)
        Item(form, "MenuItemEditPaste").PerformClick()
    End Sub

    ' Phone numbers, label and ID pairs and label texts already held are not pasted again; an
    ' address book entry's self ID is the target's of the same label; scan table labels overwrite
    ' by position.
    <Fact>
    Public Sub PasteMergesEachCopiedListByItsDuplicateRule()
        Dim list As String = NewList("Alpha", "Bravo")
        Dim source As TransceiverInfo = FilledPack(list, "Alpha", "1234", True)
        ' Source numbers are Depot 5551234 and 5559999. Bravo already holds 5551234 under Other,
        ' so only Depot:5559999 should be added.
        AddPhones(source, "Depot", "5551234", "5559999")
        source.GetChannelLabelEntries()
        Dim relay As BLL.ChannelLabel.ChannelLabelInfo = source.ChannelLabels.Create()
        relay.TransceiverID = source.TransceiverID
        relay.ChannelLabel = "Relay"
        source.ChannelLabels.Update()
        source.GetScanTableLabelEntries()
        source.ScanTableLabels(0).ScanTableLabel = "Marine"
        source.ScanTableLabels.Update()
        ' Bravo gets no depot entry, so the address book paste alone decides its one entry.
        Dim target As TransceiverInfo = FilledPack(list, "Bravo", "7777", False)
        AddPhones(target, "Other", "5551234")

        Dim form As NativeMainWin = ShowMainWin(list)
        CopyAndPaste(form, "MenuItemEditCopyPhoneBook", "Bravo")
        Assert.Equal("Paste (Phone Book)", Item(form, "MenuItemEditPaste").Text)
        CopyAndPaste(form, "MenuItemEditCopyAddressBook", "Bravo")
        CopyAndPaste(form, "MenuItemEditCopyChannelLabels", "Bravo")
        CopyAndPaste(form, "MenuItemEditCopyScanTableLabels", "Bravo")
        form.Close()

        target = Pack(list, "Bravo")
        target.GetPhoneBookEntries()
        ' Sorted because the order rows come back from the file is not relied on.
        Assert.Equal(New String() {"Depot:5559999", "Other:5551234"}, target.PhoneBookEntries.Cast(Of PhoneBookEntryInfo)().Select(Function(p) p.Label & ":" & p.PhoneNumber).OrderBy(Function(p) p).ToArray())
        target.GetIdBookEntries()
        Assert.Equal(1, target.IdBookEntries.Count)
        ' The pasted depot entry now uses Bravo's self ID, the one with the same International ID1
        ' label.
        Assert.Equal(target.SelfIDINT4, target.IdBookEntries(0).SelfID)
        target.GetChannelLabelEntries()
        ' Channel 1 came to both packs from the template, so it appears once; only Relay is new.
        Assert.Equal(New String() {"Channel 1", "Relay"}, target.ChannelLabels.Cast(Of BLL.ChannelLabel.ChannelLabelInfo)().Select(Function(l) l.ChannelLabel).ToArray())
        target.GetScanTableLabelEntries()
        ' The source's first scan table label overwrites the target's first, position for
        ' position.
        Assert.Equal("Marine", target.ScanTableLabels(0).ScanTableLabel)
    End Sub

    ' A full table stops the paste with its warning; what fitted is kept.
    <Fact>
    Public Sub PhoneBookPasteStopsAtTheTableLimit()
        Dim list As String = NewList("Alpha", "Bravo")
        ' The table limit comes from the native library, so the fill below adapts to it.
        Dim max As Integer = Comms.DllDeclarations.GetMaxPhoneBookEntries()
        AddPhones(Pack(list, "Alpha"), "Depot", "Alpha1", "Alpha2", "Alpha3")
        ' Bravo is filled to one below the limit. Of the three Alpha numbers, Alpha1 fits; the
        ' next attempt hits the full table and raises the warning.
        AddPhones(Pack(list, "Bravo"), "Depot", Enumerable.Range(1, max - 1).Select(Function(n) "Bravo" & n).ToArray())
        Dim form As NativeMainWin = ShowMainWin(list)
        ' The warning box is answered OK, armed before the paste that shows it.
        Dim texts As List(Of String) = AnswerMessage(DialogResult.OK)
        CopyAndPaste(form, "MenuItemEditCopyPhoneBook", "Bravo")
        form.Close()

        Assert.Equal("Phone Book is full. Some values have not been pasted.", texts.Single())
        Dim target As TransceiverInfo = Pack(list, "Bravo")
        target.GetPhoneBookEntries()
        ' The table ends exactly full: max - 1 existing numbers plus Alpha1.
        Assert.Equal(max, target.PhoneBookEntries.Count)
        ' Alpha1 is kept, and Alpha2 and Alpha3 never arrive.
        Assert.Equal(New String() {"Alpha1"}, target.PhoneBookEntries.Cast(Of PhoneBookEntryInfo)().Select(Function(p) p.PhoneNumber).Where(Function(p) p.StartsWith("Alpha")).ToArray())
    End Sub

End Class
