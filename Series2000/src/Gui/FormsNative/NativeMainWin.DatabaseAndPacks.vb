' Runs the main window's database and transceiver-pack workflow: at load it keeps a single
' instance, binds the transceiver grid and opens a client database from the command line or from
' the saved setting. Opening, creating and closing a database all go through CloseDatabase first,
' then rebind m_Transceivers to DataGridTransceiver and store the path in ApplicationSettings, so
' the next launch reopens it. Each device operation (send, receive, unlock, erase, open pack)
' first checks the communication password, then runs a modal progress form whose TaskFinished
' event closes it. m_ActiveDatabase being empty marks the no-database state that the client
' actions and the edit dialog test. The grid's Paint handler recomputes which selection-dependent
' menu and toolbar items are enabled.
Option Explicit On

Imports BusinessLogicLayer = BLL
Imports CustomDataGrid
Imports Comms
Imports SeriesSoftware.ALE

Namespace Gui.FormsNative
    Partial Public Class NativeMainWin
        Inherits System.Windows.Forms.Form

#Region " Const "
        ''' <summary>
        ''' Base window title; CloseDatabase restores it and ShowDatabasePathInDialogTitle appends
        ''' the open file's name to it.
        ''' </summary>
        Private Const FORM_BASE_TITLE As String = "2000 Series Programming Software"
#End Region

#Region " Time Sync "
#End Region

#Region " Private Var "
#End Region

#Region " Controls "
#End Region

#Region " Event Implementation "

        ''' <summary>
        ''' Startup sequence: instance check, device-change subscription, grid setup, then database
        ''' selection. The grid must be set up before OpenClientDatabase binds data to it.
        ''' </summary>
        Private Sub MainWin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim m_Args() As String
            Dim dbPath As String


            ' Allow only one instance
            Dim allRunningProcesses() As Process = Process.GetProcessesByName( _
            Process.GetCurrentProcess.ProcessName)
            ' The process list includes this process, so an upper bound above zero means at least
            ' two processes share this name. For example, with two running processes UBound
            ' returns 1, and this new one closes and ends.
            If UBound(allRunningProcesses) > 0 Then
                Me.Close()
                End
            End If

            PictureBoxEltalorLogo.BackColor = Color.Transparent
            ' Subscribes to the device-change event on the shared ComDevice instance, which the
            ' pack operations below also receive.
            AddHandler Comms.ComDevice.GetInstance.DeviceChanged, AddressOf ComDevice_DeviceChanged

            DisableInfraredMonitorService()

            Me.Text = FORM_BASE_TITLE
            DatagridUtil.DefaultDatagrid = Me.DataGridTransceiver  ' So that it is accessible from the grid handler class
            SetupDatagridStyle(Me.DataGridTransceiver, m_Transceivers)

            dbPath = ""
            m_Args = Environment.GetCommandLineArgs()
            ' GetCommandLineArgs puts the executable path at index 0, so a length of exactly 2
            ' means one argument, taken as the database path. Any other count falls back to the
            ' saved setting.
            If m_Args.Length = 2 Then
                dbPath = m_Args(1)
            Else
                dbPath = ApplicationSettings.GetInstance.TransceiverDatabasePath()
            End If
            ' When the path names no existing file, the saved setting is cleared so later launches
            ' do not retry it, and the window starts in the no-database state.
            If IO.File.Exists(dbPath) Then
                OpenClientDatabase(dbPath)
            Else
                ApplicationSettings.GetInstance.TransceiverDatabasePath = String.Empty
                DatabaseClosedDisableGUIControls()
            End If

            ' Calls the transport-medium click handler once, with no sender and empty arguments,
            ' so its effects apply before the user interacts.
            Me.cboTransportMedium_Click(Nothing, System.EventArgs.Empty)
        End Sub


#End Region

#Region " Database Functions "

        ''' <summary>
        ''' Enables only the items that need an open database but no selection. Selection-dependent
        ''' items are managed by DataGridTransceiver_Paint.
        ''' </summary>
        Private Sub DatabaseOpenedEnableGUIControls()
            MenuItemFileCloseClientList.Enabled = True
            MenuItemFilePageSetup.Enabled = True
            MenuItemFilePrint.Enabled = True
            MenuItemFilePrintPreview.Enabled = True
            MenuItemClientsAdd.Enabled = True
            MenuItemClientsImport.Enabled = True

            tsbAdd.Enabled = True

            MenuItemTransceiverReceive.Enabled = True
            tsbReceivePack.Enabled = True
        End Sub

        ''' <summary>
        ''' Mirror of DatabaseOpenedEnableGUIControls, called from CloseDatabase and at startup when
        ''' no database file exists.
        ''' </summary>
        Private Sub DatabaseClosedDisableGUIControls()
            MenuItemFileCloseClientList.Enabled = False
            MenuItemFilePageSetup.Enabled = False
            MenuItemFilePrint.Enabled = False
            MenuItemFilePrintPreview.Enabled = False
            MenuItemClientsAdd.Enabled = False
            MenuItemClientsImport.Enabled = False

            tsbAdd.Enabled = False

            MenuItemTransceiverReceive.Enabled = False
            tsbReceivePack.Enabled = False

            ' Also clears any copied item, so a copy taken from a closed database cannot be pasted
            ' later.
            ClearCopy()
        End Sub

#End Region

#Region " Communcation Methods "

        ''' <summary>
        ''' Sends the selected transceiver through the shared ComDevice. It does nothing when the
        ''' password check fails.
        ''' </summary>
        Private Sub SendPack()
            Dim passwordChecked As Boolean
            passwordChecked = CheckCommunicationPassword()
            If passwordChecked = False Then
                Exit Sub
            End If

            Dim sendPackForm As SendPackProgressForm
            Try
                sendPackForm = New SendPackProgressForm(Me.GetSelectedTransceiver(), ComDevice.GetInstance)
                AddHandler sendPackForm.TaskFinished, AddressOf SendTransceiverPackFinished
                ' Blocks until the progress form closes, which SendTransceiverPackFinished does
                ' when the task reports completion.
                sendPackForm.ShowDialog(Me)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Cannot Send Transceiver Pack", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                ' If construction threw, sendPackForm is Nothing here; the inner Catch absorbs the
                ' resulting error so the outer failure message stands alone.
                Try
                    sendPackForm.Dispose()
                    RemoveHandler sendPackForm.TaskFinished, AddressOf SendTransceiverPackFinished
                Catch ex As Exception
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Closes the progress form whether or not the task was cancelled; both branches act the
        ''' same.
        ''' </summary>
        Private Sub SendTransceiverPackFinished(ByVal sender As Object, ByVal Cancelled As Boolean)
            Dim actualSender As SendPackProgressForm
            actualSender = CType(sender, SendPackProgressForm)
            If Cancelled = True Then
                actualSender.Close()
            Else
                actualSender.Close()
            End If
        End Sub

        ''' <summary>
        ''' Receives a pack from the device into m_Transceivers. Binding, collection events and grid
        ''' layout are suspended while the receive form changes the collection, so the grid does not
        ''' react to each change.
        ''' </summary>
        Private Sub ReceivePack()
            Dim passwordChecked As Boolean = CheckCommunicationPassword()
            If passwordChecked = False Then
                Exit Sub
            End If

            Dim bmTransceivers As BindingManagerBase = Me.BindingContext(m_Transceivers, String.Empty)
            Dim receivePackForm As ReceivePackProgressForm
            Try
                bmTransceivers.SuspendBinding()
                m_Transceivers.SuspendEvents()
                Me.DataGridTransceiver.SuspendLayout()
                ' Disabling the grid also makes DataGridTransceiver_Paint return early, so menu
                ' states are not recomputed mid-receive.
                Me.DataGridTransceiver.Enabled = False

                receivePackForm = New ReceivePackProgressForm(m_Transceivers, ComDevice.GetInstance)
                AddHandler receivePackForm.TaskFinished, AddressOf Me.ReceivedTransceiverPackFinished
                receivePackForm.ShowDialog(Me)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Cannot Load Transceiver Pack", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                Try
                    ' Resuming events, binding and layout and re-enabling the grid come first in
                    ' this block. They therefore run even if reading receivePackForm afterwards
                    ' throws and the inner Catch discards the rest.
                    m_Transceivers.ResumeEvents()
                    bmTransceivers.ResumeBinding()
                    Me.DataGridTransceiver.ResumeLayout()
                    Me.DataGridTransceiver.Enabled = True
                    ' On success the list is re-sorted and the newly created transceiver is found
                    ' again by ID. For example, if sorting places it at index 3, row 3 is
                    ' selected.
                    If receivePackForm.Success = True Then
                        m_Transceivers.SortAllTransceivers()
                        Dim nIndex As Integer
                        For nIndex = 0 To m_Transceivers.Count - 1
                            If m_Transceivers.LastTransceiverCreated.TransceiverID.Equals(m_Transceivers(nIndex).TransceiverID) Then
                                Me.DataGridTransceiver.Select(nIndex)
                                Exit For
                            End If
                        Next
                    End If

                    receivePackForm.Dispose()
                    RemoveHandler receivePackForm.TaskFinished, AddressOf ReceivedTransceiverPackFinished
                Catch ex As Exception
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Closes the receive form; cancelled and completed cases are handled identically.
        ''' </summary>
        Private Sub ReceivedTransceiverPackFinished(ByVal sender As Object, ByVal Cancelled As Boolean)
            If Cancelled = True Then
                Dim receivePackForm As ReceivePackProgressForm = CType(sender, ReceivePackProgressForm)
                receivePackForm.Close()
            Else
                Dim receivePackForm As ReceivePackProgressForm = CType(sender, ReceivePackProgressForm)
                receivePackForm.Close()
            End If
        End Sub

#End Region

#Region " Client Methods "

        ''' <summary>
        ''' Opens the add dialog on the current collection. On OK it re-sorts and selects the added
        ''' transceiver by matching its ID against each row in order. Any exception is discarded.
        ''' </summary>
        Private Sub ShowAddClientDialog()
            Try
                Dim form As AddTransceiver = New AddTransceiver(m_Transceivers)
                form.ShowDialog(Me)
                If form.DialogResult = DialogResult.OK Then
                    m_Transceivers.SortAllTransceivers()
                    Dim nIndex As Integer
                    For nIndex = 0 To m_Transceivers.Count - 1
                        If form.Transceiver.TransceiverID.Equals(m_Transceivers(nIndex).TransceiverID) Then
                            Me.DataGridTransceiver.Select(nIndex)
                            Exit For
                        End If
                    Next
                End If
                form.Dispose()
            Catch ex As Exception
            Finally
            End Try
        End Sub

        ''' <summary>
        ''' Edits a transceiver in place, then re-sorts, because an edit can change the row's sort
        ''' position. The edited entry is located by ID and reselected.
        ''' </summary>
        Private Sub ShowEditClientDialog(ByVal Transceiver As BLL.Transceiver.TransceiverInfo)
            Dim allTemp As BusinessLogicLayer.SelfId.SelfIdInfoCollection = Transceiver.GetSelfIdEntries()
            Dim form As EditTransceiver = New EditTransceiver(Transceiver, Transceiver.SelfIDs)
            form.ShowDialog(Me)
            Me.DataGridTransceiver.UnSelect(Me.DataGridTransceiver.CurrentRowIndex) ' Workaround for grid not refreshing
            m_Transceivers.SortAllTransceivers()
            Dim nIndex As Integer
            For nIndex = 0 To m_Transceivers.Count - 1
                ' The search stops at the first ID match. If none matches, no row is selected.
                If form.m_Transceiver.TransceiverID.Equals(m_Transceivers(nIndex).TransceiverID) Then
                    Me.DataGridTransceiver.Select(nIndex)
                    Exit For
                End If
            Next
            form.Dispose()
        End Sub

#End Region

#Region " Database Methods "

        ''' <summary>
        ''' Asks for a new .brt file name and runs the create-database progress form. The caller's
        ''' delegate handles its TaskFinished event. It returns the chosen file name, or Nothing
        ''' when the dialog is cancelled, because the variable is never assigned then.
        ''' </summary>
        Private Function ShowNewClientDatabaseDialog(ByVal delegateCreateDatabaseFinished As CreateDatabaseFinishedDelegate) As String
            Dim newDatabaseFilename As String
            Dim form As New SaveFileDialog()
            form.Title = "New Client Database"
            form.Filter = "Client Database (*.brt)|*.brt|All Files (*.*)|*.*"
            form.RestoreDirectory = False
            If form.ShowDialog() = DialogResult.OK Then
                newDatabaseFilename = form.FileName
                Dim createDatabaseForm As CreateDatabaseProgressForm
                Try
                    createDatabaseForm = New CreateDatabaseProgressForm(newDatabaseFilename, False)
                    ' Binding AddressOf the delegate's Invoke lets the caller choose the
                    ' completion handler, such as CreateDatabaseFinished, which adopts the new
                    ' collection.
                    AddHandler createDatabaseForm.TaskFinished, AddressOf delegateCreateDatabaseFinished.Invoke
                    createDatabaseForm.ShowDialog(Me)
                Catch ex As Exception
                    MessageBox.Show("Exception Thrown", "Cannot Open Database", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' A failure leaves no saved path, so the next startup does not try to open the
                    ' half-created file.
                    ApplicationSettings.GetInstance.TransceiverDatabasePath = String.Empty
                Finally
                    Try
                        createDatabaseForm.Dispose()
                        RemoveHandler createDatabaseForm.TaskFinished, AddressOf delegateCreateDatabaseFinished.Invoke
                        createDatabaseForm.Close()
                    Catch ex As Exception
                    End Try
                End Try
            End If
            form.Dispose()

            Return newDatabaseFilename
        End Function

        ''' <summary>
        ''' Completion handler for database creation. It takes the new collection and file name from
        ''' the progress form, then follows the same binding steps as OpenDatabaseFinished.
        ''' </summary>
        Private Sub CreateDatabaseFinished(ByVal Sender As Object)
            ' Closing first resets the grid, title, setting and controls, so the old database's
            ' state does not mix with the new one.
            Me.CloseDatabase()
            Dim form As CreateDatabaseProgressForm = CType(Sender, CreateDatabaseProgressForm)
            Me.m_Transceivers = form.CreateDatabaseWorker.TransceiverCollection
            Me.m_ActiveDatabase = form.DatabaseFilename

            ' The table style's MappingName must equal the bound list's type name, or the grid
            ' ignores the custom style for that source.
            m_tableStyle.MappingName = m_Transceivers.GetType.Name
            Me.DataGridTransceiver.DataSource = m_Transceivers
            Me.DataGridTransceiver.DataMember = String.Empty

            ShowDatabasePathInDialogTitle()

            ' Saving the path here is what startup reads back to reopen this database
            ' automatically.
            ApplicationSettings.GetInstance.TransceiverDatabasePath = m_ActiveDatabase

            form.Close()

            DatabaseOpenedEnableGUIControls()
        End Sub

        ''' <summary>
        ''' Completion handler for opening a database. When cancelled, it closes the form and
        ''' returns to the no-database state. Otherwise it binds the loaded collection, updates the
        ''' title and setting, and enables the database controls.
        ''' </summary>
        Private Sub OpenDatabaseFinished(ByVal sender As Object, ByVal Cancelled As Boolean)
            Dim form As OpenDatabaseProgressForm
            form = CType(sender, OpenDatabaseProgressForm)
            If Cancelled = True Then
                form.Close()
                CloseDatabase()
            Else
                Me.m_Transceivers = form.OpenDatabaseWorker.TransceiverCollection
                Me.m_ActiveDatabase = form.DatabaseFilename

                m_tableStyle.MappingName = m_Transceivers.GetType.Name
                Me.DataGridTransceiver.DataSource = m_Transceivers
                Me.DataGridTransceiver.DataMember = String.Empty

                ShowDatabasePathInDialogTitle()

                ApplicationSettings.GetInstance.TransceiverDatabasePath = m_ActiveDatabase

                form.Close()

                DatabaseOpenedEnableGUIControls()
            End If
        End Sub

        ''' <summary>
        ''' Always closes the current database first, so a failed open leaves the window in the
        ''' no-database state rather than showing the previous file.
        ''' </summary>
        Private Sub OpenClientDatabase(ByVal filename As String)
            Dim openDatabaseForm As OpenDatabaseProgressForm
            Try
                CloseDatabase()
                openDatabaseForm = New OpenDatabaseProgressForm(filename, "Open Database")
                AddHandler openDatabaseForm.TaskFinished, AddressOf OpenDatabaseFinished
                openDatabaseForm.ShowDialog(Me)
            Catch ex As OleDb.OleDbException
                MessageBox.Show("The chosen file is already open by another program." & _
                vbCrLf & "Please close the file and try again.", _
                "Cannot Open Database", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Catch ex As Exception
                MessageBox.Show("Exception Thrown", "Cannot Open Database", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                Try
                    openDatabaseForm.Dispose()
                    RemoveHandler openDatabaseForm.TaskFinished, AddressOf OpenDatabaseFinished
                Catch ex As Exception
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Shows a file picker filtered to .brt files and opens the chosen file. Cancelling leaves
        ''' the current database untouched.
        ''' </summary>
        Private Sub ShowOpenClientDatabaseDialog()
            Dim form As New OpenFileDialog()
            form.Title = "Open Client Database"
            form.Filter = "Client Database (*.brt)|*.brt|All Files (*.*)|*.*"
            form.RestoreDirectory = False
            If form.ShowDialog() = DialogResult.OK Then
                OpenClientDatabase(form.FileName)
            End If
            form.Dispose()
        End Sub

        Private Sub ShowDatabasePathInDialogTitle()
            ' FileInfo.Name keeps only the file name, so a path ending in clients.brt gives the
            ' title suffix " - clients.brt".
            Dim tempFilename As String = (New System.IO.FileInfo(m_ActiveDatabase)).Name
            Me.Text = FORM_BASE_TITLE & " - " & tempFilename
        End Sub

        ''' <summary>
        ''' Resets every marker of an open database: grid source, m_ActiveDatabase, title, saved
        ''' path and database-dependent controls. Callers then test m_ActiveDatabase against
        ''' String.Empty.
        ''' </summary>
        Private Sub CloseDatabase()
            Me.DataGridTransceiver.DataSource = Nothing
            m_ActiveDatabase = String.Empty
            Me.Text = FORM_BASE_TITLE
            ApplicationSettings.GetInstance.TransceiverDatabasePath = String.Empty
            DatabaseClosedDisableGUIControls()
        End Sub

#End Region

#Region " DoComms "
        ''' <summary>
        ''' Unlocks a transceiver pack on the device behind a password check, using the same
        ''' progress-form pattern as SendPack. The dialog is shown without an owner.
        ''' </summary>
        Private Sub DoUnlockTransceiverPack()
            Dim passwordChecked As Boolean
            passwordChecked = CheckCommunicationPassword()
            If passwordChecked = False Then
                Exit Sub
            End If

            Dim unlockTransceiverForm As UnlockTransceiverProgressForm
            Try
                unlockTransceiverForm = New UnlockTransceiverProgressForm()
                AddHandler unlockTransceiverForm.TaskFinished, AddressOf Me.UnlockTransceiverPackFinished
                unlockTransceiverForm.ShowDialog()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error on Unlock Transceiver")
            Finally
                Try
                    unlockTransceiverForm.Dispose()
                    RemoveHandler unlockTransceiverForm.TaskFinished, AddressOf Me.UnlockTransceiverPackFinished
                Catch ex2 As Exception
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Closes the unlock progress form regardless of the cancelled flag.
        ''' </summary>
        Private Sub UnlockTransceiverPackFinished(ByVal sender As Object, ByVal cancelled As Boolean)
            Dim actualSender As UnlockTransceiverProgressForm
            actualSender = CType(sender, UnlockTransceiverProgressForm)
            actualSender.Close()
        End Sub

        ''' <summary>
        ''' Erases the E2 store on the device behind a password check, using the same progress-form
        ''' pattern as DoUnlockTransceiverPack.
        ''' </summary>
        Private Sub DoEraseTransceiverPack()
            Dim passwordChecked As Boolean = CheckCommunicationPassword()
            If passwordChecked = False Then Exit Sub

            Dim eraseForm As EraseE2ProgressForm
            Try
                eraseForm = New EraseE2ProgressForm()
                AddHandler eraseForm.TaskFinished, AddressOf Me.EraseTransceiverE2Finished
                eraseForm.ShowDialog()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error on Erase E2")
            Finally
                Try
                    eraseForm.Dispose()
                    RemoveHandler eraseForm.TaskFinished, AddressOf Me.EraseTransceiverE2Finished
                Catch ex2 As Exception
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Closes the erase progress form regardless of the cancelled flag.
        ''' </summary>
        Private Sub EraseTransceiverE2Finished(ByVal sender As Object, ByVal cancelled As Boolean)
            Dim actualSender As EraseE2ProgressForm
            actualSender = CType(sender, EraseE2ProgressForm)
            actualSender.Close()
        End Sub
#End Region

#Region "Do Client"
        ''' <summary>
        ''' Editing needs both an open database and a selected transceiver. If either is missing,
        ''' the open-database prompt is shown, even when a database is open and only the selection
        ''' is empty.
        ''' </summary>
        Private Sub DoClientsEditOption()
            Dim myTransceiver As BusinessLogicLayer.Transceiver.TransceiverInfo = GetSelectedTransceiver()
            If m_ActiveDatabase <> String.Empty AndAlso Not myTransceiver Is Nothing Then
                ShowEditClientDialog(myTransceiver)
            Else
                ShowQuestionOpenDatabase()
            End If
        End Sub

        ''' <summary>
        ''' Adding only needs an open database; otherwise the user is offered the open dialog.
        ''' </summary>
        Private Sub DoClientsAddOption()
            If m_ActiveDatabase <> String.Empty Then
                ShowAddClientDialog()
            Else
                ShowQuestionOpenDatabase()
            End If
        End Sub

        ''' <summary>
        ''' Deletes every selected row after confirmation, then saves the collection with Update.
        ''' </summary>
        Private Sub DoClientsDeleteOption()
            If m_ActiveDatabase <> String.Empty Then
                Dim result As DialogResult = MessageBox.Show("Are you sure you wish to delete the selected transceiver packs?", "Delete transceiver packs?", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                If result = Windows.Forms.DialogResult.Yes Then
                    Dim selectedLines As ArrayList = New ArrayList
                    Dim nLine As Integer
                    ' Selected items are gathered by reference before any deletion, so removing
                    ' entries cannot shift the indices still being scanned.
                    For nLine = 0 To m_Transceivers.Count - 1
                        If Me.DataGridTransceiver.IsSelected(nLine) Then
                            selectedLines.Add(m_Transceivers(nLine))
                        End If
                    Next
                    Dim transceiver As BusinessLogicLayer.Transceiver.TransceiverInfo
                    For Each transceiver In selectedLines
                        transceiver.Delete()
                    Next
                    m_Transceivers.Update()

                    ' Detaching and reattaching the data source forces the grid to rebuild its
                    ' rows from the changed collection.
                    DataGridTransceiver.DataSource = Nothing
                    DataGridTransceiver.DataMember = Nothing

                    DataGridTransceiver.DataSource = m_Transceivers
                    DataGridTransceiver.DataMember = String.Empty

                    ' CurrentRowIndex is negative when no row remains, for example after deleting
                    ' the last transceiver; then nothing is selected.
                    If DataGridTransceiver.CurrentRowIndex >= 0 Then
                        DataGridTransceiver.Select(DataGridTransceiver.CurrentRowIndex)
                    End If
                End If
            Else
                ShowQuestionOpenDatabase()
            End If
        End Sub

        ''' <summary>
        ''' Offers to open a database. OK shows the file picker; Cancel leaves the state unchanged.
        ''' </summary>
        Private Sub ShowQuestionOpenDatabase()
            Dim dbMessageBoxCaption As String = "No Database is Opened"
            Dim dbMessageBoxDescription As String = "You must open a database to perform this action." & Chr(13) & Chr(10) & _
            "Do you want to open a database now?"

            Dim result As DialogResult = MessageBox.Show(dbMessageBoxDescription, dbMessageBoxCaption, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If result = Windows.Forms.DialogResult.OK Then
                ShowOpenClientDatabaseDialog()
            ElseIf result = Windows.Forms.DialogResult.Cancel Then
            End If
        End Sub

        ''' <summary>
        ''' Deletes one transceiver and saves the collection at once, without refreshing the grid
        ''' binding as DoClientsDeleteOption does.
        ''' </summary>
        Private Sub DeleteTransceiver(ByVal transceiver As BusinessLogicLayer.Transceiver.TransceiverInfo)
            transceiver.Delete()
            m_Transceivers.Update()
        End Sub
#End Region

#Region "Grid Click Event Handlers"
        ''' <summary>
        ''' Opens the editor for a double-clicked row unless exactly Ctrl is held, so Ctrl-clicks
        ''' used for multi-selection do not open it. Equals tests for Ctrl alone, so Ctrl+Shift
        ''' still opens it.
        ''' </summary>
        Private Sub DataGridTransceiver_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridTransceiver.DoubleClick
            If DataGridTransceiver.RowClicked >= 0 Then
                If Not Control.ModifierKeys.Equals(Keys.Control) Then
                    OpenEditTransceiverDialog()
                End If
            End If
        End Sub

        Private Sub DataGridTransceiver_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridTransceiver.KeyPress
            If DataGridTransceiver.CurrentRowIndex < 0 Then Exit Sub
            Dim iKeyCode As Integer = Asc(e.KeyChar)
            ' Key code 13 is Enter. The editor opens only when exactly one row is selected,
            ' matching the single-selection rule in the Paint handler.
            If iKeyCode = 13 Then
                Dim selectedRows As ArrayList = New ArrayList
                Dim iRow As Integer
                For iRow = 0 To m_Transceivers.Count - 1
                    If DataGridTransceiver.IsSelected(iRow) Then selectedRows.Add(iRow)
                Next
                If selectedRows.Count = 1 Then
                    Me.DataGridTransceiver.Select(Me.DataGridTransceiver.CurrentRowIndex)
                    OpenEditTransceiverDialog()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Recomputes selection-dependent menu and toolbar states on every repaint, since selection
        ''' changes repaint the grid.
        ''' </summary>
        Private Sub DataGridTransceiver_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DataGridTransceiver.Paint
            Dim iNumberOfTransceivers As Integer = 0
            If Not DataGridTransceiver.Enabled Then Exit Sub
            If Not DataGridTransceiver.DataSource Is Nothing Then
                ' The data source is cast to the transceiver collection to count rows. With no
                ' source the count stays 0, so no rows are treated as selected.
                iNumberOfTransceivers = CType(DataGridTransceiver.DataSource, BusinessLogicLayer.Transceiver.TransceiverInfoCollection).Count
            End If
            Dim selectedRows As ArrayList = New ArrayList
            Dim iRow As Integer
            For iRow = 0 To iNumberOfTransceivers - 1
                If DataGridTransceiver.IsSelected(iRow) Then selectedRows.Add(iRow)
            Next
            ' Single-row actions (edit, copy, send, print, ALE) need exactly one selected row. For
            ' example, with only row 2 of 5 selected the count is 1, they are enabled and row 2
            ' becomes current.
            If selectedRows.Count = 1 Then
                MenuItemClientsEdit.Enabled = True
                MenuItemClientsCopy.Enabled = True

                MenuItemTransceiverEdit.Enabled = True
                MenuItemALEConfig.Enabled = True
                MenuItemTransceiverSend.Enabled = True
                MenuItemTransceiverPrint.Enabled = True
                MenuItemTransceiverPrintPreview.Enabled = True

                MenuItemEditCopy.Enabled = True
                ' Paste availability is left to UpdatePasteStatus for one selection. In the other
                ' branch it is disabled directly.
                Me.UpdatePasteStatus()

                Me.tsbEdit.Enabled = True
                Me.tsbEditPack.Enabled = True
                Me.tsbEditAle.Enabled = True
                Me.tsbSendPack.Enabled = True
                DataGridTransceiver.CurrentRowIndex = CInt(selectedRows(0))
            Else
                MenuItemClientsEdit.Enabled = False
                MenuItemClientsCopy.Enabled = False

                MenuItemTransceiverEdit.Enabled = False
                MenuItemALEConfig.Enabled = False
                MenuItemTransceiverSend.Enabled = False
                MenuItemTransceiverPrint.Enabled = False
                MenuItemTransceiverPrintPreview.Enabled = False

                MenuItemEditCopy.Enabled = False
                MenuItemEditPaste.Enabled = False

                Me.tsbEdit.Enabled = False
                Me.tsbEditPack.Enabled = False
                Me.tsbEditAle.Enabled = False
                Me.tsbSendPack.Enabled = False
            End If
            ' Delete works on any number of selected rows, so it only needs at least one.
            If selectedRows.Count > 0 Then
                MenuItemClientsDelete.Enabled = True
                tsbDelete.Enabled = True
            Else
                MenuItemClientsDelete.Enabled = False
                tsbDelete.Enabled = False
            End If
        End Sub

#End Region

#Region " Opening Transceiver Config from Grid"

        ''' <summary>
        ''' Loads the selected pack through a progress form, then opens the configuration form with
        ''' the transceiver and its available and unavailable scan-table channel lists. It does
        ''' nothing without an open database.
        ''' </summary>
        Private Sub OpenEditTransceiverDialog()
            If m_ActiveDatabase = String.Empty Then Exit Sub

            Dim openTransceiverPackForm As OpenTransceiverPackProgressForm
            Try
                openTransceiverPackForm = New OpenTransceiverPackProgressForm(Me.GetSelectedTransceiver())
                AddHandler openTransceiverPackForm.TaskFinished, AddressOf OpenTransceiverPackFinished
                openTransceiverPackForm.ShowDialog()

                ' A failed load is reported unless the progress form ended with Abort, which the
                ' code treats as a user-initiated stop that needs no message.
                If openTransceiverPackForm.TaskCompletedSuccessfully = True Then
                    Dim nextForm As TransceiverConfiguration
                    Dim myTransceiver As BusinessLogicLayer.Transceiver.TransceiverInfo
                    Dim available() As ScanTableList
                    Dim unavailable() As ScanTableList
                    myTransceiver = openTransceiverPackForm.OpenTransceiverPackWorker.Transceiver
                    available = openTransceiverPackForm.OpenTransceiverPackWorker.ScanTableListChannelsAvailable
                    unavailable = openTransceiverPackForm.OpenTransceiverPackWorker.ScanTableListChannelsUnavailable
                    nextForm = New TransceiverConfiguration(myTransceiver, available, unavailable)

                    nextForm.ShowDialog(Me)
                    nextForm.Dispose()
                    ' Brings the main window back to the front after the configuration dialog
                    ' closes.
                    Me.Activate()
                ElseIf openTransceiverPackForm.DialogResult <> DialogResult.Abort Then
                    MessageBox.Show("Failed to Open Client", "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                openTransceiverPackForm.Dispose()
            Catch ex As Exception
            Finally
                Try
                    ' Handler removal is in Finally so it runs even when loading or configuration
                    ' throws; the outer Catch discards such exceptions silently.
                    RemoveHandler openTransceiverPackForm.TaskFinished, AddressOf Me.OpenTransceiverPackFinished
                Catch ex2 As Exception
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Closes the open-pack progress form. Success is then read from TaskCompletedSuccessfully,
        ''' not from this flag.
        ''' </summary>
        Private Sub OpenTransceiverPackFinished(ByVal sender As Object, ByVal Cancelled As Boolean)
            Dim actualSender As OpenTransceiverPackProgressForm
            actualSender = CType(sender, OpenTransceiverPackProgressForm)

            actualSender.Close()
        End Sub

        ''' <summary>
        ''' Closes the copy progress form regardless of the cancelled flag.
        ''' </summary>
        Private Sub CopyTransceiverFinished(ByVal sender As Object, ByVal Cancelled As Boolean)
            Dim actualSender As CopyTransceiverProgressForm
            actualSender = CType(sender, CopyTransceiverProgressForm)

            actualSender.Close()
        End Sub

#End Region

    End Class
End Namespace
