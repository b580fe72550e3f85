Imports System.Windows.Forms
Imports BLL.Transceiver
Imports Series2000.Gui.FormsNative

' Set-up shared by the tests: client lists made as the program makes them, and the main window
' started on one as Initialise.Main starts it, its dialogs answered from a timer.
Public Module TestLists

    ' The program's folder (the build copies resource/db/default.brt and help/ into it).
    Public ReadOnly ProgramDir As String = IO.Path.GetDirectoryName(GetType(NativeMainWin).Assembly.Location)
    Public ReadOnly DefaultList As String = IO.Path.Combine(ProgramDir, "resource", "db", "default.brt")

    Public Function NewDir() As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "s2k-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    Public Function Conn(ByVal path As String) As String
        Return DatabaseConfig.Database.ConstructConnectionString(path)
    End Function

    ' A client list made at path as CreateDatabaseWorker makes it (schema, then Version 5.0), with
    ' packs of the given names added through BLL (no self IDs chosen).
    Public Function NewList(ByVal path As String, ByVal ParamArray names() As String) As TransceiverInfoCollection
        Call New DatabaseCreation.ClientDatabaseSchema().CreateNewDatabase(path)
        Dim list As New TransceiverInfoCollection(Conn(path))
        list.Version = 5.0
        list.UpdateProperties()
        list.GetAllTransceivers()
        For Each name As String In names
            Dim t As TransceiverInfo = list.Create()
            t.ClientName = name
            t.SelfIDINT4 = -1 : t.SelfIDINT6 = -1 : t.SelfIDOEM4 = -1 : t.SelfIDOEM6 = -1
            t.DateCreated = DateTime.Now : t.DateModified = DateTime.Now
            list.Update()
        Next
        Return list
    End Function

    ' The rows a pack holds once received: eight scan table labels, the channel labels given, a
    ' settings row and a menu lock row.
    Public Sub AddRows(ByVal t As TransceiverInfo, ByVal ParamArray labels() As String)
        t.GetScanTableLabelEntries()
        For n As Integer = 1 To 8
            With t.ScanTableLabels.Create() : .TransceiverID = t.TransceiverID : .ScanTableNumber = n : .ScanTableLabel = "TABLE " & n : End With
        Next
        t.ScanTableLabels.Update()
        t.GetChannelLabelEntries()
        For Each text As String In labels
            With t.ChannelLabels.Create() : .TransceiverID = t.TransceiverID : .ChannelLabel = text : End With
        Next
        t.ChannelLabels.Update()
        t.GetTransceiverSettings()
        t.TransceiverSettings.Create().TransceiverID = t.TransceiverID
        t.TransceiverSettings.Update()
        t.GetMenuLockSettings()
        t.MenuLockSettings.Create().TransceiverID = t.TransceiverID
        t.MenuLockSettings.Update()
    End Sub

    ' Channels n on Rx and Tx 8290 + n kHz, on the pack's first channel label if it has one.
    Public Sub AddChannels(ByVal t As TransceiverInfo, ByVal ParamArray numbers() As Integer)
        t.GetChannelLabelEntries()
        t.GetChannelEntries()
        For Each n As Integer In numbers
            With t.Channels.Create()
                .TransceiverID = t.TransceiverID : .ChannelNumber = n : .RXFrequency = 8290000 + 1000 * n : .TXFrequency = .RXFrequency
                If t.ChannelLabels.Count > 0 Then .ChannelLabelNumber = t.ChannelLabels(0).ID
            End With
        Next
        t.Channels.Update()
    End Sub

    ' The ALE rows Receive makes for a pack without them: CreateNewALEEntry, then AdditionalDefaults.
    Public Sub AddAle(ByVal t As TransceiverInfo)
        Dim ale As New ALE.Library.ALE(t.Parent.ConnectionString)
        ale.CreateNewALEEntry(t.TransceiverID)
        ale.AdditionalDefaults()
    End Sub

    ' Runs a statement on the list file through the Jet stand-in's own OleDbConnection (reached
    ' through its base classes), each ? taking the next value.
    Public Sub RunSql(ByVal path As String, ByVal sql As String, ByVal ParamArray values() As Object)
        Using db As Common.DbConnection = CType(Activator.CreateInstance(GetType(NativeMainWin).Assembly.GetType("System.Data.OleDb.OleDbConnection"), Conn(path)), Common.DbConnection)
            db.Open()
            Dim cmd As Common.DbCommand = db.CreateCommand()
            cmd.CommandText = sql
            For Each value As Object In values
                Dim p As Common.DbParameter = cmd.CreateParameter()
                p.Value = value
                cmd.Parameters.Add(p)
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' The main window as Initialise.Main makes it (AppPath, where MainWin.ini is kept, first),
    ' shown; its Load opens the list saved last.
    Public Function ShowMainWin(ByVal appPath As String, ByVal lastList As String) As NativeMainWin
        Series2000.ApplicationSettings.GetInstance.TransceiverDatabasePath = lastList
        GetType(NativeMainWin).Assembly.GetType("Series2000.globals").GetField("AppPath").SetValue(Nothing, appPath)
        Dim form As New NativeMainWin
        form.Show()
        Return form
    End Function

    ' The same, the program's folder being the list's.
    Public Function ShowMainWin(ByVal list As String) As NativeMainWin
        Return ShowMainWin(IO.Path.GetDirectoryName(list), list)
    End Function

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Press(ByVal parent As Control, ByVal name As String)
        Find(Of Button)(parent, name).PerformClick()
    End Sub

    ' Types into the named box (a number box takes the value).
    Public Sub Type(ByVal form As Control, ByVal name As String, ByVal value As Object)
        Dim box As Control = Find(Of Control)(form, name)
        If TypeOf box Is NumericUpDown Then CType(box, NumericUpDown).Value = CDec(value) Else box.Text = CStr(value)
    End Sub

    Public Function Grid(ByVal form As Form) As DataGrid
        Return Find(Of DataGrid)(form, "DataGridTransceiver")
    End Function

    ' The main menu's item of that name, in whichever menu holds it.
    Public Function Item(ByVal form As Form, ByVal name As String) As ToolStripItem
        Return Within(Find(Of ToolStrip)(form, "MainMenu").Items, name)
    End Function

    Private Function Within(ByVal items As ToolStripItemCollection, ByVal name As String) As ToolStripItem
        For Each i As ToolStripItem In items
            Dim found As ToolStripItem = If(i.Name = name, i, If(TypeOf i Is ToolStripDropDownItem, Within(CType(i, ToolStripDropDownItem).DropDownItems, name), Nothing))
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ' Selects the rows whose first column shows the given texts, as clicks do, and paints (the
    ' forms' Paint handlers read the selection).
    Public Sub Pick(ByVal form As Control, ByVal grid As String, ByVal ParamArray texts() As String)
        Dim g As DataGrid = Find(Of DataGrid)(form, grid)
        Dim rows As New List(Of Integer)
        For i As Integer = 0 To CType(g.DataSource, IList).Count - 1
            g.UnSelect(i)
            If texts.Contains(CStr(g(i, 0))) Then rows.Add(i)
        Next
        g.Focus()
        g.CurrentRowIndex = rows(0)
        rows.ForEach(Sub(r) g.Select(r))
        g.Refresh()
    End Sub

    ' Once a form that match picks shows, act runs on it once (from whichever dialog's message loop
    ' runs then).
    Public Function WhenShown(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form)) As Timer
        Dim poll As New Timer With {.Interval = 100}
        AddHandler poll.Tick,
            Sub()
                Dim shown As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso match(f))
                If shown IsNot Nothing Then poll.Stop() : act(shown)
            End Sub
        poll.Start()
        Return poll
    End Function

    ' Mono's file dialog is a form: the path is typed and its Save/Open button pressed.
    Public Sub AnswerFileDialog(ByVal title As String, ByVal path As String)
        WhenShown(Function(f) f.Text = title,
            Sub(f)
                f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
            End Sub)
    End Sub

End Module
