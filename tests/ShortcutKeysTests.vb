Imports Xunit
Imports System.Reflection
Imports System.Windows.Forms
Imports Series2000
Imports Series2000.Gui.FormsNative

' The main window's menu shortcut keys under Xvfb: the key goes to the focused grid's key
' processing, which hands it up to the form, as a key press on the grid does.
Public Class ShortcutKeysTests

    <Fact>
    Public Sub CtrlShiftEOnAPackOpensThePackEditor()
        ' A list holding the template pack, as the build ships it.
        Dim app As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "keys-" & Guid.NewGuid().ToString("N"))).FullName
        Dim list As String = IO.Path.Combine(app, "clients.brt")
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(NativeMainWin).Assembly.Location), "resource", "db", "default.brt"), list)
        ApplicationSettings.GetInstance.TransceiverDatabasePath = list
        GetType(NativeMainWin).Assembly.GetType("Series2000.globals").GetField("AppPath").SetValue(Nothing, app)
        Dim form As New NativeMainWin
        form.Show()

        ' The row picked as a click picks it; the grid's Paint enables the pack's menu items.
        Dim grid As DataGrid = CType(form.Controls.Find("DataGridTransceiver", True)(0), DataGrid)
        grid.Focus()
        grid.CurrentRowIndex = 0
        grid.Select(0)
        grid.Refresh()

        Dim shown As String = Nothing
        Dim poll As New Timer With {.Interval = 100}
        AddHandler poll.Tick, Sub()
                                  For Each f As Form In Application.OpenForms
                                      If TypeOf f Is TransceiverConfiguration AndAlso f.Visible Then
                                          poll.Stop()
                                          shown = f.Text
                                          CType(f.Controls.Find("btnCancel", True)(0), Button).PerformClick()
                                          Return
                                      End If
                                  Next
                              End Sub
        poll.Start()
        Dim keyDown As Message = Message.Create(grid.Handle, &H100, New IntPtr(Keys.E), IntPtr.Zero)
        Dim taken As Boolean = CBool(GetType(Control).GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {keyDown, Keys.Control Or Keys.Shift Or Keys.E}))
        poll.Stop()
        form.Close()

        Assert.True(taken)
        Assert.Equal("Transceiver Configuration - Default", shown)
    End Sub

End Class
