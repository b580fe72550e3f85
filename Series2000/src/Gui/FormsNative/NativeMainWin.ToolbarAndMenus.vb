' Provides the main window's toolbar, menu, communications-port and copy/paste handlers, plus the
' progress forms for sending and receiving transceiver packs and for creating a database. Each
' progress form starts a Background.Controller with its worker from the Load handler. The
' controller then calls back through IClient Start, Display, Failed and Completed, and Completed
' raises TaskFinished so the owner can react. Copy handlers keep one list of table entries from
' the selected transceiver in form-level fields, and the paste handlers merge that list into the
' currently selected transceiver before saving through Update. The transport combo box rebuilds
' its list of serial ports on each click, and the commLock flag keeps that rebuild from changing
' the active device.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports BLL
Imports Series2000.Gui.WorkerThread
Imports Series2000.DB
Imports Comms
Imports Series2000.Util
Imports BLL.Transceiver
Imports Series2000.ALE
Imports ALEGui.ALEConfig
Imports Series2000.Gui
Imports Series2000.Gui.QueryBox
Imports System.Drawing.Bitmap
Imports Series2000.Gui.Utility
Imports Series2000.Gui.Utility.ImageBuilder

Namespace Gui.FormsNative
Partial Public Class NativeMainWin
    Inherits System.Windows.Forms.Form

    'Transceiver Pack Send/Receive
    Private Class SendPackProgressForm
        Inherits FormProgress
        Implements Background.IClient

        ''' <summary>
        ''' Raised from Completed, on success and on cancel alike. The form does not close itself at
        ''' that point, so the subscriber decides when it closes.
        ''' </summary>
        Public Event TaskFinished(ByVal sender As Object, ByVal Cancelled As Boolean)

        'Private Properties for progress form
        Private m_Transceiver As TransceiverInfo
        ''' <summary>
        ''' Passed on to the worker in the Load handler; the form itself never uses it directly.
        ''' </summary>
        Private m_commDevice As ComDevice
        ''' <summary>
        ''' True between the controller's Start callback and either Completed or Failed.
        ''' Exit_Pressed reads it to decide whether the running task has to be cancelled before the
        ''' form closes.
        ''' </summary>
        Private m_SendTransceiverPackActive As Boolean = False
        ''' <summary>
        ''' Created in the Load handler, so Display and Completed can only read Percent after the
        ''' form has loaded.
        ''' </summary>
        Private m_Controller As Background.Controller
        Private m_SendTransceiverWorker As SendTransceiverPackWorker

        ''' <summary>
        ''' Only stores the arguments and sets the title. The worker and the controller are not
        ''' created until the form's Load event.
        ''' </summary>
        Public Sub New(ByVal transceiver As TransceiverInfo, ByVal commDevice As ComDevice)
            MyBase.New()

            'Set properties
            Me.m_Transceiver = transceiver
            Me.m_commDevice = commDevice

            SetTitle("Send Transceiver Pack")
        End Sub

        'IClient
        Private Sub Start(ByVal Controller As Background.Controller) Implements Background.IClient.Start
            ' Marks the task as running so that a later Exit press cancels it instead of just
            ' closing the form.
            m_SendTransceiverPackActive = True
            lblDescription.Text = String.Empty
            ProgressBar.Value = 0
            lblPercentage.Text = "0%"
        End Sub

        Private Sub Display(ByVal Text As String) Implements Background.IClient.Display
            lblDescription.Text = Text
            ' Progress comes from the controller's Percent, not from the text passed in. The bar
            ' and the label therefore always show the same value.
            ProgressBar.Value = m_Controller.Percent.ToString
            lblPercentage.Text = m_Controller.Percent.ToString & "%"

        End Sub

        ''' <summary>
        ''' Replaces the three known communications exceptions with short user messages. Any other
        ''' exception shows its message together with its stack trace.
        ''' </summary>
        Private Sub Failed(ByVal e As System.Exception) Implements Background.IClient.Failed
            Cursor = Cursors.Default
            Dim message As String = String.Empty

            If (TypeOf e Is Comms.TimeoutException) Then
                message = "Timeout Error - Check Connection"
            ElseIf (TypeOf e Is Comms.ChecksumException) Then
                message = "Checksum Error - Please Retry Last Operation"
            ElseIf (TypeOf e Is Comms.CommunicationException) Then
                message = "Communications Error - Check Connection"
            Else
                message = e.Message & Chr(13) & Chr(10) & e.StackTrace
            End If

            ' A ThreadAbortException closes the form without any message box. All other failures
            ' are reported before closing.
            If Not TypeOf e Is System.Threading.ThreadAbortException Then
                MsgBox(message, MsgBoxStyle.Critical)
            End If

            ' Cleared before Close so that no Cancel is sent for a task that has already ended.
            m_SendTransceiverPackActive = False
            Close()
        End Sub

        ''' <summary>
        ''' Shows the final percentage and raises TaskFinished with the cancel flag, but leaves the
        ''' form open; closing it is up to the TaskFinished handler or the Exit button.
        ''' </summary>
        Private Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed
            lblDescription.Text = "Completed"

            ProgressBar.Value = m_Controller.Percent.ToString
            lblPercentage.Text = m_Controller.Percent.ToString & "%"

            m_SendTransceiverPackActive = False

            RaiseEvent TaskFinished(Me, Cancelled)
        End Sub

        ''' <summary>
        ''' Ignored while the form is not Closeable. Otherwise the form closes, and a running
        ''' transfer is cancelled through the controller first.
        ''' </summary>
        Private Sub Exit_Pressed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ExitPressed
            If Not Closeable Then Exit Sub

            If Not m_SendTransceiverPackActive Then
                Close()
            Else
                m_Controller.Cancel()
                Close()
            End If
        End Sub

        ''' <summary>
        ''' Returns Nothing until the Load handler has run, because the worker is only created
        ''' there.
        ''' </summary>
        Public ReadOnly Property SendPackWorker() As SendTransceiverPackWorker
            Get
                Return m_SendTransceiverWorker
            End Get
        End Property

        Private Sub ReceivePackProgressForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' The worker receives the database connection of the transceiver's parent, so
            ' m_Transceiver.Parent must be set before this form is shown.
            m_SendTransceiverWorker = New SendTransceiverPackWorker(m_Transceiver, m_commDevice, m_Transceiver.Parent.ConnectionString)
            m_Controller = New Background.Controller(Me)
            ' Starting here ties the background task to the form's lifetime: it begins as soon as
            ' the form is displayed, whether or not it is shown modally.
            m_Controller.Start(m_SendTransceiverWorker)
        End Sub

    End Class

    ''' <summary>
    ''' Follows the same pattern as SendPackProgressForm, but works on a collection of transceivers
    ''' and records whether the receive finished without being cancelled.
    ''' </summary>
    Private Class ReceivePackProgressForm
        Inherits FormProgress
        Implements Background.IClient

        Public Event TaskFinished(ByVal sender As Object, ByVal Cancelled As Boolean)

        'Private Properties for progress form
        Private m_TransceiverCollection As TransceiverInfoCollection
        Private m_commDevice As ComDevice
        ''' <summary>
        ''' Starts as False and becomes True only in Completed when not cancelled. A failure or an
        ''' Exit press leaves it False, so callers can read it after the dialog closes.
        ''' </summary>
        Public Success As Boolean
        Private m_ReceiveTransceiverPackActive As Boolean = False
        Private m_Controller As Background.Controller
        Private m_ReceivceTransceiverWorker As ReceiveTransceiverPackWorker

        Public Sub New(ByVal transceiverCollection As TransceiverInfoCollection, ByVal commDevice As ComDevice)
            MyBase.New()

            'Set properties
            Me.m_TransceiverCollection = transceiverCollection
            Me.m_commDevice = commDevice
            Me.Success = False

            SetTitle("Receive Transceiver Pack")
        End Sub

        'IClient
        Private Sub Start(ByVal Controller As Background.Controller) Implements Background.IClient.Start
            m_ReceiveTransceiverPackActive = True
            lblDescription.Text = String.Empty
            ProgressBar.Value = 0
            lblPercentage.Text = "0%"
        End Sub

        Private Sub Display(ByVal Text As String) Implements Background.IClient.Display
            lblDescription.Text = Text
            ProgressBar.Value = m_Controller.Percent.ToString()
            lblPercentage.Text = m_Controller.Percent.ToString & "%"
        End Sub

        Private Sub Failed(ByVal e As System.Exception) Implements Background.IClient.Failed
            Cursor = Cursors.Default
            Dim message As String = String.Empty

            If (TypeOf e Is Comms.TimeoutException) Then
                message = "Timeout Error - Check Connection"
            ElseIf (TypeOf e Is Comms.ChecksumException) Then
                message = "Checksum Error - Please Retry Last Operation"
            ElseIf (TypeOf e Is Comms.CommunicationException) Then
                message = "Communications Error - Check Connection"
            Else
                ' Unlike the send form, unknown errors show only the exception message, without
                ' the stack trace.
                message = e.Message
            End If

            If Not TypeOf e Is System.Threading.ThreadAbortException Then
                MsgBox(message)
            End If

            m_ReceiveTransceiverPackActive = False
            Close()
        End Sub

        Private Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed
            lblDescription.Text = "Completed"

            ProgressBar.Value = m_Controller.Percent.ToString()
            lblPercentage.Text = m_Controller.Percent.ToString & "%"

            m_ReceiveTransceiverPackActive = False

            ' A cancelled run still raises TaskFinished, but Success stays False, so callers
            ' should check Success and not just rely on the event.
            If Not Cancelled Then Success = True

            RaiseEvent TaskFinished(Me, Cancelled)
        End Sub

        Private Sub Exit_Pressed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ExitPressed
            ' While a receive is running, the Exit button cancels it before closing.
            If Not Closeable Then Exit Sub

            If Not m_ReceiveTransceiverPackActive Then
                Close()
            Else
                m_Controller.Cancel()
                Close()
            End If
        End Sub

        ''' <summary>
        ''' Nothing until Load has created the worker.
        ''' </summary>
        Public ReadOnly Property TransceiverPackWorker() As ReceiveTransceiverPackWorker
            Get
                Return m_ReceivceTransceiverWorker
            End Get
        End Property

        Private Sub ReceivePackProgressForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' This worker gets no connection string, only the collection and the comms device.
            m_ReceivceTransceiverWorker = New ReceiveTransceiverPackWorker(m_TransceiverCollection, m_commDevice)
            m_Controller = New Background.Controller(Me)
            m_Controller.Start(m_ReceivceTransceiverWorker)
        End Sub

    End Class

#Region "Firmware Update Widow"

    ''' <summary>
    ''' Shows the firmware progress form modally. SendFirmwareUpdateFinished closes it when the task
    ''' ends, after which ShowDialog returns and the handler is detached and the form disposed.
    ''' </summary>
    Private Sub DoSendFirmwareUpdate(ByVal infile As String)
        Dim sendFirmware As SendFirmwareUpdateProgressForm
        Try
            sendFirmware = New SendFirmwareUpdateProgressForm(infile)
            AddHandler sendFirmware.TaskFinished, AddressOf SendFirmwareUpdateFinished
            sendFirmware.ShowDialog()
            RemoveHandler sendFirmware.TaskFinished, AddressOf SendFirmwareUpdateFinished
            sendFirmware.Dispose()

        Catch ex As Exception
            ' Any exception raised while building or showing the form is reported here. The
            ' cleanup that follows is wrapped in its own Try, so a second error during cleanup is
            ' discarded.
            System.Windows.Forms.MessageBox.Show(ex.Message, "Error on Sending Firmware")
            Try
                sendFirmware.Dispose()

                RemoveHandler sendFirmware.TaskFinished, AddressOf SendFirmwareUpdateFinished
            Catch ex2 As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' The sender is always the progress form that raised TaskFinished. Closing it ends the
    ''' ShowDialog call in DoSendFirmwareUpdate.
    ''' </summary>
    Private Sub SendFirmwareUpdateFinished(ByVal sender As Object, ByVal cancelled As Boolean)
        Dim sendFirmware As SendFirmwareUpdateProgressForm = CType(sender, SendFirmwareUpdateProgressForm)
        sendFirmware.Close()
    End Sub


#End Region

    '=============================================================================
    '				Private Methods
    '=============================================================================

#Region "Communication Password"

    ''' <summary>
    ''' Checks whether the user has to enter a password and, if so, prompts him
    ''' </summary>
    ''' <remarks>Returns:
    ''' true  -> if user has either entered correctly or the password is not set
    ''' false -> if the password was entered incorrectly or if he press cancel
    ''' </remarks>
    Private Function CheckCommunicationPassword() As Boolean
        ' Only read when a password is set. When no password is set the function skips the prompt
        ' and returns True.
        Dim IsCorrectPasswordEntered As Boolean

        If (ApplicationSettings.GetInstance().IsTransceiverCommunicationsPasswordSet()) Then
            Dim communicationsPasswordPrompt As New Series2000.Gui.FormsNative.CommunicationsPasswordPrompt()
            ' Modal, so IsCorrectPassword has its final value by the time this call returns. The
            ' prompt is disposed only after that value has been read.
            communicationsPasswordPrompt.ShowDialog(Me)
            IsCorrectPasswordEntered = communicationsPasswordPrompt.IsCorrectPassword
            communicationsPasswordPrompt.Dispose()
            If Not IsCorrectPasswordEntered Then Return False
        End If

        Return True
    End Function

#End Region

#Region "NativeToolbar"

    Private Sub tsbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNew.Click
        ShowNewClientDatabaseDialog(AddressOf CreateDatabaseFinished)
    End Sub

    Private Sub tsbOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpen.Click
        ShowOpenClientDatabaseDialog()
    End Sub

    Private Sub tsbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAdd.Click
        DoClientsAddOption()
    End Sub

    Private Sub tsbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        DoClientsEditOption()
    End Sub

    Private Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        ' Deleting, editing and sending a pack all need an open database and a selected
        ' transceiver. If either is missing, the same open-database question is shown, even when
        ' only the selection is missing.
        If IsDatabaseOpened() AndAlso IsTransceiverSelected() Then
            DoClientsDeleteOption()
        Else
            ShowQuestionOpenDatabase()
        End If
    End Sub

    Private Sub tsbEditPack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEditPack.Click
        If IsDatabaseOpened() AndAlso IsTransceiverSelected() Then
            OpenEditTransceiverDialog()
        Else
            ShowQuestionOpenDatabase()
        End If
    End Sub

    Private Sub tsbSendPack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSendPack.Click
        If IsDatabaseOpened() AndAlso IsTransceiverSelected() Then
            SendPack()
        Else
            ShowQuestionOpenDatabase()
        End If
    End Sub

    Private Sub tsbReceivePack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbReceivePack.Click
        ' Receiving needs only an open database, because the target transceivers are not taken
        ' from the grid selection.
        If IsDatabaseOpened() Then
            ReceivePack()
        Else
            ShowQuestionOpenDatabase()
        End If
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEditAle.Click
        ' With no transceiver selected, the click is silently ignored.
        Dim transceiverInfo As TransceiverInfo = GetSelectedTransceiver()
        If transceiverInfo Is Nothing Then Exit Sub

        ' The ALE configuration form works directly on the database through the transceiver's ID
        ' and its parent's connection string. Changes are reported back through ALEConfigChanged
        ' to RespondToALEConfigChange.
        Dim aleConfigForm As New ALEGui.ALEConfig(transceiverInfo.TransceiverID, transceiverInfo.Parent.ConnectionString)

        AddHandler aleConfigForm.ALEConfigChanged, AddressOf RespondToALEConfigChange
        aleConfigForm.ShowDialog()
        aleConfigForm.Dispose()


    End Sub

#End Region

#Region "Native Client"
    'Client Menu

    Private Sub MenuItemTransceiver_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemTransceiver.Click

    End Sub


    'Client Datagrid

    Private Sub DataGridTransceiver_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridTransceiver.MouseDown

    End Sub

    ''' <summary>
    ''' When the pack context menu opens, the pack-edit item and its separator are shown and the
    ''' transceiver edit item is drawn in bold. MenuItemTransceiver_MouseDown undoes all three
    ''' changes, so each entry point sets the state it needs.
    ''' </summary>
    Private Sub cmsPack_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsPack.Opening
        MenuItemPackEdit.Visible = True
        MenuItemPackEditSep.Visible = True

        MenuItemTransceiverEdit.Font = New Drawing.Font(MenuItemTransceiverEdit.Font(), FontStyle.Bold)
    End Sub


    ''' <summary>
    ''' Hides the pack-specific items and restores the regular font before the transceiver menu
    ''' opens. It reverses exactly what cmsPack_Opening sets.
    ''' </summary>
    Private Sub MenuItemTransceiver_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MenuItemTransceiver.MouseDown
        MenuItemPackEdit.Visible = False
        MenuItemPackEditSep.Visible = False

        MenuItemTransceiverEdit.Font = New Drawing.Font(MenuItemTransceiverEdit.Font(), FontStyle.Regular)
    End Sub

    'Client Monitor

    Private Sub PopulateAvailableCommPorts()
        ' Probes ports 1 to 20 and lists each one that can be opened as "COMM n". The entry that
        ' matches the current serial device becomes selected.
        Dim CommDevice As Comms.ComDevice = Comms.ComDevice.GetInstance
        ' Tracks the combo index of the last added entry. It starts at -1 so that the first
        ' available port gets index 0. For example, if only ports 3 and 5 open, they get indexes 0
        ' and 1.
        Dim activeCommPort As Integer = -1

        Try
            For CommPort As Integer = 1 To 20
                If IsPortAvailable(CommPort) Then
                    cboTransportMedium.Items.Add(String.Format("{0} {1}", "COMM", CommPort))
                    activeCommPort += 1
                    ' Setting SelectedIndex raises SelectedIndexChanged. The caller sets commLock
                    ' so that this does not write the settings again.
                    If CommDevice.DeviceType = ComDeviceType.Serial AndAlso CommDevice.ComPort = CommPort Then
                        cboTransportMedium.SelectedIndex = activeCommPort
                    End If
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A port counts as available only if it can actually be opened at 115200 baud, 8N1, with a 4
    ''' KB buffer, and it is closed again straight away. Any failure to open it returns False. A
    ''' port that is already in use, even by this program, therefore reads as unavailable.
    ''' </summary>
    Private Function IsPortAvailable(ByVal ComPort As Integer) As Boolean
        Try
            Dim Serial As New Rs232
            Serial.Open(ComPort, 115200, 8, Rs232.DataParity.parNone, Rs232.DataStopBit.stopBit_1, 1024 * 4)
            Serial.Close()
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Parses the number after the first space, e.g. "COMM 7" gives 7. Integer.Parse accepts the
    ''' leading space left by Substring. Text without a space gives -1, and a non-numeric tail
    ''' throws.
    ''' </summary>
    Private Function GetSelectedCommPort(ByVal strCommPort As String) As Integer
        Dim Pos As Integer = strCommPort.IndexOf(" ")
        If (Pos < 0) Then
            Return -1
        End If
        Dim strPort As String = strCommPort.Substring(Pos)
        Return Integer.Parse(strPort)
    End Function

    ''' <summary>
    ''' Any text containing "COMM" counts as a serial port; all other text is treated as USB.
    ''' </summary>
    Private Function GetSelectedDevice(ByVal strDevice As String) As ComDeviceType
        If strDevice.IndexOf("COMM") >= 0 Then
            Return Comms.ComDeviceType.Serial
        Else
            Return ComDeviceType.USB
        End If
    End Function

    Private Sub cboTransportMedium_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTransportMedium.SelectedIndexChanged
        ' Set while cboTransportMedium_Click rebuilds the list, so clearing and reselecting items
        ' does not change the device or the saved settings.
        If commLock Then Exit Sub
        Try
            ' The port is set before the device type. Both are then saved as the active device.
            ' Any exception, such as a failed parse, is swallowed and leaves the settings
            ' unchanged.
            ComDevice.GetInstance.ComPort = GetSelectedCommPort(cboTransportMedium.SelectedItem)
            ComDevice.GetInstance.DeviceType = GetSelectedDevice(cboTransportMedium.SelectedItem)

            '' update the current selected comports
            ApplicationSettings.GetInstance().SetActiveCommunicationsDevice(ComDevice.GetInstance())
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboTransportMedium_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTransportMedium.Click
        ' The lock must stay on until the rebuild ends. Otherwise clearing Items and setting
        ' SelectedIndex would fire the change handler partway through the rebuild.
        commLock = True
        cboTransportMedium.Items.Clear()
        PopulateAvailableCommPorts()
        commLock = False
    End Sub

#End Region

#Region "Cut Copy Paste"
    ' Copy every thing in field box in the transceiver to another table.

    Private Sub ClearCopy()
        ' Only one type of list may be in the pasteboard at a time.
        copyPhoneBook = Nothing
        ' The self IDs are cleared together with the address book, because address-book pastes use
        ' them to map each entry's SelfID.
        copyAddressBook = Nothing
        copyABSelfIds = Nothing
        copyChannelLabels = Nothing
        copyScanTableLabels = Nothing
    End Sub

    '-------------------------------------------------------------------------------

    ' This just renames the Paste menu item to inform the user which table
    ' he is about to paste into, and disables Paste when nothing has been copied.
    Private Sub UpdatePasteStatus()
        ' Paste is enabled first and disabled again at the end only when no list is held. The
        ' first list that is not Nothing sets the label, which is unambiguous because ClearCopy
        ' leaves at most one list in place.
        Me.MenuItemEditPaste.Enabled = True

        If Not (copyPhoneBook Is Nothing) Then
            Me.MenuItemEditPaste.Text = "Paste (Phone Book)"
            Exit Sub
        End If
        If Not (copyAddressBook Is Nothing) Then
            Me.MenuItemEditPaste.Text = "Paste (Address Book)"
            Exit Sub
        End If
        If Not (copyChannelLabels Is Nothing) Then
            Me.MenuItemEditPaste.Text = "Paste (Channel Labels)"
            Exit Sub
        End If
        If Not (copyScanTableLabels Is Nothing) Then
            Me.MenuItemEditPaste.Text = "Paste (Scan Table Labels)"
            Exit Sub
        End If

        ' If no copy was made, Paste is disabled.
        Me.MenuItemEditPaste.Text = "Paste"
        Me.MenuItemEditPaste.Enabled = False
    End Sub

    Private Sub MenuItemEditCopyPhoneBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEditCopyPhoneBook.Click
        ' Copying needs an open database and a selected transceiver; otherwise the click does
        ' nothing and the existing copy is kept.
        If Not IsDatabaseOpened() Then Exit Sub
        If Not IsTransceiverSelected() Then Exit Sub

        Dim transceiverInfo As TransceiverInfo = GetSelectedTransceiver()

        ' The previous copy is dropped before the new one is loaded, so at most one kind of list
        ' is held at a time.
        ClearCopy()
        ' The entries are read into the transceiver's collection first; the copy holds that
        ' collection, not a snapshot of it.
        transceiverInfo.GetPhoneBookEntries()
        copyPhoneBook = transceiverInfo.PhoneBookEntries
        UpdatePasteStatus()
    End Sub

    Private Sub MenuItemEditCopyAddressBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEditCopyAddressBook.Click
        If Not IsDatabaseOpened() Then Exit Sub
        If Not IsTransceiverSelected() Then Exit Sub

        Dim transceiverInfo As TransceiverInfo = GetSelectedTransceiver()

        ClearCopy()
        ' Both the ID book and the self IDs are read. A later paste looks up each entry's SelfID
        ' in copyABSelfIds to find the matching self ID by label.
        transceiverInfo.GetIdBookEntries()
        transceiverInfo.GetSelfIdEntries()
        copyAddressBook = transceiverInfo.IdBookEntries
        copyABSelfIds = transceiverInfo.SelfIDs
        UpdatePasteStatus()
    End Sub

    Private Sub MenuItemEditCopyChannelLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEditCopyChannelLabels.Click
        If Not IsDatabaseOpened() Then Exit Sub
        If Not IsTransceiverSelected() Then Exit Sub

        Dim transceiverInfo As TransceiverInfo = GetSelectedTransceiver()

        ClearCopy()
        ' Reads the channel labels from the database before taking the reference to the
        ' collection.
        transceiverInfo.GetChannelLabelEntries()
        copyChannelLabels = transceiverInfo.ChannelLabels
        UpdatePasteStatus()
    End Sub

    Private Sub MenuItemEditCopyScanTableLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEditCopyScanTableLabels.Click
        If Not IsDatabaseOpened() Then Exit Sub
        If Not IsTransceiverSelected() Then Exit Sub

        Dim transceiverInfo As TransceiverInfo = GetSelectedTransceiver()

        ClearCopy()
        ' Loaded before copying, so the pasted positions line up with the order of the source
        ' table.
        transceiverInfo.GetScanTableLabelEntries()
        copyScanTableLabels = transceiverInfo.ScanTableLabels
        UpdatePasteStatus()
    End Sub

    '-------------------------------------------------------------------------------

    Private Sub MenuItemEditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEditPaste.Click
        ' Routes to the handler for whichever list is held. Because ClearCopy allows only one
        ' list, the order of these checks does not affect the result.
        If Not (copyAddressBook Is Nothing) Then
            MenuItemEditPasteAddressBook_Click(sender, e)
            Exit Sub
        End If
        If Not (copyPhoneBook Is Nothing) Then
            MenuItemEditPastePhoneBook_Click(sender, e)
            Exit Sub
        End If
        If Not (copyChannelLabels Is Nothing) Then
            MenuItemEditPasteChannelLabels_Click(sender, e)
            Exit Sub
        End If
        If Not (copyScanTableLabels Is Nothing) Then
            MenuItemEditPasteScanTableLabels_Click(sender, e)
            Exit Sub
        End If

    End Sub

    '-------------------------------------------------------------------------------

    Private Sub ShowPasteOverflowError(ByVal what As String)

        ' display warning into that informs the user that we have reached the end of the table
        ' and no more pastes will happen until he clears some memory in that table
        Dim bodyCaption As String = what & " is full. Some values have not been pasted."
        ' Used for every paste handler, with the name of the table that is full filled into the
        ' message.
        Dim titleCaption As String = "Paste Overflow"

        MessageBox.Show(Me, bodyCaption, titleCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Sub

    '-------------------------------------------------------------------------------

    Private Sub MenuItemEditPastePhoneBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each paste handler checks its own preconditions again, because they can be reached from
        ' the generic Paste item.
        If Not IsDatabaseOpened() Then Exit Sub
        If Not IsTransceiverSelected() Then Exit Sub
        If copyPhoneBook Is Nothing Then Exit Sub


        Dim transceiverInfo As TransceiverInfo = GetSelectedTransceiver()

        ' The target's current entries are loaded so that duplicates and the capacity limit are
        ' checked against the stored table.
        transceiverInfo.GetPhoneBookEntries()

        ' For each entry in the copied list...
        For Each copyEntry As PhoneBookEntry.PhoneBookEntryInfo In copyPhoneBook
            ' ...check whether the table doesn't contain the entry yet...
            Dim isPresent As Boolean = False

            ' The capacity is checked before each copied entry, duplicates included. For example,
            ' with a limit of 100 and 100 entries already stored, the first copied entry stops the
            ' paste, even if it would only have been a duplicate.
            If (transceiverInfo.PhoneBookEntries.Count >= DllDeclarations.GetMaxPhoneBookEntries()) Then
                ShowPasteOverflowError("Phone Book")
                Exit For
            End If

            For Each entry As PhoneBookEntry.PhoneBookEntryInfo In transceiverInfo.PhoneBookEntries
                ' Duplicates are matched on phone number alone. A copied entry whose number
                ' already exists is skipped, even when its label differs.
                If copyEntry.PhoneNumber = entry.PhoneNumber Then
                    isPresent = True
                    Exit For
                End If
            Next

            If Not isPresent Then
                ' ...and if not, create it as a new entry.
                Dim newEntry As PhoneBookEntry.PhoneBookEntryInfo
                ' Create adds the new entry to the collection, so Count grows and the next
                ' capacity check sees it.
                newEntry = transceiverInfo.PhoneBookEntries.Create()
                newEntry.TransceiverID = transceiverInfo.TransceiverID
                newEntry.Label = copyEntry.Label
                newEntry.PhoneNumber = copyEntry.PhoneNumber
            End If
        Next
        ' The collection is saved first and then the parent, so all pasted entries are written in
        ' a single pass after the loop.
        transceiverInfo.PhoneBookEntries.Update()
        transceiverInfo.Parent.Update()
    End Sub
    '-------------------------------------------------------------------------------

    Private Sub MenuItemEditPasteAddressBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not IsDatabaseOpened() Then Exit Sub
        If Not IsTransceiverSelected() Then Exit Sub
        If copyAddressBook Is Nothing Then Exit Sub

        Dim transceiverInfo As TransceiverInfo = GetSelectedTransceiver()

        transceiverInfo.GetIdBookEntries()
        transceiverInfo.GetSelfIdEntries()

        ' For each entry in the copied list...
        For Each copyEntry As IdBookEntry.IdBookEntryInfo In copyAddressBook

            ' ...check whether the table doesn't contain the entry yet...
            Dim isPresent As Boolean = False


            Dim test As Integer = DllDeclarations.GetMaxIDBookEntries()

            ' The same capacity rule as the phone book applies: once the ID book reaches its
            ' limit, the remaining copied entries are dropped with a warning.
            If (transceiverInfo.IdBookEntries.Count >= DllDeclarations.GetMaxIDBookEntries()) Then
                ShowPasteOverflowError("Address Book")
                Exit For
            End If

            For Each entry As IdBookEntry.IdBookEntryInfo In transceiverInfo.IdBookEntries
                ' An entry counts as already present only when both its label and its Selcall ID
                ' match. The same ID under a different label is pasted as a new entry.
                If copyEntry.Label = entry.Label And copyEntry.SelcallID = entry.SelcallID Then
                    isPresent = True
                    Exit For
                End If
            Next

            ' ...and if not, create it as a new entry.
            If Not isPresent Then
                Dim selfIDmatches As Boolean = False
                Dim copyEntrySelfId As SelfId.SelfIdInfo
                Dim newEntry As IdBookEntry.IdBookEntryInfo
                newEntry = transceiverInfo.IdBookEntries.Create()
                newEntry.TransceiverID = transceiverInfo.TransceiverID
                newEntry.Label = copyEntry.Label
                newEntry.SelcallID = copyEntry.SelcallID
                newEntry.PredialledSelcall = copyEntry.PredialledSelcall
                newEntry.Fixed = copyEntry.Fixed
                ' The value -1 means no self ID. It stays -1 unless the target has a self ID whose
                ' label matches the source entry's self ID.
                newEntry.SelfID = -1 ' Set to an invalid SelfID first, will be corrected below

                ' Make sure that the SelfId entry points to a SelfID that really exists
                If copyEntry.SelfID <> -1 Then
                    ' The source entry's SelfID is an ID in the copied transceiver's self-ID list.
                    ' It is resolved to a label there and matched by label in the target, because
                    ' IDs are not shared between transceivers.
                    copyEntrySelfId = copyABSelfIds.GetItem(copyEntry.SelfID)

                    For Each entry As SelfId.SelfIdInfo In transceiverInfo.SelfIDs
                        ' The loop does not stop at the first hit, so if several target self IDs
                        ' share the label, the last one wins.
                        If entry.Label = copyEntrySelfId.Label Then
                            selfIDmatches = True
                            newEntry.SelfID = entry.ID
                        End If
                    Next
                End If
            End If
        Next
        ' The new ID book entries are saved first and then the parent record.
        transceiverInfo.IdBookEntries.Update()
        transceiverInfo.Parent.Update()
    End Sub

    '-------------------------------------------------------------------------------

    Private Sub MenuItemEditPasteChannelLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not IsDatabaseOpened() Then Exit Sub
        If Not IsTransceiverSelected() Then Exit Sub
        If copyChannelLabels Is Nothing Then Exit Sub


        Dim transceiverInfo As TransceiverInfo = GetSelectedTransceiver()

        transceiverInfo.GetChannelLabelEntries()

        ' for each in the list copied
        For Each copyEntry As ChannelLabel.ChannelLabelInfo In copyChannelLabels
            ' ...check whether our table already has the value
            Dim isPresent As Boolean = False

            ' Stops with a warning once the channel label list is full. Labels already pasted are
            ' kept and saved.
            If transceiverInfo.ChannelLabels.Count >= DllDeclarations.GetMaxChannelLabels() Then
                ShowPasteOverflowError("Channel Label List")
                Exit For
            End If

            For Each entry As ChannelLabel.ChannelLabelInfo In transceiverInfo.ChannelLabels
                ' Channel labels are compared by text only; an existing label is never added a
                ' second time.
                If copyEntry.ChannelLabel = entry.ChannelLabel Then
                    isPresent = True
                    Exit For
                End If
            Next

            If Not isPresent Then
                ' if not found, insert a new entry with the same value
                Dim newEntry As ChannelLabel.ChannelLabelInfo
                newEntry = transceiverInfo.ChannelLabels.Create()
                newEntry.TransceiverID = transceiverInfo.TransceiverID
                newEntry.ChannelLabel = copyEntry.ChannelLabel
            End If
        Next
        transceiverInfo.ChannelLabels.Update()
        transceiverInfo.Parent.Update()
    End Sub

    '-------------------------------------------------------------------------------

    Private Sub MenuItemEditPasteScanTableLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The copied scan table labels replace the labels at the same position.

        If Not IsDatabaseOpened() Then Exit Sub
        ' Like the other pastes, this needs an open database, a selected transceiver and a held
        ' copy of scan table labels.
        If Not IsTransceiverSelected() Then Exit Sub
        If copyScanTableLabels Is Nothing Then Exit Sub


        Dim transceiverInfo As TransceiverInfo = GetSelectedTransceiver()

        transceiverInfo.GetScanTableLabelEntries()

        ' Works by position and not by matching: each target slot is overwritten with the label
        ' and number from the same index. Source items beyond the target's count are ignored; e.g.
        ' 5 copied labels into a table of 3 overwrite only slots 0 to 2.
        For i As Integer = 0 To copyScanTableLabels.Count - 1
            If i < transceiverInfo.ScanTableLabels.Count Then
                transceiverInfo.ScanTableLabels(i).ScanTableLabel = copyScanTableLabels(i).ScanTableLabel
                transceiverInfo.ScanTableLabels(i).ScanTableNumber = copyScanTableLabels(i).ScanTableNumber
            End If
        Next
        ' The changed collection and then the parent are saved once, after all the slots have been
        ' overwritten.
        transceiverInfo.ScanTableLabels.Update()
        transceiverInfo.Parent.Update()
    End Sub

#End Region

#Region "Create Database Progress"
    Partial Private Class CreateDatabaseProgressForm
        Inherits FormProgress
        Implements Background.IClient

        ''' <summary>
        ''' Raised with the form only, without a cancel flag, so handlers cannot tell a cancelled
        ''' creation from a completed one.
        ''' </summary>
        Public Event TaskFinished As TaskFinishedEventHandler

        'Private Properties for progress form
        Private m_CreateDatabaseActive As Boolean = False
        Private m_Controller As Background.Controller
        Private m_CreateDatabaseWorker As CreateDatabaseWorker

        Private m_databaseFilename As String

        ''' <summary>
        ''' CloseBoxActive sets Closeable on the progress form, so the caller decides whether the
        ''' user may close it while the database is being created.
        ''' </summary>
        Public Sub New(ByVal filename As String, ByVal CloseBoxActive As Boolean)
            MyBase.new()

            m_databaseFilename = filename

            SetTitle("Create Database")
            Me.Closeable = CloseBoxActive
        End Sub

        Private Sub CreateDatabaseProgressForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' The worker is built from the filename given to the constructor and started at once.
            ' Creation begins as soon as the form loads.
            m_CreateDatabaseWorker = New CreateDatabaseWorker(m_databaseFilename)
            m_Controller = New Background.Controller(Me)
            m_Controller.Start(m_CreateDatabaseWorker)
        End Sub

        ''' <summary>
        ''' Resets the description, the bar and the percentage label for a fresh run, and marks
        ''' creation as active.
        ''' </summary>
        Private Sub Start(ByVal Controller As Background.Controller) Implements Background.IClient.Start
            m_CreateDatabaseActive = True
            lblDescription.Text = String.Empty
            ProgressBar.Value = 0
            lblPercentage.Text = "0%"
        End Sub

        Private Sub Display(ByVal Text As String) Implements Background.IClient.Display
            lblDescription.Text = Text
            ProgressBar.Value = m_Controller.Percent.ToString()
            lblPercentage.Text = m_Controller.Percent.ToString & "%"
        End Sub

        ''' <summary>
        ''' Shows only the exception's message, with no special handling for communications errors,
        ''' and closes the form without raising TaskFinished.
        ''' </summary>
        Private Sub Failed(ByVal e As System.Exception) Implements Background.IClient.Failed
            Cursor = Cursors.Default
            MsgBox(e.Message)
            m_CreateDatabaseActive = False
            Close()
        End Sub

        ''' <summary>
        ''' Leaves the form open on completion. Closing it is left to the TaskFinished subscriber.
        ''' </summary>
        Private Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed
            lblDescription.Text = "Completed"
            ProgressBar.Value = m_Controller.Percent.ToString()

            lblPercentage.Text = m_Controller.Percent.ToString & "%"

            m_CreateDatabaseActive = False
            RaiseEvent TaskFinished(Me)
        End Sub

    End Class

#End Region


End Class
End Namespace
