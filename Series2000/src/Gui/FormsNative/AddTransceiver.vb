' Collects a client's contact details, security codes and selcall IDs, validates them, and adds a
' new transceiver record to the collection passed to the constructor, exposing it through
' Transceiver. On load, a combo box is filled from the Transceiver table of a default-pack
' database under the application path. OK runs ValidateData, which saves a blank record, then
' copies the chosen pack onto it through a modal progress form that runs a CopyTransceiverWorker
' on a Background.Controller. When the worker completes, the progress form raises TaskFinished and
' CreateTransceiverFinished sets this form's DialogResult to OK; ValidateData reads that result
' once ShowDialog returns. It then writes the typed details, replaces the self IDs and saves; if
' the copy did not finish or anything throws, the new record is deleted and the deletion saved.
Option Strict Off

Imports System
Imports System.Drawing
Imports System.Collections
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.OleDb

Imports Series2000.CoreBLL
Imports Series2000.Gui.Grid
Imports BLL
Imports ALE.Library

Namespace Gui.FormsNative

    ''' <summary>
    ''' Summary description for AddTransceiver.
    ''' </summary>
    Public Class AddTransceiver

#Region " Member Variables "
        ''' <summary>
        ''' Collection that receives the new record; it is supplied by the caller and is never
        ''' replaced here.
        ''' </summary>
        Dim m_TransceiverInfoCollection As BLL.Transceiver.TransceiverInfoCollection
        Dim m_ALEEntry As ALE.Library.ALE = Nothing
        ''' <summary>
        ''' The record created by ValidateData; it stays Nothing until OK passes validation.
        ''' </summary>
        Dim m_TargetTransceiver As BLL.Transceiver.TransceiverInfo

        ''' <summary>
        ''' Shared scratch text for the warning boxes in ValidateData; each check overwrites msg and
        ''' title before showing them.
        ''' </summary>
        Dim msg As String
        Dim title As String
        Dim style As MsgBoxStyle
        Dim response As MsgBoxResult

        ''' <summary>
        ''' Holds the rows of the default-pack Transceiver table that back cboTransceiverPack, so
        ''' the selected item is a DataRowView over one of these rows.
        ''' </summary>
        Private m_DefaultTransceiverPack As DataSet
        Private m_SqlConn As OleDbConnection
        ''' <summary>
        ''' Relative to AppPath; both the load handler and ValidateData build their connection
        ''' strings from AppPath and this path.
        ''' </summary>
        Public Const DEFAULT_DATABASE_PATH As String = "\resource\db\default.brt"
        Public Const DEFAULT_SERVICE_ENTRY_PIN As Int32 = 2468

#End Region

        ''' <summary>
        ''' The collection is stored before InitializeComponent runs, so it is already set when the
        ''' designer-built form starts raising events.
        ''' </summary>
        Public Sub New(ByVal MyTransceiverCollection As BLL.Transceiver.TransceiverInfoCollection)
            '
            ' Required for Windows Form Designer support
            '
            m_TransceiverInfoCollection = MyTransceiverCollection

            InitializeComponent()
        End Sub

#Region " Properties "
        Public ReadOnly Property Transceiver() As BLL.Transceiver.TransceiverInfo
            Get
                Return m_TargetTransceiver
            End Get
        End Property

        Private Sub AddTransceiver_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load

            Dim sql As Object
            Dim SqlDataAdapter As OleDbDataAdapter

            Dim connectionString As String

            ' Connection string for the default-pack database, whose path is built by plain
            ' concatenation of AppPath and DEFAULT_DATABASE_PATH.
            connectionString = DatabaseConfig.Database.ConstructConnectionString(AppPath & DEFAULT_DATABASE_PATH)

            m_DefaultTransceiverPack = New DataSet()
            m_SqlConn = New OleDbConnection(connectionString)

            sql = "SELECT * FROM Transceiver ORDER BY [ClientName]"
            SqlDataAdapter = New OleDbDataAdapter(sql, m_SqlConn)

            ' OleDbDataAdapter.Fill opens the closed connection itself and closes it again
            ' afterwards, so m_SqlConn is not left open after loading.
            SqlDataAdapter.Fill(m_DefaultTransceiverPack, "Transceiver")

            ' Binding to the table makes each combo item a DataRowView and shows its ClientName
            ' column; ValidateData later casts SelectedItem back to DataRowView to reach the row.
            cboTransceiverPack.DataSource = m_DefaultTransceiverPack.Tables("Transceiver")
            cboTransceiverPack.DisplayMember = "ClientName"

            If cboTransceiverPack.Items.Count > 1 Then
                cboTransceiverPack.SelectedIndex = 0
            End If

            ' Default codes are zero-padded text: {0:D8} of 0 gives "00000000" and {0:D4} gives
            ' "0000".
            txtKillPassword.Text = String.Format("{0:D8}", 0)
            txtPowerOnPin.Text = String.Format("{0:D4}", 0)
            ' Under Option Strict Off the integer 2468 is converted implicitly to the text "2468".
            txtServiceEntryPin.Text = DEFAULT_SERVICE_ENTRY_PIN
            txtHoppingCode.Text = String.Format("{0:D8}", 0)
            txtScramblerCode.Text = String.Format("{0:D4}", 0)

            ' The four selcall ID boxes start empty, and an empty box means that ID is not
            ' created.
            txtInt1.Text = ""
            txtInt2.Text = ""
            txtOEM1.Text = ""
            txtOEM2.Text = ""
        End Sub

        ''' <summary>
        ''' Runs from the OK button. Every failed check shows a warning, focuses the offending box
        ''' and exits with nothing written. Only after all checks pass does it create and save the
        ''' record.
        ''' </summary>
        Private Sub ValidateData()
            Dim ValueList As New ClientDetails

            'Retrieve Client and Details Values
            ValueList.Client = txtClientName.Text.Trim
            ValueList.Email = txtEmail.Text.Trim
            ValueList.Phone = txtPhone.Text.Trim
            ValueList.Fax = txtFax.Text.Trim

            ValueList.KillPwd = txtKillPassword.Text.Trim
            ValueList.PowerOnPin = txtPowerOnPin.Text.Trim
            ValueList.ServiceEntryPin = txtServiceEntryPin.Text.Trim
            ValueList.SerialNumber = txtSerialNumber.Text.Trim

            ValueList.HoppingCode = txtHoppingCode.Text.Trim
            ValueList.ScramblerCode = txtScramblerCode.Text.Trim


            'Retrieve and Validate Data in Textboxes
            If (txtInt1.Text.Length <> 4 Or DataValidationUtility.IsWholeNumber(txtInt1.Text) = False) And txtInt1.Text <> "" Then
                msg = "Error: International ID 1 must be a 4 digit ID."
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtInt1.Focus()
                Exit Sub
            End If

            ' Same rule as the first ID, with a width of six characters.
            If (txtInt2.Text.Length <> 6 Or DataValidationUtility.IsWholeNumber(txtInt2.Text) = False) And txtInt2.Text <> "" Then
                msg = "Error: International ID 2 must be a 6 digit ID."
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtInt2.Focus()
                Exit Sub
            End If

            If (txtOEM1.Text.Length <> 4 Or DataValidationUtility.IsWholeNumber(txtOEM1.Text) = False) And txtOEM1.Text <> "" Then
                msg = "Error: OEM ID 1 must be a 4 digit ID."
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtOEM1.Focus()
                Exit Sub
            End If

            If (txtOEM2.Text.Length <> 6 Or DataValidationUtility.IsWholeNumber(txtOEM2.Text) = False) And txtOEM2.Text <> "" Then
                msg = "Error: OEM ID 2 must be a 6 digit ID."
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtOEM2.Focus()
                Exit Sub
            End If

            ' The value is trimmed and left-padded with zeros to the field width. Input that
            ' passed the length check is already four characters, so padding only changes it if
            ' trimming removed surrounding spaces. An empty box stays empty and later means that
            ' no ID is created.
            If txtInt1.Text <> "" Then
                ValueList.int1 = txtInt1.Text.Trim.PadLeft(4, "0"c)
            Else : ValueList.int1 = ""
            End If
            If txtInt2.Text <> "" Then
                ValueList.int2 = txtInt2.Text.Trim.PadLeft(6, "0"c)
            Else : ValueList.int2 = ""
            End If
            If txtOEM1.Text <> "" Then
                ValueList.oem1 = txtOEM1.Text.Trim.PadLeft(4, "0"c)
            Else : ValueList.oem1 = ""
            End If
            If txtOEM2.Text <> "" Then
                ValueList.oem2 = txtOEM2.Text.Trim.PadLeft(6, "0"c)
            Else : ValueList.oem2 = ""
            End If

            ValueList.OEMPrivacyKey = txtOEMPrivacyKey.Text.Trim

            ' Each code is checked in its trimmed form. An empty Then branch with the action in
            ' Else is how the file writes "if not valid".
            If DataValidationUtility.IsWholeNumber(ValueList.KillPwd) Then
            Else
                msg = "Error: Kill Password must be a whole number"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtKillPassword.Focus()
                Exit Sub
            End If

            If DataValidationUtility.IsWholeNumber(ValueList.PowerOnPin) Then
            Else
                msg = "Error: Power On Pin must be a whole number"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtPowerOnPin.Focus()
                Exit Sub
            End If

            If DataValidationUtility.IsWholeNumber(ValueList.ServiceEntryPin) Then
            Else
                msg = "Error: Service Entry Pin must be a whole number"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtServiceEntryPin.Focus()
                Exit Sub
            End If

            If DataValidationUtility.IsWholeNumber(ValueList.SerialNumber) Then
            Else
                msg = "Error: Serial Number must be a whole number"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtSerialNumber.Focus()
                Exit Sub
            End If

            If DataValidationUtility.IsWholeNumber(ValueList.HoppingCode) Then
            Else
                msg = "Error: Hopping Code must be a whole number"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtHoppingCode.Focus()
                Exit Sub
            End If

            If DataValidationUtility.IsWholeNumber(ValueList.ScramblerCode) Then
            Else
                msg = "Error: Scrambler Code must be a whole number"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtScramblerCode.Focus()
                Exit Sub
            End If

            ' The padded selcall IDs are checked a second time in their final form. How
            ' IsWholeNumber treats an empty ID decides whether an empty box can get past these
            ' checks.
            If DataValidationUtility.IsWholeNumber(ValueList.int1) Then
            Else
                msg = "Error: Selcall ID International 1 must be a whole number"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtInt1.Focus()
                Exit Sub
            End If

            If DataValidationUtility.IsWholeNumber(ValueList.int2) Then
            Else
                msg = "Error: Selcall ID International 2 must be a whole number"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtInt2.Focus()
                Exit Sub
            End If

            If DataValidationUtility.IsWholeNumber(ValueList.oem1) Then
            Else
                msg = "Error: Selcall ID OEM 1 must be a whole number"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtOEM1.Focus()
                Exit Sub
            End If

            If DataValidationUtility.IsWholeNumber(ValueList.oem2) Then
            Else
                msg = "Error: Selcall ID OEM 2 must be a whole number"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtOEM2.Focus()
                Exit Sub
            End If

            ' The privacy key is the only field that is checked as alphanumeric rather than
            ' numeric.
            If DataValidationUtility.IsAlphaNumeric(ValueList.OEMPrivacyKey) Then
            Else
                msg = "Error: OEM Privacy Key must be alphanumeric"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtOEMPrivacyKey.Focus()
                Exit Sub
            End If

            ' SelectedIndex -1 means no pack row is selected, and SelectedItem would then have no
            ' row for the cast further down.
            If Me.cboTransceiverPack.SelectedIndex = -1 Then
                msg = "Error: No Default Pack selected"
                title = "Input Error"

                MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.cboTransceiverPack.Focus()
                Exit Sub
            End If

            'Create Progress Form
            Dim CreateTransceiverDialog As CreateTransceiverProgressForm

            Try
                'Create New Transceiver
                m_TargetTransceiver = m_TransceiverInfoCollection.Create
                m_TargetTransceiver.Parent.Update()


                'Create Transceiver from selected Default
                Dim ConnectionString As String = DatabaseConfig.Database.ConstructConnectionString(AppPath & DEFAULT_DATABASE_PATH)
                ' A separate collection opened on the default-pack database owns the source
                ' record, which is built directly from the DataRow behind the selected combo item.
                Dim DefaultTransceiverGroup As BLL.Transceiver.TransceiverInfoCollection = New BLL.Transceiver.TransceiverInfoCollection(ConnectionString)
                Dim SourceTransceiver As New BLL.Transceiver.TransceiverInfo(DefaultTransceiverGroup, CType(cboTransceiverPack.SelectedItem, DataRowView).Row)

                'Run Task with Progress Form
                CreateTransceiverDialog = New CreateTransceiverProgressForm(SourceTransceiver, m_TargetTransceiver)
                AddHandler CreateTransceiverDialog.TaskFinished, AddressOf CreateTransceiverFinished
                ' ShowDialog blocks until the progress form closes. The copy runs while it is
                ' open, and CreateTransceiverFinished may set this form's DialogResult in the
                ' meantime.
                CreateTransceiverDialog.ShowDialog(Me)
                CreateTransceiverDialog.Dispose()
                ' DialogResult becomes OK only through CreateTransceiverFinished, which runs when
                ' the worker reports completion. After a failure it is never set, so the exception
                ' below sends control to the rollback in the first Catch.
                If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
                    Throw New CreateTransceiverProgressForm.CreateTransceiverException("The client could not be created from the selected pack.")
                End If


                'Copy Details Info
                m_TargetTransceiver.ClientName = ValueList.Client
                m_TargetTransceiver.EmailAddress = ValueList.Email
                m_TargetTransceiver.PhoneNumber = ValueList.Phone
                m_TargetTransceiver.FaxNumber = ValueList.Fax

                ' An empty code is stored as the number 0 instead of an empty string, through
                ' ConvertEmptyStringToZero.
                m_TargetTransceiver.KillPassword = ConvertEmptyStringToZero(ValueList.KillPwd)
                m_TargetTransceiver.PowerOnPin = ConvertEmptyStringToZero(ValueList.PowerOnPin)
                m_TargetTransceiver.ServiceEntryPin = ConvertEmptyStringToZero(ValueList.ServiceEntryPin)
                m_TargetTransceiver.SerialNumber = ValueList.SerialNumber

                m_TargetTransceiver.HoppingCode = ConvertEmptyStringToZero(ValueList.HoppingCode)
                m_TargetTransceiver.ScramblerCode = ConvertEmptyStringToZero(ValueList.ScramblerCode)

                ' The current self IDs are copied into a separate list before deletion, so that
                ' deleting them does not interfere with walking SelfIDs. The Update call below
                ' then saves the deletions.
                Dim DeleteIDArray As ArrayList = New ArrayList
                For i As Integer = 0 To m_TargetTransceiver.SelfIDs.Count - 1
                    DeleteIDArray.Add(m_TargetTransceiver.SelfIDs(i))
                Next

                For Each SelfId As BLL.SelfId.SelfIdInfo In DeleteIDArray
                    SelfId.Delete()
                Next

                m_TargetTransceiver.SelfIDs.Update()

                'Copy SelfID Info
                Dim SelfId_Internationalint As BLL.SelfId.SelfIdInfo
                ' -1 in SelfIDINT4 marks that no International ID1 exists. Otherwise a self ID of
                ' SelcallType 0 is created and saved, and the ID it carries after Update is stored
                ' as the reference.
                If ValueList.int1 = String.Empty Then
                    m_TargetTransceiver.SelfIDINT4 = -1
                Else
                    SelfId_Internationalint = m_TargetTransceiver.SelfIDs.Create()

                    SelfId_Internationalint.TransceiverID = m_TargetTransceiver.TransceiverID
                    SelfId_Internationalint.SelcallID = ValueList.int1
                    SelfId_Internationalint.Label = "International ID1"
                    SelfId_Internationalint.SelcallType = 0

                    m_TargetTransceiver.SelfIDs.Update()
                    m_TargetTransceiver.SelfIDINT4 = SelfId_Internationalint.ID
                End If

                If ValueList.int2 = String.Empty Then
                    m_TargetTransceiver.SelfIDINT6 = -1
                Else
                    SelfId_Internationalint = m_TargetTransceiver.SelfIDs.Create()

                    SelfId_Internationalint.TransceiverID = m_TargetTransceiver.TransceiverID
                    SelfId_Internationalint.SelcallID = ValueList.int2
                    SelfId_Internationalint.Label = "International ID2"
                    SelfId_Internationalint.SelcallType = 0

                    m_TargetTransceiver.SelfIDs.Update()
                    m_TargetTransceiver.SelfIDINT6 = SelfId_Internationalint.ID
                End If

                Dim SelfId_OEM As BLL.SelfId.SelfIdInfo
                ' OEM IDs follow the same pattern as the International ones but use SelcallType 1,
                ' with -1 again meaning absent.
                If ValueList.oem1 = String.Empty Then
                    m_TargetTransceiver.SelfIDOEM4 = -1
                Else
                    SelfId_OEM = m_TargetTransceiver.SelfIDs.Create()

                    SelfId_OEM.TransceiverID = m_TargetTransceiver.TransceiverID
                    SelfId_OEM.SelcallID = ValueList.oem1
                    SelfId_OEM.Label = "OEM ID1"
                    SelfId_OEM.SelcallType = 1

                    m_TargetTransceiver.SelfIDs.Update()
                    m_TargetTransceiver.SelfIDOEM4 = SelfId_OEM.ID
                End If

                If ValueList.oem2 = String.Empty Then
                    m_TargetTransceiver.SelfIDOEM6 = -1
                Else
                    SelfId_OEM = m_TargetTransceiver.SelfIDs.Create()

                    SelfId_OEM.TransceiverID = m_TargetTransceiver.TransceiverID
                    SelfId_OEM.SelcallID = ValueList.oem2
                    SelfId_OEM.Label = "OEM ID2"
                    SelfId_OEM.SelcallType = 1

                    m_TargetTransceiver.SelfIDs.Update()
                    m_TargetTransceiver.SelfIDOEM6 = SelfId_OEM.ID
                End If

                m_TargetTransceiver.OEMPrivacyKey = ValueList.OEMPrivacyKey

                ' Both dates get the moment of this final save, which writes every field change
                ' made since the copy.
                m_TargetTransceiver.DateModified = Date.Now
                m_TargetTransceiver.DateCreated = Date.Now
                m_TargetTransceiver.Parent.Update()

            Catch Except As CreateTransceiverProgressForm.CreateTransceiverException
                MessageBox.Show(Except.Message)
                m_TargetTransceiver.Delete()
                m_TargetTransceiver.Parent.Update()
            Catch ex As Exception
                MessageBox.Show("Exception Thrown", "Cannot Open Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                m_TargetTransceiver.Delete()
                m_TargetTransceiver.Parent.Update()
            End Try


        End Sub

        ''' <summary>
        ''' Returns Object so that either the boxed integer 0 or the original text can be assigned
        ''' to a property under late binding. For example, "" becomes 0 and "1234" passes through
        ''' unchanged.
        ''' </summary>
        Private Function ConvertEmptyStringToZero(ByVal value As String) As Object
            If value = String.Empty Then
                Return 0
            Else
                Return value
            End If
        End Function

#End Region

#Region " Create Transceiver "

        ''' <summary>
        ''' Modal progress dialog that drives the copy from the default pack onto the new record,
        ''' showing progress through the Background.IClient callbacks.
        ''' </summary>
        Private Class CreateTransceiverProgressForm
            Inherits FormProgress
            Implements Background.IClient

            ''' <summary>
            ''' Raised only from IClient_Completed; the owning form uses it to learn that the copy
            ''' finished.
            ''' </summary>
            Public Event TaskFinished(ByVal sender As Object)

            Private m_SourceTransceiver As BLL.Transceiver.TransceiverInfo
            Private m_TargetTransceiver As BLL.Transceiver.TransceiverInfo

            ''' <summary>
            ''' True while the worker runs; Exit_Pressed uses it to refuse closing the dialog
            ''' mid-copy.
            ''' </summary>
            Private m_CreateTransceiverActive As Boolean = False

            Private m_Controller As Background.Controller
            Private m_CopyTransceiverWorker As WorkerThread.CopyTransceiverWorker

            ''' <summary>
            ''' Target is the record already saved by ValidateData and is copied into a field.
            ''' Closeable False keeps the user from closing the dialog through the frame, so
            ''' Exit_Pressed is the only way out.
            ''' </summary>
            Public Sub New(ByVal Source As BLL.Transceiver.TransceiverInfo, _
                            ByRef Target As BLL.Transceiver.TransceiverInfo)
                m_SourceTransceiver = Source
                m_TargetTransceiver = Target
                Me.SetTitle("Add Client") 'Sets Form Title
                Me.Closeable = False
            End Sub


            ''' <summary>
            ''' The worker starts as soon as the dialog loads, so ShowDialog alone is enough to
            ''' begin the copy.
            ''' </summary>
            Private Sub CreateTransceiverProgressForm_Load(ByVal sender As Object, ByVal e As EventArgs) _
                Handles MyBase.Load

                'Start Transceiver Copy Task
                m_CopyTransceiverWorker = New WorkerThread.CopyTransceiverWorker(m_SourceTransceiver, m_TargetTransceiver)
                m_Controller = New Background.Controller(Me)

                m_Controller.Start(m_CopyTransceiverWorker)
            End Sub

            ''' <summary>
            ''' Called when the controller starts the worker; it marks the copy active and resets
            ''' the text and the progress bar to 0%.
            ''' </summary>
            Private Sub IClient_Start(ByVal Controller As Background.Controller) Implements Background.IClient.Start
                m_CreateTransceiverActive = True

                Me.lblDescription.Text = String.Empty
                Me.ProgressBar.Value = 0
                Me.lblPercentage.Text = "0%"
            End Sub

            ''' <summary>
            ''' Progress text comes from the worker, while the bar and the percentage label both
            ''' read Controller.Percent.
            ''' </summary>
            Private Sub IClient_Display(ByVal Text As String) Implements Background.IClient.Display
                Me.lblDescription.Text = Text
                Me.ProgressBar.Value = m_Controller.Percent
                Me.lblPercentage.Text = m_Controller.Percent & "%"
            End Sub

            ''' <summary>
            ''' On failure the error is shown and the active flag is cleared so Exit can close the
            ''' dialog. TaskFinished is not raised, so the owner's DialogResult is never set to OK.
            ''' </summary>
            Private Sub IClient_Failed(ByVal Ex As System.Exception) Implements Background.IClient.Failed
                MsgBox(Ex.ToString)
                m_CreateTransceiverActive = False
            End Sub


            ''' <summary>
            ''' Raises TaskFinished whatever the value of Cancelled, after showing the final
            ''' percentage.
            ''' </summary>
            Private Sub IClient_Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed
                Me.lblDescription.Text = "Completed"
                Me.ProgressBar.Value = m_Controller.Percent
                Me.lblPercentage.Text = m_Controller.Percent & "%"

                m_CreateTransceiverActive = False

                'Task Completed Event
                RaiseEvent TaskFinished(Me)
            End Sub

            ''' <summary>
            ''' Exit closes the dialog only once no copy is running.
            ''' </summary>
            Private Sub Exit_Pressed(ByVal sender As Object, ByVal e As EventArgs) _
                Handles Me.ExitPressed

                If Not m_CreateTransceiverActive Then
                    Me.Close()
                End If
            End Sub

            ''' <summary>
            ''' Thrown by ValidateData when the copy did not report completion; its own Catch block
            ''' tells this case apart from other errors.
            ''' </summary>
            Class CreateTransceiverException
                Inherits ApplicationException

                Public Sub New(ByRef message As String)
                    MyBase.New(message)
                End Sub
            End Class

        End Class

#End Region

        ''' <summary>
        ''' Handles TaskFinished: it closes the progress dialog so ShowDialog returns, and unhooks
        ''' itself. Setting DialogResult to OK ends this modal form, and ValidateData reads that
        ''' value right after ShowDialog returns.
        ''' </summary>
        Private Sub CreateTransceiverFinished(ByVal sender As Object)
            Dim Dialog As CreateTransceiverProgressForm = CType(sender, CreateTransceiverProgressForm)
            Dialog.Close()
            RemoveHandler Dialog.TaskFinished, AddressOf CreateTransceiverFinished

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Me.Close()
        End Sub

        ''' <summary>
        ''' OK only runs validation; closing the form happens through CreateTransceiverFinished once
        ''' the copy succeeds.
        ''' </summary>
        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnOK.Click

            ValidateData()
        End Sub

        Private Sub btnCancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnCancel.Click

        End Sub
    End Class

End Namespace
