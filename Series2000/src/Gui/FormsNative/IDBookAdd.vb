' Collects a label, a numeric selcall ID and an optional self ID link for one new ID book entry,
' validates them and saves them through the collection that created the entry. The constructor
' creates the entry with defaults, and the Load handler copies those defaults into the controls.
' OK runs ProcessFormData, which either stops at the first failed check with that control focused
' or writes the fields and updates both the entry's parent and the transceiver's parent. The
' Closing handler undoes the entry on every close that did not come through a successful save, so
' WindowCloseState tells the caller whether the entry was kept.
Option Explicit On 

Namespace Gui.FormsNative
Public Class IDBookAdd

    Public Sub New(ByVal IdBookEntries As BLL.IdBookEntry.IdBookEntryInfoCollection, ByVal SelfIDList As BLL.SelfId.SelfIdInfoCollection)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_IdBookEntries = IdBookEntries
        m_selfIDList = SelfIDList
        ' The new entry takes the transceiver of the collection it came from and starts unlinked
        ' with SelfID 0, which a save replaces with -1 when no self ID is linked.
        m_IdBookEntry = m_IdBookEntries.Create()
        m_IdBookEntry.TransceiverID = m_IdBookEntries.Transceiver.TransceiverID
        m_IdBookEntry.Label = ""
        m_IdBookEntry.SelcallID = 0
        m_IdBookEntry.SelfID = 0
        m_IdBookEntry.Fixed = False
        m_IdBookEntry.PredialledSelcall = False

    End Sub

    Private m_IdBookEntries As BLL.IdBookEntry.IdBookEntryInfoCollection
    Private m_selfIDList As BLL.SelfId.SelfIdInfoCollection
    ''' <summary>
    ''' Public so the caller can read the entry after the form closes; unless the state is
    ''' OkPressed, its changes have been undone by then.
    ''' </summary>
    Public m_IdBookEntry As BLL.IdBookEntry.IdBookEntryInfo
    Private m_WindowCloseState As GuiEnumerations.WindowCloseState = GuiEnumerations.WindowCloseState.NotClosed


#Region " WindowCloseState Property "
    Public ReadOnly Property WindowCloseState() As GuiEnumerations.WindowCloseState
        Get
            Return m_WindowCloseState
        End Get
    End Property
#End Region


    Private Sub IDBookAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtLabel.Text = m_IdBookEntry.Label
        txtSelcallID.Text = m_IdBookEntry.SelcallID
        ' The combo shows each self ID by its SelcallID text, and ProcessFormData uses
        ' SelectedIndex directly as an index into m_selfIDList.
        cboSelfID.DataSource = m_selfIDList
        cboSelfID.DisplayMember = "SelcallID"
        chkLinkedToSelfID.Checked = False
        chkFixed.Checked = m_IdBookEntry.Fixed
        chkPredialledSelcall.Checked = m_IdBookEntry.PredialledSelcall
    End Sub

    Private Sub cboLinkedToSelfID_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLinkedToSelfID.CheckedChanged
        ' ProcessFormData ignores the self ID and both flags when the box is unchecked.
        cboSelfID.Enabled = chkLinkedToSelfID.Checked
        chkFixed.Enabled = chkLinkedToSelfID.Checked
        chkPredialledSelcall.Enabled = chkLinkedToSelfID.Checked
    End Sub

    Private Sub ProcessFormData()
        Dim diff1 As TimeSpan
        Dim start1 As Date = Date.Now
        Dim finished1 As Date

        finished1 = Date.Now
        diff1 = finished1.Subtract(start1)

        If txtLabel.Text = String.Empty Then
            MessageBox.Show( _
            Me.Owner, _
            "Label cannot be blank", _
            "Field Cannot be Empty", _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Exclamation _
            )

            txtLabel.Focus()
            Exit Sub
        End If

        Try
            ' Only checks that the text is a number and discards the parsed value; empty text,
            ' letters or a value beyond Int64 throw and land in the Catch.
            Dim temp As Int64 = Convert.ToInt64(txtSelcallID.Text)
            txtSelcallID.Text = txtSelcallID.Text.Trim
            ' Left-pads with zeros to 4 digits, or to 6 when there are already 5: "7" becomes
            ' "0007" and "12345" becomes "012345", while 4 digits and 6 or more stay as typed.
            While txtSelcallID.Text.Length <> 4 AndAlso txtSelcallID.Text.Length < 6
                txtSelcallID.Text = "0" & txtSelcallID.Text
            End While
        Catch ex As Exception
            MessageBox.Show( _
            "Selcall ID must be numeric.", _
            "Invalid Selcall ID", _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Exclamation _
            )

            txtSelcallID.Focus()
            Exit Sub
        End Try

        ' Runs on the padded text, so a typed "7" is checked as "0007".
        If CBool(m_IdBookEntries.DoesSelcallIDExist(txtSelcallID.Text, m_IdBookEntry)) = True Then

            MessageBox.Show( _
            "Selcall ID already exists. Choose another Selcall ID", _
            "Invalid Selcall ID", _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Exclamation _
            )

            txtSelcallID.Focus()
            Exit Sub
        End If

        If chkLinkedToSelfID.Checked = True AndAlso cboSelfID.SelectedIndex = -1 Then
            MessageBox.Show( _
            "Self ID must be selected.", _
            "Invalid Self ID", _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Exclamation _
            )

            cboSelfID.Focus()
            Exit Sub
        End If

        'Check Lengths of SelcallID and SelfID same
        If chkLinkedToSelfID.Checked = True AndAlso txtSelcallID.Text.Trim.Length <> m_selfIDList(cboSelfID.SelectedIndex).SelcallID.Trim.Length Then

            MessageBox.Show( _
            "Self ID length must match Selcall ID length.", _
            "Invalid Self ID", _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Exclamation _
            )

            cboSelfID.Focus()
            Exit Sub

        End If


        finished1 = Date.Now
        diff1 = finished1.Subtract(start1)
        Debug.WriteLine("IDBookAdd.ProcessFormData Validity check complete - " & diff1.ToString)

        m_IdBookEntry.Label = txtLabel.Text
        m_IdBookEntry.SelcallID = txtSelcallID.Text
        If chkLinkedToSelfID.Checked = True Then
            m_IdBookEntry.SelfID = m_selfIDList(cboSelfID.SelectedIndex).ID
            m_IdBookEntry.Fixed = chkFixed.Checked
            m_IdBookEntry.PredialledSelcall = chkPredialledSelcall.Checked
        Else
            m_IdBookEntry.SelfID = -1
            m_IdBookEntry.Fixed = False
            m_IdBookEntry.PredialledSelcall = False
        End If

        ' Saves the entry's collection, then stamps the transceiver's modification time and saves
        ' the transceiver's parent.
        m_IdBookEntry.Parent.Update()
        m_IdBookEntry.Transceiver.DateModified = DateTime.Now
        m_IdBookEntry.Transceiver.Parent.Update()
        ' Set before Close, so the Closing handler keeps the saved entry instead of undoing it.
        m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed
        ' The timing lines that follow only write elapsed time to the debug output.
        Me.Close()

        Dim finished2 As Date = finished1
        finished1 = Date.Now
        diff1 = finished1.Subtract(start1)
        Debug.WriteLine("IDBookAdd.ProcessFormData Complete - " & diff1.ToString)

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ProcessFormData()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Only records the state; the Closing handler then sees CancelPressed and undoes the
        ' entry.
        m_WindowCloseState = GuiEnumerations.WindowCloseState.CancelPressed
    End Sub

    Private Sub chkFixed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFixed.CheckedChanged
        ' Keeps the rule that Predialled requires Fixed: clearing Fixed clears Predialled, and
        ' checking Predialled sets Fixed. Neither follow-up change leads to another, so the two
        ' handlers do not loop.
        If chkFixed.Checked = False AndAlso chkPredialledSelcall.Checked = True Then chkPredialledSelcall.Checked = False
    End Sub

    Private Sub cboPredialledSelcall_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPredialledSelcall.CheckedChanged
        If chkPredialledSelcall.Checked = True Then chkFixed.Checked = True
    End Sub
    Private Sub IDBookAdd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_WindowCloseState <> GuiEnumerations.WindowCloseState.OkPressed Then
            ' Reached by Cancel, the window's close button, or a close after a failed check, since
            ' only the save path sets OkPressed.
            m_IdBookEntry.Undo()
        End If
    End Sub
End Class
End Namespace
