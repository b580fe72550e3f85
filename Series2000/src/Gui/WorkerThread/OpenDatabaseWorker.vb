' Opens an existing client database in the background, loads its transceivers and upgrades older
' files to version 5.0. Start checks the stored version and asks the user whether to back up the
' file first. It then loads all transceivers and moves three legacy selcall columns of the
' Transceiver table into Self ID records, dropping each column afterwards. The version is raised
' to 5.0 only after these migrations, and TransceiverCollection exposes the loaded list.
' Cancelling at the backup prompts ends the job with Completed(True) before anything is changed.
Imports DatabaseConfig

Imports System.Data.OleDb
Imports Background

Namespace Gui.WorkerThread
Public Class OpenDatabaseWorker
    Implements IWorker

#Region " Instance Variables "
    Private mController As Background.IController
    Private m_Transceivers As BLL.Transceiver.TransceiverInfoCollection
    ''' <summary>
    ''' Owner window for the prompts and the save dialog shown during an upgrade.
    ''' </summary>
    Private m_owner As Form
    Private m_filename As String
    Private m_ConnectionString As String
#End Region

#Region " Construction "
    Public Sub New(ByVal owner As Form, ByVal filename As String)
        m_owner = owner
        m_filename = filename
        m_ConnectionString = ConstructConnectionString(filename)
    End Sub
#End Region

#Region "IWorker Implementation"
    Public Sub Initialize(ByVal Controller As Background.IController) Implements Background.IWorker.Initialize
        mController = Controller
    End Sub

    Public Sub Start() Implements Background.IWorker.Start
        ' Declared outside the Try so that the Catch can close the connection if a migration step
        ' throws.
        Dim conn As OleDbConnection = Nothing
        Try
            If mController.Running Then
                mController.SetPercent(50)
                mController.Display("Retrieving Transceiver List")
            Else
                mController.Completed(True)
                Return
            End If

            m_Transceivers = New BLL.Transceiver.TransceiverInfoCollection(m_ConnectionString)
            ' An older database triggers a Yes/No/Cancel prompt. Yes offers a backup, No upgrades
            ' without one, and Cancel ends the job.
            If m_Transceivers.Version < "5.0" Then
                Dim result As DialogResult
                result = MessageBox.Show(m_owner, "Database will be upgraded." & Microsoft.VisualBasic.vbCrLf & "Do you wish to first make a backup?", "Incompatible Database", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                If result = DialogResult.Yes Then
                    Dim extension As String = System.IO.Path.GetExtension(m_filename)
                    Dim saveFileDialog1 As New SaveFileDialog()
                    ' The overwrite question is asked by the loop below instead, so a No answer
                    ' reopens the dialog.
                    saveFileDialog1.OverwritePrompt = False
                    saveFileDialog1.Title = "Save File As"
                    ' Both filter entries use the source file's extension. For a file ending in
                    ' .mdb, the first entry reads Client Database (*.mdb)|*.mdb.
                    saveFileDialog1.Filter = String.Format("Client Database (*{0})|*{1}|All Files (*.*)|*.*", extension, extension)
                    saveFileDialog1.RestoreDirectory = False

                    ' Repeats until a copy succeeds or the user closes the dialog. Declining to
                    ' replace an existing file, or a failed copy, sets Cancel and reopens the
                    ' dialog. Closing the dialog exits with Cancel, which aborts the open.
                    Do
                        result = saveFileDialog1.ShowDialog(m_owner)
                        If result <> DialogResult.OK Then
                            Exit Do
                        End If
                        If IO.File.Exists(saveFileDialog1.FileName) Then
                            If MessageBox.Show(m_owner, String.Format("{0} already exists." & Microsoft.VisualBasic.vbCrLf & "Do you want to replace it?", saveFileDialog1.FileName), "Save File As", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                                result = DialogResult.Cancel
                            End If
                        End If

                        If result = DialogResult.OK Then
                            Try
                                ' Overwriting is allowed here because the user has already agreed
                                ' to replace any existing target.
                                System.IO.File.Copy(m_filename, saveFileDialog1.FileName, True)
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.OkOnly, saveFileDialog1.Title)
                                result = DialogResult.Cancel
                            End Try
                        End If

                    Loop While result = DialogResult.Cancel
                End If

                ' Cancel arrives here either from the first prompt or from leaving the backup
                ' dialog, and the database is left untouched.
                If result = DialogResult.Cancel Then
                    mController.Completed(True)
                    Return
                End If
            End If
            ' Transceivers are loaded before the migrations because each migration reads its
            ' legacy values through GetAllData for each listed transceiver.
            m_Transceivers.GetAllTransceivers()

            'Patch to add first International ID for systems created with Version 4.x
            conn = New OleDbConnection(m_ConnectionString)
            conn.Open()
            Dim dt As DataTable
            Dim value As Object

            ' The restriction array is catalog, schema, table, column, so a non-empty result means
            ' the legacy column still exists. Because the column is dropped afterwards, a later
            ' open skips this block.
            dt = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New [Object]() {Nothing, Nothing, "Transceiver", "Selcall_ID1"})
            If dt.Rows.Count > 0 Then
                For Each transceiver As BLL.Transceiver.TransceiverInfo In m_Transceivers
                    Dim row As DataRow
                    row = m_Transceivers.GetAllData(transceiver)

                    value = row("Selcall_ID1")
                    ' A missing or non-Integer value becomes 0. The mask keeps only the low 16
                    ' bits, which hold the four digit nibbles.
                    If value Is Nothing Or Not TypeOf (value) Is Integer Then value = 0
                    value = value And &HFFFF
                    ' For example, &H1234 stays &H1234 and is passed on as &HF1234. A masked
                    ' &HABCD exceeds &H9999 and is reset to 0.
                    If value > &H9999 Then
                        'The current database format used BCD,
                        'so 9 was the highest digit allowed
                        value = 0
                    End If

                    ' Self IDs are loaded before Create so the new record joins the existing list.
                    ' Its ID is then stored in SelfIDINT4 and saved through the parent collection.
                    transceiver.GetSelfIdEntries()
                    Dim SelfId1 As BLL.SelfId.SelfIdInfo
                    SelfId1 = transceiver.SelfIDs.Create()
                    SelfId1.TransceiverID = transceiver.TransceiverID
                    SelfId1.SelcallID = BLL.SelfId.SelfIdInfo.DecodeSelcallID(value + &HF0000)
                    SelfId1.Label = "International ID1"
                    SelfId1.SelcallType = 0
                    transceiver.SelfIDs.Update()
                    transceiver.SelfIDINT4 = SelfId1.ID
                    transceiver.Parent.Update()
                Next

                Dim command As New OleDbCommand("ALTER TABLE Transceiver DROP COLUMN Selcall_ID1", conn)
                command.ExecuteNonQuery()

            End If

            ' The same migration runs for the second legacy column. It produces an OEM ID with
            ' SelcallType 1, linked through SelfIDOEM4.
            dt = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New [Object]() {Nothing, Nothing, "Transceiver", "Selcall_ID2"})
            If dt.Rows.Count > 0 Then
                For Each transceiver As BLL.Transceiver.TransceiverInfo In m_Transceivers
                    Dim row As DataRow
                    row = m_Transceivers.GetAllData(transceiver)

                    value = row("Selcall_ID2")
                    If value Is Nothing Or Not TypeOf (value) Is Integer Then value = 0
                    value = value And &HFFFF
                    If value > &H9999 Then
                        'The current database format used BCD,
                        'so 9 was the highest digit allowed
                        value = 0
                    End If

                    transceiver.GetSelfIdEntries()
                    Dim SelfId1 As BLL.SelfId.SelfIdInfo
                    SelfId1 = transceiver.SelfIDs.Create()
                    SelfId1.TransceiverID = transceiver.TransceiverID
                    SelfId1.SelcallID = BLL.SelfId.SelfIdInfo.DecodeSelcallID(value + &HF0000)
                    SelfId1.Label = "OEM ID1"
                    SelfId1.SelcallType = 1
                    transceiver.SelfIDs.Update()
                    transceiver.SelfIDOEM4 = SelfId1.ID
                    transceiver.Parent.Update()
                Next

                Dim command As New OleDbCommand("ALTER TABLE Transceiver DROP COLUMN Selcall_ID2", conn)
                command.ExecuteNonQuery()

            End If

            ' The six-digit column keeps 24 bits, that is six digit nibbles, with &H999999 as the
            ' upper bound. It adds &HF000000 before decoding.
            dt = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New [Object]() {Nothing, Nothing, "Transceiver", "Selcall_SixDigit_ID"})
            If dt.Rows.Count > 0 Then
                For Each transceiver As BLL.Transceiver.TransceiverInfo In m_Transceivers
                    Dim row As DataRow
                    row = m_Transceivers.GetAllData(transceiver)

                    value = row("Selcall_SixDigit_ID")
                    If value Is Nothing Or Not TypeOf (value) Is Integer Then value = 0
                    value = value And &HFFFFFF
                    If value > &H999999 Then
                        'The current database format used BCD,
                        'so 9 was the highest digit allowed
                        value = 0
                    End If

                    transceiver.GetSelfIdEntries()
                    Dim SelfId1 As BLL.SelfId.SelfIdInfo
                    SelfId1 = transceiver.SelfIDs.Create()
                    SelfId1.TransceiverID = transceiver.TransceiverID
                    SelfId1.SelcallID = BLL.SelfId.SelfIdInfo.DecodeSelcallID(value + &HF000000)
                    SelfId1.Label = "International ID2"
                    SelfId1.SelcallType = 0
                    transceiver.SelfIDs.Update()
                    transceiver.SelfIDINT6 = SelfId1.ID
                    transceiver.Parent.Update()

                    ' The same six-digit value also yields a second record: an OEM entry of type
                    ' 1, linked through SelfIDOEM6.
                    SelfId1 = transceiver.SelfIDs.Create()
                    SelfId1.TransceiverID = transceiver.TransceiverID
                    SelfId1.SelcallID = BLL.SelfId.SelfIdInfo.DecodeSelcallID(value + &HF000000)
                    SelfId1.Label = "OEM ID2"
                    SelfId1.SelcallType = 1
                    transceiver.SelfIDs.Update()
                    transceiver.SelfIDOEM6 = SelfId1.ID
                    transceiver.Parent.Update()

                Next

                Dim command As New OleDbCommand("ALTER TABLE Transceiver DROP COLUMN Selcall_SixDigit_ID", conn)
                command.ExecuteNonQuery()

            End If

            ' The version is written only after all three migrations have run, so a failure before
            ' this point leaves it below 5.0.
            conn.Close()
            If m_Transceivers.Version < "5.0" Then
                m_Transceivers.Version = "5.0"
                m_Transceivers.UpdateProperties()
            End If


            mController.SetPercent(100)
            mController.Completed(False)

        Catch ex As Exception
            'This is a background thread, you cant figure out how to get an error dialog
            'using shame.
            If conn IsNot Nothing Then conn.Close()
            mController.Failed(ex)
        End Try
    End Sub
#End Region

#Region " Public Access "
    Public ReadOnly Property TransceiverCollection() As BLL.Transceiver.TransceiverInfoCollection
        Get
            Return m_Transceivers
        End Get
    End Property
#End Region

End Class
End Namespace
