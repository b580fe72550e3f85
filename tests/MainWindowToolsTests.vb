Imports Xunit
Imports System.Windows.Forms
Imports Series2000
Imports Series2000.Gui.FormsNative
Imports BLL.Transceiver
Imports AL = ALE.Library

' The main window's File › Import, Tools (Convert Database, Edit Default Database, Options and the
' communications password it sets) and Help jobs, run from the menus under Xvfb as a user runs them.
Public Class MainWindowToolsTests

    ' A client list with the named packs, each holding what a pack has once received or added:
    ' settings and menu lock rows, a channel and the ALE defaults; serials are whole numbers, as
    ' the pack properties form requires.
    Private Shared Function NewList(ByVal path As String, ByVal ParamArray packs As String()) As String
        For Each t As TransceiverInfo In TestLists.NewList(path, packs)
            t.SerialNumber = CStr(1000 + t.TransceiverID)
            t.Parent.Update()
            AddRows(t)
            AddChannels(t, 7)
            AddAle(t)
        Next
        Return path
    End Function

    ' File › Import: the other list opens through OpenDatabaseWorker, the pack picked in
    ' ImportTransceiver (selected rows are read on the grid's paint) is copied with its ALE data.
    <Fact>
    Public Sub FileImportCopiesThePickedPackWithItsAleData()
        Dim dir As String = NewDir()
        Dim source As String = NewList(IO.Path.Combine(dir, "other.brt"), "Alpha Camp", "Bravo Camp")
        Dim target As String = NewList(IO.Path.Combine(dir, "clients.brt"))
        Dim form As NativeMainWin = ShowMainWin(dir, target)
        Dim picked As TransceiverInfo = Nothing

        AnswerFileDialog("Import Client Database", source)
        WhenShown(Function(f) TypeOf f Is ImportTransceiver,
            Sub(f)
                Grid(f).Select(1)
                Grid(f).Refresh()
                picked = CType(CType(Grid(f).DataSource, IList)(1), TransceiverInfo)
                f.AcceptButton.PerformClick()
            End Sub)
        Item(form, "MenuItemClientsImport").PerformClick()
        form.Close()

        Dim reopened As New TransceiverInfoCollection(Conn(target))
        reopened.GetAllTransceivers()
        Assert.Equal(1, reopened.Count)
        Dim t As TransceiverInfo = reopened(0)
        Assert.Equal(picked.ClientName, t.ClientName)
        Assert.Equal(picked.SerialNumber, t.SerialNumber)
        Dim sourceAddresses As Integer = AL.AddressList.GetAddressList(picked.TransceiverID, Conn(source)).Count
        Assert.True(sourceAddresses > 0)
        Assert.Equal(sourceAddresses, AL.AddressList.GetAddressList(t.TransceiverID, Conn(target)).Count)
    End Sub

    ' An old-format (950) client list with the tables and columns ConvertTransceiverWorker reads,
    ' made through the Jet stand-in: "Old Camp" complete, "Broken Camp" without settings rows.
    Private Shared Function OldList(ByVal path As String) As String
        Call New ADOX.Catalog().Create(Conn(path))
        ' Columns: L Long, B Yes/No, T Text.
        Dim table = Sub(name As String, columns As String) RunSql(path, "CREATE TABLE " & name & " (" & String.Join(", ", columns.Split(","c).Select(
                        Function(c) "[" & c.Substring(2) & "] " & If(c(0) = "B"c, "YESNO", If(c(0) = "T"c, "TEXT(50)", "LONG")))) & ")")
        Dim row = Sub(name As String, values As Object()) RunSql(path, "INSERT INTO " & name & " VALUES (" & String.Join(", ", values.Select(Function(v) "?")) & ")", values)
        table("Clients", "L Client ID,T Client Name,T Selcall ID1,T Selcall ID2")
        table("Labels", "L Client ID,L Label ID,T Label")
        table("Channel", "L Client ID,L Channel No,L Rx Frequency,L Tx Frequency,L Mode,L Alarm,L SelcallID,B Tx Low Power,B Antenna 2,B Emergency,B All Modes,B PreProgrammed,L Label ID,L Scan")
        table("Operational", "L Client ID,B Tx Freq Programming,B Pre Programmed Overwrite,B Emergency Selcall,B Silent Mode,B PTT Timeout,B RS232 Selcall Output,B MIC UpDown Enable,B External GPS," &
              "L Ext Alarm,L Backlight Level,L Backlight Mode,L Scan Rate,L Scan Resume,L Scan Dwell,L Selcall Preamble,L Clarifier Mode,L Mute Type,L Antenna Type,B PTT Changeover")
        table("Locks", "L Client ID,B Tx Beep,B NRW Filter,B Remote Local,B Service,B Radio Lock,B Audio Mute,B SSL Mute,B LSB,B USB,B AM,B CW,B FSK")
        table("TxBand", "L Client ID,L TxBand Lower,L TxBand Upper")
        row("Clients", {3, "Old Camp", "1234", DBNull.Value})
        row("Clients", {4, "Broken Camp", DBNull.Value, DBNull.Value})
        row("Labels", {3, 10, "Base"})
        row("Labels", {3, 11, "Mobile"})
        row("Labels", {4, 12, "Base"})
        ' CW (2), an alarm channel (Alarm 2 wins over SelcallID 1), low power, label 11, both scan tables (3).
        row("Channel", {3, 5, 8291000, 8291000, 2, 2, 1, True, False, True, False, False, 11, 3})
        row("Operational", {3, True, False, False, True, False, False, True, False, 1, 2, 1, 3, 2, 3, 2, 1, 3, 1, True})
        row("Locks", {3, True, False, True, False, True, False, True, True, True, False, True, True})
        row("TxBand", {3, 2000000, 3000000})
        row("TxBand", {3, 5000000, 8000000})
        Return path
    End Function

    ' Tools › Convert Database: each old client becomes a pack of a new list with ALE defaults; a
    ' client that cannot be converted is reported and left out (Yes continues with the rest).
    <Fact>
    Public Sub ToolsConvertDatabaseMakesANewListFromAnOldOne()
        Dim dir As String = NewDir()
        Dim old As String = OldList(IO.Path.Combine(dir, "old.mdb"))
        Dim target As String = IO.Path.Combine(dir, "converted.brt")
        Dim form As NativeMainWin = ShowMainWin(dir, String.Empty)
        Dim reported As Boolean = False

        AnswerFileDialog("Convert Client Database", old)
        AnswerFileDialog("New Client Database", target)
        WhenShown(Function(f) f.Text = "Failed to Convert Client",
            Sub(f)
                reported = True
                f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Yes").PerformClick()
            End Sub)
        Item(form, "MenuItemFileConvertClientList").PerformClick()
        form.Close()
        Assert.True(reported)

        Dim reopened As New TransceiverInfoCollection(Conn(target))
        reopened.GetAllTransceivers()
        Assert.Equal(1, reopened.Count)
        Dim t As TransceiverInfo = reopened(0)
        Assert.Equal("Old Camp", t.ClientName)
        t.GetSelfIdEntries()
        Assert.Equal("1234", t.SelfIDINT4AsString)

        t.GetChannelEntries()
        t.GetChannelLabelEntries()
        t.GetScanTableEntries()
        Dim channel As BLL.Channel.ChannelInfo = t.Channels(0)
        Assert.Equal(BLL.Channel.ModeEnum.CW, channel.Mode)
        Assert.Equal(BLL.Channel.SelcallEnum.RFDS_Alarm, channel.SelcallType)
        Assert.Equal(BLL.Channel.PowerSelectEnum.Low, channel.PowerSelect)
        Assert.Equal("Mobile", t.ChannelLabels.GetChannelLabel(channel.ChannelLabelNumber).ChannelLabel)
        Assert.Equal(2, t.ScanTables.Count)
        Assert.All(Enumerable.Range(0, 2), Sub(i) Assert.Equal(channel.ID, t.ScanTables(i).ChannelID))

        ' Locks fields: set is Unlocked; Tx Freq Programming set locks the Tx frequency menu.
        t.GetTransceiverSettings()
        t.GetMenuLockSettings()
        Dim locks As BLL.MenuLock.MenuLockInfo = t.MenuLockSettings(0)
        Assert.Equal(BLL.Enumerations.LockEnum.Locked, locks.ProgramMenuTxFreqLockState)
        Assert.Equal(BLL.Enumerations.LockEnum.Unlocked, locks.ProtectedMenu_General_TxOverBeepLockState)
        Assert.Equal(BLL.Enumerations.LockEnum.Locked, locks.ProtectedMenu_RFSettings_OptionalIfFilterLockState)
        Assert.Equal(BLL.Enumerations.LockEnum.Locked, t.TransceiverSettings(0).AMLockState)

        ' Exclusion zones fill the gaps between the TxBand ranges.
        t.GetExclusionZoneEnries()
        Assert.Equal(3, t.ExclusionZoneEntries.Count)
        Assert.Equal(3000001, t.ExclusionZoneEntries(1).Low)
        Assert.Equal(4999999, t.ExclusionZoneEntries(1).High)
        Assert.True(AL.AddressList.GetAddressList(t.TransceiverID, Conn(target)).Count > 0)
    End Sub

    ' Tools › Edit Default Database opens resource/db/default.brt beside the program (a copy here).
    <Fact>
    Public Sub ToolsEditDefaultDatabaseOpensTheTemplatePacks()
        Dim dir As String = NewDir()
        Dim copy As String = IO.Path.Combine(dir, "resource", "db", "default.brt")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(copy))
        IO.File.Copy(DefaultList, copy)
        Dim templates As New TransceiverInfoCollection(Conn(copy))
        templates.GetAllTransceivers()
        Assert.True(templates.Count > 0)
        Dim form As NativeMainWin = ShowMainWin(dir, String.Empty)

        Item(form, "MenuItemFileEditDefaultTransceiverPacks").PerformClick()
        Assert.EndsWith(" - default.brt", form.Text)
        Dim shown As IList = CType(Grid(form).DataSource, IList)
        Assert.Equal(templates.Count, shown.Count)
        Assert.Equal(templates(0).ClientName, CType(shown(0), TransceiverInfo).ClientName)
        form.Close()
    End Sub

    ' Tools › Options keeps the port (from the Rs232 port list) and the password; the prompt then
    ' refuses a wrong password, and Default Transceiver (erase) does not run.
    <Fact>
    Public Sub ToolsOptionsKeepsPortAndPasswordThatThenGuardsErase()
        Dim settings As ApplicationSettings = ApplicationSettings.GetInstance
        Dim device As Comms.ComDevice = Comms.ComDevice.GetInstance
        Dim oldPort As Integer = device.ComPort, oldType As Comms.ComDeviceType = device.DeviceType
        Dim oldDigest As String = settings.CommunicationsPassword
        Dim form As NativeMainWin = ShowMainWin(NewDir(), String.Empty)
        Try
            WhenShown(Function(f) TypeOf f Is FormOptions,
                Sub(f)
                    Find(Of ComboBox)(f, "cboTransportMedium").SelectedItem = "COMM 3"
                    Find(Of Control)(f, "txtCommsPasswordNew").Text = "secret"
                    Find(Of Control)(f, "txtCommsPasswordNewConfirm").Text = "secret"
                    Press(f, "btnOK")
                End Sub)
            Item(form, "MenuItemFileOptions").PerformClick()
            settings.GetActiveCommunicationsDevice()
            Assert.Equal(3, device.ComPort)
            Assert.Equal(Comms.ComDeviceType.Serial, device.DeviceType)
            Assert.Equal(settings.GetEncryptedValue("secret"), settings.CommunicationsPassword)

            Dim refused As Boolean = False, erased As Boolean = False
            WhenShown(Function(f) TypeOf f Is CommunicationsPasswordPrompt,
                Sub(f)
                    WhenShown(Function(m) m.Text = "Incorrect Password",
                        Sub(m)
                            refused = True
                            m.Controls.OfType(Of Button)().First().PerformClick()
                        End Sub)
                    Find(Of Control)(f, "txtCommunicationsPassword").Text = "wrong"
                    Press(f, "btnOK")
                    Press(f, "btnCancel")
                End Sub)
            Dim watch As Timer = WhenShown(Function(f) f.GetType().Name = "EraseE2ProgressForm",
                Sub(f)
                    erased = True
                    f.Close()
                End Sub)
            Item(form, "MenuItemTransceiverSendBlank").PerformClick()
            Application.DoEvents()
            watch.Stop()
            Assert.True(refused)
            Assert.False(erased)

            ' The prompt's own rule: the stored password, surrounding spaces aside, is accepted.
            Using prompt As New CommunicationsPasswordPrompt
                prompt.Show()
                Find(Of Control)(prompt, "txtCommunicationsPassword").Text = " secret "
                Press(prompt, "btnOK")
                Assert.True(prompt.IsCorrectPassword)
            End Using
        Finally
            form.Close()
            device.ComPort = oldPort
            device.DeviceType = oldType
            settings.SetActiveCommunicationsDevice(device)
            SaveSetting(ApplicationConstants.Registry.APP_NAME, ApplicationConstants.Registry.SECTION_COMM_DEVICE_SETTINGS, ApplicationConstants.Registry.KEY_COMM_PASSWORD, oldDigest)
        End Try
    End Sub

    ' Help › Help, F1 and Help (PDF) hand the files shipped beside the program to the help viewer
    ' (Mono's Help.ShowHelp starts MONO_HELP_VIEWER; this one notes the file); About shows.
    <Fact>
    Public Sub HelpMenuAndF1OpenTheShippedHelpFiles()
        Dim page As String = IO.Path.Combine(ProgramDir, "help", "index.html")
        Dim manual As String = IO.Path.Combine(ProgramDir, "help", "Programming Software Manual.pdf")
        Assert.True(IO.File.Exists(page))
        Assert.True(IO.File.Exists(manual))
        Dim dir As String = NewDir()
        Dim log As String = IO.Path.Combine(dir, "opened.txt")
        Dim viewer As String = IO.Path.Combine(dir, "viewer.sh")
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$@"" >> '" & log & "'" & vbLf)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Dim opened = Function(n As Integer) As String()
                         For i As Integer = 1 To 100
                             If IO.File.Exists(log) AndAlso IO.File.ReadAllLines(log).Length >= n Then Exit For
                             Threading.Thread.Sleep(100)
                         Next
                         Return IO.File.ReadAllLines(log)
                     End Function
        Dim list As String = IO.Path.Combine(dir, "clients.brt")
        IO.File.Copy(DefaultList, list)
        Dim form As NativeMainWin = ShowMainWin(ProgramDir, list)
        ' F1 sent through the X server to the window (Mono makes a help request of the key itself),
        ' handled in a running message loop for a second. The window is the loop's main form, so its
        ' end goes to the window's queue, which is this thread's; with none, Mono sends it to the
        ' thread that first started Windows Forms in the process, and the loop would never end.
        Dim pressF1 = Sub()
                          Dim running As New ApplicationContext(form)
                          Dim wait As New Timer With {.Interval = 1000}
                          AddHandler wait.Tick, Sub() running.ExitThread()
                          wait.Start()
                          Process.Start("xdotool", "key --window " & form.Handle.ToInt64() & " F1")
                          Application.Run(running)
                          wait.Stop()
                      End Sub
        Try
            Item(form, "MenuItemHelpHelp").PerformClick()
            Assert.Equal({page}, opened(1))
            ' One request for one F1, with the window itself focused and with a pack row's grid.
            pressF1()
            Assert.Equal({page, page}, opened(2))
            Pick(form, "DataGridTransceiver", "Default")
            pressF1()
            Assert.Equal({page, page, page}, opened(3))
            Item(form, "HelpPDFToolStripMenuItem").PerformClick()
            Assert.Equal({page, page, page, manual}, opened(4))

            Dim title As String = Nothing
            WhenShown(Function(f) TypeOf f Is About,
                Sub(f)
                    title = f.Text
                    f.Close()
                End Sub)
            Item(form, "MenuItemHelpAbout").PerformClick()
            Assert.Equal("About 2000 Series Programming Software", title)
        Finally
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Nothing)
            ' Disposed, not closed: closing would write MainWin.ini beside the program.
            form.Dispose()
        End Try
    End Sub

End Class
