Imports Xunit
Imports System.Windows.Forms
Imports Series2000
Imports Series2000.Gui.FormsNative
Imports BLL.Transceiver

' The program's start and its File menu (New / Open / Close / Exit) on the main window under Xvfb,
' and OpenDatabaseWorker's upgrade of a version-4 client list.
Public Class ProgramStartTests
    Implements IDisposable

    ' The last list saved in the registry is the user's: each test puts it back.
    Private ReadOnly m_LastList As String = ApplicationSettings.GetInstance.TransceiverDatabasePath

    Public Sub Dispose() Implements IDisposable.Dispose
        ApplicationSettings.GetInstance.TransceiverDatabasePath = m_LastList
    End Sub

    ' A list file as CreateDatabaseWorker makes it, holding one pack.
    Private Shared Function NewList(ByVal path As String, ByVal packName As String) As String
        TestLists.NewList(path, packName)
        Return path
    End Function

    ' `mono Series2000.exe list` (run as a user with a home of its own): the list on the command line
    ' is opened through OpenDatabaseWorker, and stored as the last list once it shows.
    <Fact>
    Public Sub ProgramOpensTheListNamedOnItsCommandLine()
        Dim home As String = NewDir()
        Dim list As String = NewList(IO.Path.Combine(home, "clients.brt"), "Base Camp")
        Dim start As New ProcessStartInfo("mono", """" & GetType(NativeMainWin).Assembly.Location & """ """ & list & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("HOME") = home
        Dim program As Process = Process.Start(start)
        Dim stored As Boolean = False
        Try
            For n As Integer = 1 To 600
                Threading.Thread.Sleep(100)
                stored = IO.Directory.GetFiles(home, "values.xml", IO.SearchOption.AllDirectories).Any(Function(f) IO.File.ReadAllText(f).Contains(list))
                If stored OrElse program.HasExited Then Exit For
            Next
            Assert.False(program.HasExited)
            Assert.True(stored)
        Finally
            If Not program.HasExited Then program.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub FileNewMakesTheListThroughItsProgressForm()
        Dim dir As String = NewDir()
        Dim path As String = IO.Path.Combine(dir, "new.brt")
        Dim form As NativeMainWin = ShowMainWin(dir, String.Empty)
        Assert.False(Item(form, "MenuItemFileCloseClientList").Enabled)

        AnswerFileDialog("New Client Database", path)
        Item(form, "MenuItemFileNewClientList").PerformClick()
        Assert.Equal(5.0, New TransceiverInfoCollection(Conn(path)).Version)
        Assert.EndsWith(" - new.brt", form.Text)
        Assert.Equal(0, CType(Grid(form).DataSource, IList).Count)
        Assert.True(Item(form, "MenuItemFileCloseClientList").Enabled)
        Assert.Equal(path, ApplicationSettings.GetInstance.TransceiverDatabasePath)
        form.Close()
    End Sub

    <Fact>
    Public Sub FileCloseEmptiesTheGridAndFileOpenShowsTheListAgain()
        Dim dir As String = NewDir()
        Dim path As String = NewList(IO.Path.Combine(dir, "clients.brt"), "Base Camp")
        Dim form As NativeMainWin = ShowMainWin(dir, path)
        Assert.Equal("Base Camp", Grid(form)(0, 0))

        Item(form, "MenuItemFileCloseClientList").PerformClick()
        Assert.Null(Grid(form).DataSource)
        Assert.False(Item(form, "MenuItemFileCloseClientList").Enabled)
        Assert.Equal(String.Empty, ApplicationSettings.GetInstance.TransceiverDatabasePath)

        AnswerFileDialog("Open Client Database", path)
        Item(form, "MenuItemFileOpenClientList").PerformClick()
        Assert.Equal("Base Camp", Grid(form)(0, 0))
        Assert.EndsWith(" - clients.brt", form.Text)
        Assert.Equal(path, ApplicationSettings.GetInstance.TransceiverDatabasePath)
        form.Close()
    End Sub

    ' Exit keeps the grid's column widths in MainWin.ini; the next start reads them back and
    ' reopens the last list.
    <Fact>
    Public Sub FileExitWritesMainWinIniAndTheNextStartReopensTheList()
        Dim dir As String = NewDir()
        Dim path As String = NewList(IO.Path.Combine(dir, "clients.brt"), "Base Camp")
        Dim form As NativeMainWin = ShowMainWin(dir, path)
        Grid(form).TableStyles(0).GridColumnStyles("ClientName").Width = 222
        Item(form, "MenuItemFileExit").PerformClick()
        ' Exit ends the message loop too (Application.Exit); taking that request here lets the next
        ' dialogs on this thread run.
        Application.DoEvents()
        Assert.True(form.IsDisposed)
        Assert.Contains("ClientName = 222", IO.File.ReadAllText(IO.Path.Combine(dir, "MainWin.ini")))

        Dim restarted As NativeMainWin = ShowMainWin(dir, ApplicationSettings.GetInstance.TransceiverDatabasePath)
        Assert.Equal("Base Camp", Grid(restarted)(0, 0))
        Assert.Equal(222, Grid(restarted).TableStyles(0).GridColumnStyles("ClientName").Width)
        restarted.Close()
    End Sub

    ' A version-4 list keeps its selcall IDs (BCD) in Transceiver columns; opening it (No to the
    ' backup) moves them into SelfId rows the pack points at, drops the columns and stamps 5.0.
    <Fact>
    Public Sub OpeningAVersion4ListMovesItsSelcallIdsIntoSelfIds()
        Dim path As String = NewList(IO.Path.Combine(NewDir(), "old.brt"), "Old Pack")
        For Each column As String In {"Selcall_ID1", "Selcall_ID2", "Selcall_SixDigit_ID"}
            RunSql(path, "ALTER TABLE Transceiver ADD COLUMN " & column & " LONG")
        Next
        RunSql(path, "UPDATE Transceiver SET Selcall_ID1 = ?, Selcall_ID2 = ?, Selcall_SixDigit_ID = ?", &H1234, &HA000, &H123456)
        RunSql(path, "UPDATE Properties SET Version = ?", 4.0)

        WhenShown(Function(f) f.Text = "Incompatible Database", Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = "No").PerformClick())
        Assert.Null(RunHere(New Series2000.Gui.WorkerThread.OpenDatabaseWorker(Nothing, path)))

        Dim reopened As New TransceiverInfoCollection(Conn(path))
        Assert.Equal(5.0, reopened.Version)
        reopened.GetAllTransceivers()
        Dim t As TransceiverInfo = reopened(0)
        Assert.Throws(Of ArgumentException)(Function() reopened.GetAllData(t)("Selcall_ID1"))
        t.GetSelfIdEntries()
        Assert.Equal(4, t.SelfIDs.Count)
        Assert.Equal("International ID1", t.SelfIDs.GetItem(t.SelfIDINT4).Label)
        Assert.Equal(BLL.SelfId.SelfIdInfo.DecodeSelcallID(&HF1234), t.SelfIDs.GetItem(t.SelfIDINT4).SelcallID)
        ' &HA000 is no BCD number: the OEM ID becomes 0000.
        Assert.Equal(BLL.SelfId.SelfIdInfo.DecodeSelcallID(&HF0000), t.SelfIDs.GetItem(t.SelfIDOEM4).SelcallID)
        Assert.Equal(BLL.SelfId.SelfIdInfo.DecodeSelcallID(&HF123456), t.SelfIDs.GetItem(t.SelfIDINT6).SelcallID)
        Assert.Equal(1, t.SelfIDs.GetItem(t.SelfIDOEM6).SelcallType)
    End Sub

End Class
