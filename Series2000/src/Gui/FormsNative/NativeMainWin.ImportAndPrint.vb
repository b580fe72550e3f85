' Handles the main window's menu commands for client lists and transceiver packs: copying,
' importing and converting databases, printing and previewing, help, and shortcut keys. Long jobs
' run in modal progress forms; each form raises TaskFinished, and its handler here reads the
' results and closes the form, which hands control back to the method that showed it. The grid is
' bound to the shared m_Transceivers collection through m_tableStyle, and the selection is read
' back through the form's CurrencyManager, so most transceiver commands first check
' IsDatabaseOpened and IsTransceiverSelected. Every print path takes its page and printer settings
' from the ApplicationSettings singleton that PrinterPageSetup edits. Grid column widths are
' written to m_ApplicationIni on closing and read back when the grid style is built.
Imports Series2000.Gui.Printer
Imports Series2000.Gui.Forms
Imports System.Net.Sockets
Imports System.IO
Imports System.Timers
Imports Series2000.Constants
Imports System.ServiceProcess
Imports System.Data.OleDb
Imports System.Globalization
Imports ALEGui
Imports Microsoft.Win32

Imports BLL.ClientDataSet
Imports BLL.Transceiver
Imports BLL
Imports Comms
Imports Series2000.Gui.Datagrid
Imports Series2000.Gui.Datagrid.Column
Imports DataGridTextBoxColumnReadOnly = Series2000.Gui.Datagrid.Column.DataGridTextBoxColumnReadOnly

Namespace Gui.FormsNative
Partial Public Class NativeMainWin
    Inherits System.Windows.Forms.Form

#Region "{ Public Test methods }"
#End Region

#Region "{ Data members }"

#End Region

#Region "{ Private Methods }"

    ''' <summary>
    ''' Copies one transceiver inside a modal progress form, then rebinds the grid so the copy shows
    ''' up in sorted order, and selects it.
    ''' </summary>
    Private Sub CopyTransceiver(ByVal transceiver As TransceiverInfo)
        Dim copyTransProgFrm As CopyTransceiverProgressForm

        Try
            ' The progress form gets the whole m_Transceivers collection, so the copy it creates
            ' (TransceiverCreated) is added to the same collection the grid displays.
            copyTransProgFrm = New CopyTransceiverProgressForm(transceiver, m_Transceivers)
            AddHandler copyTransProgFrm.TaskFinished, AddressOf CopyTransceiverFinished
            copyTransProgFrm.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Cannot Copy Transceiver", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            Try
                ' An Abort result marks a failed copy; any other result is treated as success and
                ' the grid is refreshed.
                If copyTransProgFrm.DialogResult <> Windows.Forms.DialogResult.Abort Then
                    ' Setting DataSource and DataMember to Nothing first makes the grid drop its
                    ' current binding, so binding the same collection again makes it reread the
                    ' rows, including the new copy.
                    Me.DataGridTransceiver.DataSource = Nothing
                    Me.DataGridTransceiver.DataMember = Nothing

                    Me.DataGridTransceiver.DataSource = m_Transceivers
                    Me.DataGridTransceiver.DataMember = String.Empty
                    ' Sorting happens before the search below, so the index found matches the
                    ' row's sorted position in the grid.
                    m_Transceivers.SortAllTransceivers()

                    Dim i As Integer
                    ' Linear search for the new copy by TransceiverID; the first match is selected
                    ' and the search stops, so a copy that is not found leaves nothing newly
                    ' selected.
                    For i = 0 To m_Transceivers.Count - 1
                        If copyTransProgFrm.TransceiverCreated.TransceiverID.Equals(m_Transceivers.Item(i).TransceiverID) Then
                            Me.DataGridTransceiver.Select(i)
                            Exit For
                        End If
                    Next
                Else
                    MessageBox.Show("Failed to Copy Client", "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                ' The dialog is disposed and the handler detached on both paths; the surrounding
                ' Try swallows any error raised during this cleanup.
                copyTransProgFrm.Dispose()
                RemoveHandler copyTransProgFrm.TaskFinished, AddressOf CopyTransceiverFinished
            Catch ex As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' TaskFinished handler for the import progress form; it runs while that form is still shown
    ''' modally by ImportClientDatabase, and closing it at the end lets that ShowDialog call return.
    ''' </summary>
    Private Sub ImportDatabaseFinished(ByVal sender As Object, ByVal Cancelled As Boolean)
        Dim importProgressFrm As OpenDatabaseProgressForm = CType(sender, OpenDatabaseProgressForm)

        If Cancelled = False Then
            ' The chosen file gets its own connection string and a collection separate from
            ' m_Transceivers, so reading it leaves the open list untouched until ImportTransceiver
            ' merges the chosen entries.
            Dim importedTransceivers As New TransceiverInfoCollection(CType(DatabaseConfig.Database.ConstructConnectionString(importProgressFrm.DatabaseFilename), String))
            importedTransceivers.GetAllTransceivers()
            ' The progress form is hidden, not closed, so the import dialog can be shown on top
            ' while this handler still needs the form's DatabaseFilename and its Close at the end.
            importProgressFrm.Hide()
            ' The grid's first table style is passed on so the import dialog can show the same
            ' columns as the main list.
            Dim importTrans As New ImportTransceiver(m_Transceivers, importedTransceivers, Me.DataGridTransceiver.TableStyles.Item(0))
            importTrans.ShowDialog(Me)

            If importTrans.DialogResult = DialogResult.OK Then
                m_Transceivers.SortAllTransceivers()
                Dim i As Integer
                ' Exit For leaves only the inner loop, so the outer loop goes on over every row:
                ' each grid row whose ID matches any imported transceiver gets selected, not just
                ' the first.
                For i = 0 To m_Transceivers.Count - 1
                    For Each importedTrans As TransceiverInfo In importTrans.ImportedTransceivers
                        If importedTrans.TransceiverID.Equals(m_Transceivers.Item(i).TransceiverID) Then
                            Me.DataGridTransceiver.Select(i)
                            Exit For
                        End If
                    Next
                Next
            End If
            importTrans.Dispose()
        End If
        ' Runs whether or not the import was cancelled, ending the progress form's modal loop.
        importProgressFrm.Close()
    End Sub

    ''' <summary>
    ''' Opens the file in a progress form whose TaskFinished handler, ImportDatabaseFinished, does
    ''' the actual import.
    ''' </summary>
    Private Sub ImportClientDatabase(ByVal filename As String)
        Dim importProgressFrm As OpenDatabaseProgressForm

        Try
            importProgressFrm = New OpenDatabaseProgressForm(filename, "Import Database")
            AddHandler importProgressFrm.TaskFinished, AddressOf ImportDatabaseFinished
            importProgressFrm.ShowDialog(Me)
        Catch ex As OleDbException
            MessageBox.Show("The chosen file is already open by another program." & vbNewLine & "Please close the file and try again.", "Cannot Open Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As Exception
            MessageBox.Show("Exception Thrown", "Cannot Import Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            Try
                ' Cleanup errors are swallowed so that a failed import still returns quietly to
                ' the main window.
                importProgressFrm.Dispose()
                RemoveHandler importProgressFrm.TaskFinished, AddressOf ImportDatabaseFinished
            Catch ex As Exception

            End Try
        End Try
    End Sub

    Private Sub ShowImportTransceiverDialog()
        Dim openFileDialog As New OpenFileDialog()

        openFileDialog.Title = "Import Client Database"
        openFileDialog.Filter = "2050 Client Database (*.brt)|*.brt|All Files (*.*)|*.*"
        ' RestoreDirectory is False, so the folder chosen here is not reset after the dialog
        ' closes.
        openFileDialog.RestoreDirectory = False

        If openFileDialog.ShowDialog() = DialogResult.OK Then
            ImportClientDatabase(openFileDialog.FileName)
        End If

        openFileDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Closing the form ends the ShowDialog call inside ConvertNonStandardDatabase's loop, which
    ''' then checks the result through the form's description label.
    ''' </summary>
    Private Sub ConvertNonStandardTransceiverFinished(ByVal sender As Object)
        Dim convertProgressFrm As ConvertNonStandardTransceiverProgressForm = CType(sender, ConvertNonStandardTransceiverProgressForm)
        convertProgressFrm.Close()
    End Sub

    ''' <summary>
    ''' Copies every row of the source database's Clients table into a new transceiver in the target
    ''' database, one progress form per client, in client name order.
    ''' </summary>
    Private Sub ConvertNonStandardDatabase(ByVal sourceFileName As String, ByVal targetFileName As String)

        ' The source is opened with the Jet OLE DB provider; the same connection string is given
        ' to each per-client progress form so it can read that client's data.
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sourceFileName & ";Jet OLEDB:Engine Type=5"

        Try
            Dim myConnection As New OleDbConnection(connectionString)

            Dim myOleDbCommand As New OleDbCommand("SELECT * FROM Clients ORDER BY [Client Name] ASC", myConnection)
            Dim myDataAdapter As New OleDbDataAdapter(myOleDbCommand)
            Dim myDataSet As New DataSet()

            Dim rows As DataRowCollection

            myDataAdapter.Fill(myDataSet, "Clients")

            ' The target collection is loaded separately from m_Transceivers, so converted clients
            ' go straight to the target file.
            Dim targetTransceivers As New TransceiverInfoCollection(CType(DatabaseConfig.Database.ConstructConnectionString(targetFileName), String))
            targetTransceivers.GetAllTransceivers()

            rows = myDataSet.Tables("Clients").Rows


            Dim iDelNonStandardId As Integer
            Dim i As Integer

            Dim copyNonStandardProgForm As ConvertNonStandardTransceiverProgressForm

            ' With, for example, 10 rows, the pass with i = 2 shows the title "Converting Client 3
            ' of 10".
            For i = 0 To rows.Count - 1
                Dim client_data_Row As DataRow = CType(rows.Item(i), DataRow)

                ' The source Client ID tells the progress form which source record to convert into
                ' newTrans.
                iDelNonStandardId = CInt(client_data_Row.Item("Client ID"))

                Dim newTrans As TransceiverInfo

                Try
                    ' The new transceiver is created and saved to the target before conversion, so
                    ' the progress form starts with a stored record to fill in.
                    newTrans = targetTransceivers.Create


                    targetTransceivers.Update()

                    copyNonStandardProgForm = _
                        New ConvertNonStandardTransceiverProgressForm(connectionString, _
                        "Converting Client " & (i + 1) & " of " & rows.Count, newTrans, iDelNonStandardId)


                    AddHandler copyNonStandardProgForm.TaskFinished, AddressOf ConvertNonStandardTransceiverFinished
                    copyNonStandardProgForm.ShowDialog(Me)

                    ' Success is judged only by the progress form's description label reading
                    ' exactly "Completed"; any other text counts as a failure.
                    If copyNonStandardProgForm.lblDescription.Text <> "Completed" Then
                        Dim strDialogTitle As String = "Failed to Convert Client"
                        Dim strClientName As String = CStr(client_data_Row.Item("Client Name"))

                        Dim result As DialogResult

                        ' Before the last row the user can choose to stop (No) or continue (Yes);
                        ' on the last row there is nothing left, so only OK is offered.
                        If i < rows.Count - 1 Then
                            result = MessageBox.Show("Database Error while converting " & strClientName & " - Continue with remaining clients?", _
                            strDialogTitle, MessageBoxButtons.YesNo)
                        Else
                            result = MessageBox.Show("Database Error while converting " & strClientName, strDialogTitle, MessageBoxButtons.OK)
                        End If

                        ' The partly converted transceiver is deleted and the deletion saved, so a
                        ' failed client leaves no record in the target.
                        newTrans.Delete()
                        targetTransceivers.Update()
                        If result = Windows.Forms.DialogResult.No Then
                            Exit For
                        End If

                    End If
                Finally
                    Try
                        ' Each pass disposes its form and detaches its handler, and any error
                        ' during that cleanup is swallowed so the loop goes on.
                        copyNonStandardProgForm.Dispose()
                        RemoveHandler copyNonStandardProgForm.TaskFinished, AddressOf ConvertNonStandardTransceiverFinished
                    Catch ex As Exception

                    End Try
                End Try
            Next i
        Catch ex As OleDbException
            ' Errors from opening or reading the source end the whole conversion; an
            ' OleDbException is shown as the file being in use, and anything else as a missing
            ' table.
            MessageBox.Show("The chosen file is already open by another program." & vbNewLine & "Please close the file and try again.", "Cannot Open Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As Exception
            MessageBox.Show("Missing data table", "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Given to ShowNewClientDatabaseDialog as the finish handler for creating the conversion
    ''' target; it only closes the creation progress form.
    ''' </summary>
    Private Sub TargetConvertDatabaseFinished(ByVal Sender As Object)
        Dim createProgressFrm As CreateDatabaseProgressForm = CType(Sender, CreateDatabaseProgressForm)
        createProgressFrm.Close()
    End Sub

    Private Sub ShowConvertDatabaseDialog()
        Dim openFileDialog As New OpenFileDialog()

        openFileDialog.Title = "Convert Client Database"
        openFileDialog.Filter = "950 Client Database (*.mdb)|*.mdb"
        openFileDialog.RestoreDirectory = False

        Dim dialogReslt As DialogResult
        Dim targetFilePathName As String
        ' Repeats while the user picks a source file but cancels creating the target, so they can
        ' pick again; the loop ends when the file dialog is cancelled or a target was made.
        Do
            dialogReslt = openFileDialog.ShowDialog()
            If dialogReslt = DialogResult.OK Then
                ' get database to convert into
                targetFilePathName = ShowNewClientDatabaseDialog(AddressOf TargetConvertDatabaseFinished)
                ' A Nothing target path means creating the target database was cancelled or
                ' failed, so nothing is converted.
                If Not targetFilePathName Is Nothing Then
                    ConvertNonStandardDatabase(openFileDialog.FileName, targetFilePathName)
                End If
            End If
        Loop Until dialogReslt <> DialogResult.OK OrElse Not targetFilePathName Is Nothing

        openFileDialog.Dispose()

    End Sub

    ''' <summary>
    ''' Reads the selection from the binding context's CurrencyManager rather than from the grid, so
    ''' the result is the bound TransceiverInfo even after sorting.
    ''' </summary>
    Private Function GetSelectedTransceiver() As TransceiverInfo
        Dim index As Integer

        Dim currencyManager As CurrencyManager = CType(Me.BindingContext(Me.DataGridTransceiver.DataSource), CurrencyManager)

        index = currencyManager.Position


        ' Position is -1 when the bound list is empty, and the method returns Nothing in that
        ' case.
        If Not index < 0 Then
            Return CType(currencyManager.List(index), TransceiverInfo)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Assumes a transceiver is selected; GetSelectedTransceiver returns Nothing otherwise, and the
    ''' property read then fails.
    ''' </summary>
    Private Function GetTransceiverIdOfSelectedRow() As Integer
        Return GetSelectedTransceiver.TransceiverID
    End Function


    ''' <summary>
    ''' Saves each column's width under the grid's name and the column's MappingName, the same pair
    ''' SetupDatagridStyle reads back when it builds the grid.
    ''' </summary>
    Private Sub MainWin_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim dataGridColumn As DataGridColumnStyle
        For Each dataGridColumn In Me.DataGridTransceiver.TableStyles.Item(0).GridColumnStyles
            m_ApplicationIni.SetValue(Me.DataGridTransceiver.Name, dataGridColumn.MappingName, dataGridColumn.Width)
        Next

        m_ApplicationIni.Save()
    End Sub

    ''' <summary>
    ''' Previews the whole client list of the active database, using the shared page and printer
    ''' settings so the preview matches what PrintClientList would print.
    ''' </summary>
    Private Sub PrintPreviewClientList()
        Dim oClient As New PrintClient(m_ActiveDatabase)
        Dim printPreviewDialogClient As New PrintPreviewDialog
        oClient.PrintDocument.DefaultPageSettings = ApplicationSettings.GetInstance.PageSettings
        oClient.PrintDocument.PrinterSettings = ApplicationSettings.GetInstance.PrinterSettings
        printPreviewDialogClient.Document = oClient.PrintDocument
        printPreviewDialogClient.WindowState = FormWindowState.Maximized
        printPreviewDialogClient.ShowDialog()
    End Sub
    ''' <summary>
    ''' Edits the page and printer settings held by ApplicationSettings in place: the dialog is
    ''' given those same objects, so confirmed changes apply to every later print and preview.
    ''' </summary>
    Private Sub PrinterPageSetup()
        Dim oClient As New PrintClient(m_ActiveDatabase)
        Dim pageSetupDialogClient As New System.Windows.Forms.PageSetupDialog
        pageSetupDialogClient.PageSettings = ApplicationSettings.GetInstance.PageSettings
        pageSetupDialogClient.PrinterSettings = ApplicationSettings.GetInstance.PrinterSettings
        ' Orientation and paper size are locked; only the printer and the margins can be changed.
        pageSetupDialogClient.AllowOrientation = False
        pageSetupDialogClient.AllowPaper = False
        pageSetupDialogClient.AllowPrinter = True
        pageSetupDialogClient.AllowMargins = True
        If pageSetupDialogClient.ShowDialog = Windows.Forms.DialogResult.OK Then
            If RegionInfo.CurrentRegion.IsMetric AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then
                ' Windows' dialog hands metric margins back 2.54 times too small, so each is scaled by
                ' 2.54 on the way out. Mono's dialog converts millimetres itself and needs no scaling.
                pageSetupDialogClient.PageSettings.Margins = Printing.PrinterUnitConvert.Convert(pageSetupDialogClient.PageSettings.Margins, Printing.PrinterUnit.ThousandthsOfAnInch, Printing.PrinterUnit.HundredthsOfAMillimeter)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs a selected transceiver; the menu handlers check IsTransceiverSelected before calling
    ''' this.
    ''' </summary>
    Private Sub PrintPreviewTransceiver()
        Dim oTrans As New PrintTransceiver(Me.GetSelectedTransceiver.TransceiverID, m_ActiveDatabase)
        Dim printPreviewDialogTransceiver As New PrintPreviewDialog

        oTrans.PrintDocument.DefaultPageSettings = ApplicationSettings.GetInstance.PageSettings
        oTrans.PrintDocument.PrinterSettings = ApplicationSettings.GetInstance.PrinterSettings

        printPreviewDialogTransceiver.Document = oTrans.PrintDocument
        printPreviewDialogTransceiver.WindowState = FormWindowState.Maximized
        printPreviewDialogTransceiver.ShowDialog()
    End Sub

    Private Sub PrintClientList()
        Dim oClient As New PrintClient(m_ActiveDatabase)
        Dim PrintDialog1 As New PrintDialog
        oClient.PrintDocument.DefaultPageSettings = ApplicationSettings.GetInstance.PageSettings
        oClient.PrintDocument.PrinterSettings = ApplicationSettings.GetInstance.PrinterSettings
        PrintDialog1.Document = oClient.PrintDocument
        PrintDialog1.AllowPrintToFile = False
        PrintDialog1.AllowSelection = False
        PrintDialog1.AllowSomePages = False
        ' Printing starts only when the print dialog is confirmed; whole-document printing is the
        ' only choice offered.
        If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            oClient.Print()
        End If
    End Sub

    ''' <summary>
    ''' Needs a selected transceiver; the menu handler checks IsTransceiverSelected before calling
    ''' this.
    ''' </summary>
    Private Sub PrintTransceiver()
        Dim oTrans As New PrintTransceiver(Me.GetSelectedTransceiver.TransceiverID, m_ActiveDatabase)
        Dim transceiverPrintDialog As New PrintDialog

        oTrans.PrintDocument.DefaultPageSettings = ApplicationSettings.GetInstance.PageSettings
        oTrans.PrintDocument.PrinterSettings = ApplicationSettings.GetInstance.PrinterSettings

        transceiverPrintDialog.Document = oTrans.PrintDocument
        transceiverPrintDialog.AllowPrintToFile = False
        transceiverPrintDialog.AllowSelection = False
        transceiverPrintDialog.AllowSomePages = False
        If transceiverPrintDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            oTrans.Print()
        End If

    End Sub

    ''' <summary>
    ''' A database counts as open when m_ActiveDatabase holds a non-empty path; in Visual Basic a
    ''' Nothing string also compares equal to String.Empty, so it counts as closed.
    ''' </summary>
    Private Function IsDatabaseOpened() As Boolean
        Dim isOpen As Boolean = False
        If Not m_ActiveDatabase = String.Empty Then
            isOpen = True
        End If
        Return isOpen
    End Function

    Private Function IsTransceiverSelected() As Boolean
        Dim isSelected As Boolean = True
        If GetSelectedTransceiver() Is Nothing Then
            isSelected = False
        End If
        Return isSelected
    End Function

    ''' <summary>
    ''' Builds the read-only column layout for the transceiver grid and binds the given collection;
    ''' the display columns map to properties of TransceiverInfo.
    ''' </summary>
    Private Sub SetupDatagridStyle(ByRef dg As Windows.Forms.DataGrid, ByRef transceivers As TransceiverInfoCollection)
        Dim columnStyle As DataGridColumnStyle

        columnStyle = New DataGridTextBoxColumnReadOnly
        columnStyle.MappingName = "ClientName"
        columnStyle.HeaderText = "Pack Name"
        columnStyle.Alignment = HorizontalAlignment.Left
        CType(columnStyle, DataGridTextBoxColumnReadOnly).ReadOnly = True
        columnStyle.Width = 150
        Me.m_tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly
        columnStyle.MappingName = "SerialNumber"
        columnStyle.HeaderText = "Serial Number"
        columnStyle.Alignment = HorizontalAlignment.Center
        CType(columnStyle, DataGridTextBoxColumnReadOnly).ReadOnly = True
        columnStyle.Width = 100
        Me.m_tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly
        columnStyle.MappingName = "SelfIDINT4AsString"
        columnStyle.HeaderText = "INT 1"
        CType(columnStyle, DataGridTextBoxColumnReadOnly).ReadOnly = True
        columnStyle.Width = 30
        Me.m_tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly
        columnStyle.MappingName = "SelfIDINT6AsString"
        columnStyle.HeaderText = "INT 2"
        CType(columnStyle, DataGridTextBoxColumnReadOnly).ReadOnly = True
        columnStyle.Width = 43
        Me.m_tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly
        columnStyle.MappingName = "SelfIDOEM4AsString"
        columnStyle.HeaderText = "OEM 1"
        CType(columnStyle, DataGridTextBoxColumnReadOnly).ReadOnly = True
        columnStyle.Width = 30
        Me.m_tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly
        columnStyle.MappingName = "SelfIDOEM6AsString"
        columnStyle.HeaderText = "OEM 2"
        CType(columnStyle, DataGridTextBoxColumnReadOnly).ReadOnly = True
        columnStyle.Width = 43
        Me.m_tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly
        columnStyle.MappingName = "DateModified"
        columnStyle.HeaderText = "Date Modified"
        CType(columnStyle, DataGridTextBoxColumnReadOnly).ReadOnly = True
        columnStyle.Width = 140
        Me.m_tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly
        columnStyle.MappingName = "DateCreated"
        columnStyle.HeaderText = "Date Created"
        CType(columnStyle, DataGridTextBoxColumnReadOnly).ReadOnly = True
        columnStyle.Width = 140
        Me.m_tableStyle.GridColumnStyles.Add(columnStyle)

        'Add default DataGrid column style
        DatagridUtil.CopyDefaultTableStyle(m_tableStyle)

        ' make datagrid readonly
        m_tableStyle.ReadOnly = True

        ' clear existing settings (for opening a different database)
        Me.DataGridTransceiver.TableStyles.Clear()

        ' add tablestyle into datagrid
        Me.DataGridTransceiver.TableStyles.Add(m_tableStyle)

        ' assign default column width settings on the datagrid
        Dim column As DataGridColumnStyle
        ' Looks up each column's width under the grid name and MappingName, the same keys
        ' MainWin_Closing writes, with the hard-coded widths above as the starting values.
        For Each column In Me.m_tableStyle.GridColumnStyles
            m_ApplicationIni.GetValue(Me.DataGridTransceiver.Name, column.MappingName, column.Width)
        Next

        ' assign datasource to datagrid
        Me.DataGridTransceiver.DataSource = transceivers
        ' DataMember is empty because the collection itself is the list being shown.
        Me.DataGridTransceiver.DataMember = String.Empty
    End Sub

    Private Sub ShowMainHelp()
        ' Opens the HTML help index under the application folder.
        System.Windows.Forms.Help.ShowHelp(CType(Me, System.Windows.Forms.Control), AppPath & "\help\index.html")
    End Sub

    Private Sub MainWin_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ShowMainHelp()
    End Sub

    ''' <summary>
    ''' F1 raises HelpRequested. Mono makes its own help request of the key, but only on the focused
    ''' window, and a control hands it to no parent: so the key is taken here, and raises the request
    ''' only where the form itself has no focus. So are the shortcut keys of the menu bar's drop-downs:
    ''' Windows runs them from the form's keys, Mono knows no item of a strip filled before its
    ''' ShortcutKeys were set, nor whose form a context strip given to a menu button belongs to.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' F1 is always consumed here, so the base class never handles it.
        If keyData = Keys.F1 Then
            If Not Me.Focused Then OnHelpRequested(New HelpEventArgs(Control.MousePosition))
            Return True
        End If
        ' Only the direct items of each top-level drop-down are searched, in menu order; the first
        ' enabled item with the matching shortcut is clicked, and a disabled item with the same
        ' shortcut is skipped.
        For Each menu As ToolStripDropDownItem In MainMenu.Items.OfType(Of ToolStripDropDownItem)()
            For Each item As ToolStripMenuItem In menu.DropDownItems.OfType(Of ToolStripMenuItem)()
                If item.ShortcutKeys = keyData AndAlso item.Enabled Then
                    item.PerformClick()
                    Return True
                End If
            Next
        Next
        ' Keys that match no item fall through to the normal form key processing.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Firmware update and unlock are enabled only while the infrared device type is active; any
    ''' other device type disables both.
    ''' </summary>
    Private Sub ComDevice_DeviceChanged(ByVal Sender As Object, ByVal ActiveComDevice As Comms.ComDeviceType)
        If ActiveComDevice = ComDeviceType.Infrared Then
            Me.MenuItemTransceiverUpdateFirmware.Enabled = True
            Me.MenuItemTransceiverUnlock.Enabled = True
        Else
            Me.MenuItemTransceiverUpdateFirmware.Enabled = False
            Me.MenuItemTransceiverUnlock.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Stops the infrared monitor service if that service is in use and running; unlike
    ''' ReinstateInfraredMonitorService, errors here are passed to the caller.
    ''' </summary>
    Private Sub DisableInfraredMonitorService()

        If ApplicationSettings.GetInstance.IsInfraredMonitorService = False Then
            Exit Sub
        End If

        Dim infraredMonitor As ServiceController

        infraredMonitor = ApplicationSettings.GetInstance.GetInfraredMonitorService
        If infraredMonitor.Status.Equals(ServiceControllerStatus.Running) Then
            infraredMonitor.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Puts the infrared monitor service back into the state recorded at startup: started if it was
    ''' running then, stopped otherwise. Any error from the service controller is swallowed.
    ''' </summary>
    Private Sub ReinstateInfraredMonitorService()

        If ApplicationSettings.GetInstance.IsInfraredMonitorService = False Then
            Exit Sub
        End If

        Try
            Dim infraredMonitor As ServiceController

            infraredMonitor = ApplicationSettings.GetInstance.GetInfraredMonitorService
            If ApplicationSettings.GetInstance.IsInfraredMonitorServiceOnStartupRunning Then
                If Not infraredMonitor.Status.Equals(ServiceControllerStatus.Running) Then
                    infraredMonitor.Start()
                End If
            Else
                If infraredMonitor.Status.Equals(ServiceControllerStatus.Running) Then
                    infraredMonitor.Stop()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


#End Region

    Private Sub MenuItemFileNewClientList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFileNewClientList.Click
        ShowNewClientDatabaseDialog(AddressOf CreateDatabaseFinished)
    End Sub

    Private Sub MenuItemFileOpenClientList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFileOpenClientList.Click
        ShowOpenClientDatabaseDialog()
    End Sub

    Private Sub MenuItemFileCloseClientList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFileCloseClientList.Click
        CloseDatabase()
    End Sub

    Private Sub MenuItemFileConvertClientList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFileConvertClientList.Click
        ShowConvertDatabaseDialog()
    End Sub

    Private Sub MenuItemFileEditDefaultTransceiverPacks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFileEditDefaultTransceiverPacks.Click
        ' Opens the default pack database shipped under the application's resource folder as the
        ' active list, so edits made afterwards are saved to that file.
        OpenClientDatabase(AppPath & "\resource\db\default.brt")
    End Sub

    Private Sub MenuItemFileOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFileOptions.Click
        Dim options As New FormOptions
        options.ShowDialog(Me)
    End Sub

    Private Sub MenuItemFilePageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFilePageSetup.Click
        PrinterPageSetup()
    End Sub

    Private Sub MenuItemFilePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFilePrint.Click
        If Me.IsDatabaseOpened Then
            PrintClientList()
        End If
    End Sub

    Private Sub MenuItemFilePrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFilePrintPreview.Click
        If Me.IsDatabaseOpened Then
            PrintPreviewClientList()
        End If
    End Sub

    Private Sub MenuItemFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFileExit.Click
        ' Close raises Closing first, so the column widths are saved before the application exits.
        Me.Close()
        Application.Exit()
    End Sub

    Private Sub MenuItemClientsAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClientsAdd.Click
        DoClientsAddOption()
    End Sub

    Private Sub MenuItemClientsEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClientsEdit.Click
        DoClientsEditOption()
    End Sub

    Private Sub MenuItemClientsDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClientsDelete.Click
        ' The open-database prompt is shown whenever either check fails, including when a database
        ' is open but no row is selected.
        If Me.IsDatabaseOpened AndAlso Me.IsTransceiverSelected Then
            DoClientsDeleteOption()
        Else
            ShowQuestionOpenDatabase()
        End If
    End Sub

    Private Sub MenuItemClientsCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClientsCopy.Click
        If Me.IsDatabaseOpened AndAlso Me.IsTransceiverSelected Then
            CopyTransceiver(Me.GetSelectedTransceiver)
        End If
    End Sub

    Private Sub MenuItemClientsImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClientsImport.Click
        If IsDatabaseOpened() Then
            ShowImportTransceiverDialog()
        End If
    End Sub

    Private Sub MenuItemTransceiverEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTransceiverEdit.Click
        If Me.IsDatabaseOpened AndAlso Me.IsTransceiverSelected Then
            OpenEditTransceiverDialog()
        Else
            ShowQuestionOpenDatabase()
        End If
    End Sub

    Private Sub MenuItemTransceiverALEConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemALEConfig.Click
        Dim trans As TransceiverInfo = GetSelectedTransceiver()
        If Not trans Is Nothing Then
            ' The configuration dialog gets the connection string of the collection that owns the
            ' transceiver, not of m_ActiveDatabase directly.
            Dim aleConfig As New ALEConfig(trans.TransceiverID, trans.Parent.ConnectionString)
            AddHandler aleConfig.ALEConfigChanged, AddressOf RespondToALEConfigChange

            aleConfig.ShowDialog()
            aleConfig.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Raised by the configuration dialog; it stamps the changed transceiver's DateModified and
    ''' saves through its owning collection, so the grid's Date Modified column reflects the change.
    ''' </summary>
    Private Sub RespondToALEConfigChange(ByVal TransceiverID As Integer)
        Dim trans As TransceiverInfo

        ' The loop does not stop at the first match, so every entry with that ID is stamped and
        ' saved.
        For Each trans In Me.m_Transceivers
            If trans.TransceiverID.Equals(TransceiverID) Then
                trans.DateModified = Date.Now
                trans.Parent.Update()
            End If
        Next
    End Sub

    Private Sub MenuItemTransceiverSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTransceiverSend.Click
        If Me.IsDatabaseOpened AndAlso Me.IsTransceiverSelected Then
            SendPack()
        Else
            ShowQuestionOpenDatabase()
        End If
    End Sub

    Private Sub MenuItemTransceiverReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTransceiverReceive.Click
        If Me.IsDatabaseOpened Then
            ReceivePack()
        Else
            ShowQuestionOpenDatabase()
        End If
    End Sub

    Private Sub MenuItemTransceiverPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTransceiverPrintPreview.Click
        If Me.IsDatabaseOpened AndAlso Me.IsTransceiverSelected Then
            PrintPreviewTransceiver()
        End If
    End Sub

    Private Sub MenuItemTransceiverPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTransceiverPrint.Click
        If Me.IsDatabaseOpened AndAlso Me.IsTransceiverSelected Then
            PrintTransceiver()
        End If
    End Sub

    Private Sub MenuItemTransceiverSendBlank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTransceiverSendBlank.Click
        DoEraseTransceiverPack()
    End Sub

    Private Sub MenuItemTransceiverUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTransceiverUnlock.Click
        DoUnlockTransceiverPack()
    End Sub

    Private Sub MenuItemTransceiverUpdateFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTransceiverUpdateFirmware.Click
        Dim validPassword As Boolean
        ' The file picker is shown only after the communication password has been checked, and
        ' nothing is sent if the check fails.
        validPassword = CheckCommunicationPassword()
        If validPassword Then
            Dim openFileDialog As New OpenFileDialog()

            openFileDialog.Title = "Select Eltalor Firmware Update File"
            openFileDialog.Filter = "Eltalor Firmware File (*.bin)|*.bin"
            openFileDialog.RestoreDirectory = False

            If openFileDialog.ShowDialog() = DialogResult.OK Then
                DoSendFirmwareUpdate(openFileDialog.FileName)
            End If

            openFileDialog.Dispose()
        End If
    End Sub

    Private Sub MenuItemSkinChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub MenuItemHelpHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemHelpHelp.Click
        Try
            ' Errors from opening the help file are swallowed so the menu item does nothing on
            ' failure.
            ShowMainHelp()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuItemHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemHelpAbout.Click
        Dim dlgAbout As New About
        dlgAbout.ShowDialog(Me)
        dlgAbout.Dispose()
    End Sub

    Private Sub HelpPDFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpPDFToolStripMenuItem.Click
        Try
            ' Opens the PDF manual under the application's help folder; as with the HTML help,
            ' errors are swallowed.
            System.Windows.Forms.Help.ShowHelp(CType(Me, System.Windows.Forms.Control), AppPath & "\help\Programming Software Manual.pdf")
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
