' Edits one or more ID book entries together in a dialog, starting from a reference entry whose
' values fill the controls. On load each entry is put into edit mode and compared with the
' reference. Any field whose values disagree across entries is blanked in the reference shell and
' its control is disabled, so only agreeing or deliberately re-enabled fields are written back. OK
' validates the enabled fields, copies them into every entry, enforces the self ID, Fixed and
' Predialled rules, and saves through the reference entry's parent and transceiver, while any
' other close undoes the edits on every entry.
#Region " Imports "

Imports BLL
Imports BLL.IdBookEntry
Imports BLL.SelfId

#End Region

Namespace Gui.FormsNative

Public Class IDBookEdit

#Region " Windows Form Designer generated code "

	''' <summary>
	''' Takes the entries to edit in IDItems and the entry whose values seed the controls in
	''' ReferenceID; the self ID list later feeds the combo box and the Self ID checks.
	''' </summary>
	Public Sub New( _
        ByRef IDList As IdBookEntryInfoCollection, _
        ByVal SelfIDList As SelfIdInfoCollection, _
        ByRef ReferenceID As IdBookEntryInfo, _
        ByRef IDItems() As IdBookEntryInfo _
        )
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

        m_IDList = IDList
        m_selfIDList = SelfIDList

        m_IDItems = IDItems
        ' Checkbox handlers write their values to this shell; the entries themselves are only
        ' assigned in btnOK_Click.
        m_refIDInfo = New IDInfoShell(ReferenceID)
	End Sub

#End Region

#Region " Member Fields & Properties "

	''' <summary>
	''' Each flag is set in the Load handler when at least one entry's field differs from the
	''' reference. A set flag blanks that field in the shell and disables its control, so the field
	''' keeps each entry's own value on save unless the user re-enables it.
	''' </summary>
	Private m_SelcallIDs_Differ As Boolean = False
	Private m_Labels_Differ As Boolean = False
	Private m_SelfIDs_Differ As Boolean = False
	Private m_Fixeds_Differ As Boolean = False
	Private m_Predialleds_Differ As Boolean = False

    Private m_refIDInfo As IDInfoShell

    Private m_IDItems() As IdBookEntryInfo
    Private m_IDList As IdBookEntryInfoCollection

    Private m_selfIDList As SelfIdInfoCollection

    Private m_DataLoading As Boolean = True

    'Used to determine the state of the window when closing, 
    'so that the form can be done cancel appropriate cancel logic in response.
    Private m_WindowCloseState As GuiEnumerations.WindowCloseState = GuiEnumerations.WindowCloseState.NotClosed

#End Region

#Region " FORM Events "

    Private Sub IDBookEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' BeginEdit on every entry must run before any change so that Undo in IdBookEdit_Closing
        ' can restore them; the comparison must finish before DataBindGUI and PopulateGUI, which
        ' read the flags.
        For Each id As IdBookEntryInfo In m_IDItems
            id.BeginEdit()
            If id.SelcallID.Equals(m_refIDInfo.SelcallID) = False Then
                m_SelcallIDs_Differ = True
            End If
            If id.Label.Equals(m_refIDInfo.Label) = False Then
                m_Labels_Differ = True
            End If
            If id.SelfID.Equals(m_refIDInfo.SelfID) = False Then
                m_SelfIDs_Differ = True
            End If
            If id.Fixed.Equals(m_refIDInfo.Fixed) = False Then
                m_Fixeds_Differ = True
            End If
            If id.PredialledSelcall.Equals(m_refIDInfo.PredialledSelcall) = False Then
                m_Predialleds_Differ = True
            End If
        Next

        ' DataBindGUI must run first: it blanks differing values in the shell and binds the combo
        ' box, and PopulateGUI then copies the shell into the controls.
        DataBindGUI()
        PopulateGUI()

        m_DataLoading = False

    End Sub

    ''' <summary>
    ''' Collects every validation message into strTechMessage and shows them together in one box;
    ''' only if none were added does it write the enabled fields into every entry and save.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal err As System.EventArgs) Handles btnOK.Click
        Dim strFriendlyMessage As String = "Invalid data"
        Dim strTechMessage As String = String.Empty

        'Selcall I.D.
        If txtSelcallID.Enabled Then
            Try
                ' Only used to throw for text that is not a 64-bit integer, such as empty text or
                ' letters, sending control to the catch below.
                Dim parseCheck As Long = Convert.ToInt64(txtSelcallID.Text)

                'Remove spaces
                txtSelcallID.Text = txtSelcallID.Text.Trim
                'Add leading zeros
                Do Until txtSelcallID.Text.Length = 4 OrElse txtSelcallID.Text.Length >= 6
                    ' Pads on the left to 4 digits, or to 6 when 5 long: "12" becomes "0012" and
                    ' "12345" becomes "012345"; text of 4 or of 6 or more characters is left as it
                    ' is.
                    txtSelcallID.Text = "0" & txtSelcallID.Text
                Loop

                ' Only a changed ID is checked for duplicates; the loop stops at the first entry
                ' whose parent reports the ID as present.
                If txtSelcallID.Text <> m_refIDInfo.SelcallID Then
                    For Each id As IdBookEntryInfo In m_IDItems
                        If id.Parent.DoesSelcallIDExist(txtSelcallID.Text) Then
                            strTechMessage &= "Selcall ID Already exists" & vbCrLf
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Any exception in the block, including a failed conversion, is reported as an
                ' invalid ID.
                strTechMessage &= "Invalid Selcall ID" & vbCrLf
            End Try
        End If

        'Label
        Dim Label As Object = txtLabel.Text
        ' A disabled label box means the labels differ and are kept, so blank text is only
        ' rejected when the box is enabled.
        If txtLabel.Enabled AndAlso String.IsNullOrEmpty(CStr(Label)) Then
            strTechMessage &= "Select a Label" & vbCrLf
        End If

        'Self I.D.
        If cboSelfID.Enabled Then
            ' With nothing selected, an empty self ID list gets its own message so the user knows
            ' there is nothing to pick.
            If cboSelfID.SelectedItem Is Nothing Then
                If m_selfIDList.Count = 0 Then
                    strTechMessage &= "There are no Self IDs available" & vbCrLf
                Else
                    strTechMessage &= "Select a Self ID" & vbCrLf
                End If
            End If

            ' SelectedIndex indexes m_selfIDList directly, as it is the combo box's data source.
            ' When the Selcall ID box is disabled each entry keeps its own ID, so each one is
            ' checked against the chosen self ID's length; for example, a 4-digit entry ID with a
            ' 6-digit self ID fails.
            If cboSelfID.SelectedIndex >= 0 Then
                For Each id As IdBookEntryInfo In m_IDItems
                    Dim selcall As String = txtSelcallID.Text
                    If txtSelcallID.Enabled = False Then selcall = id.SelcallID
                    If selcall.Trim.Length <> _
                            m_selfIDList(cboSelfID.SelectedIndex).SelcallID.Trim.Length Then

                        strTechMessage &= "Self ID length must match Selcall ID length."
                        Exit For

                    End If
                Next
            End If

        End If

        ' Any message means validation failed: the form stays open and no entry has been assigned.
        If strTechMessage <> String.Empty Then
            MessageBox.Show(Me, strTechMessage, strFriendlyMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'Save
        Try
            ' Only enabled controls are copied, so a field disabled because it differs keeps each
            ' entry's own value.
            For Each id As IdBookEntryInfo In m_IDItems
                If txtSelcallID.Enabled Then
                    id.SelcallID = txtSelcallID.Text
                End If
                If txtLabel.Enabled Then
                    id.Label = CStr(Label)
                End If
                If chkLinkedToSelfID.Enabled Then
                    If chkLinkedToSelfID.Checked Then
                        id.SelfID = m_selfIDList(cboSelfID.SelectedIndex).ID
                    Else
                        ' -1 marks an entry as not linked to any self ID; PopulateGUI reads the
                        ' same value as unlinked.
                        id.SelfID = -1
                    End If
                End If
                If chkFixed.Enabled Then
                    id.Fixed = chkFixed.Checked
                End If
                If chkPredialledSelcall.Enabled Then
                    id.PredialledSelcall = chkPredialledSelcall.Checked
                End If

                ' Applied after the copy, whatever the controls held: an unlinked entry cannot be
                ' Fixed or Predialled, and Predialled implies Fixed. For example, an entry left
                ' with no self ID loses both flags even where their boxes were disabled.
                If id.SelfID = -1 Then
                    id.Fixed = False
                    id.PredialledSelcall = False
                Else
                    If id.PredialledSelcall = True Then
                        id.Fixed = True
                    End If
                End If

            Next

            ' Saves once through the reference's parent rather than per entry, then stamps and
            ' saves the transceiver. With no entries nothing is saved, but the form still closes
            ' as OK.
            If m_IDItems.Length > 0 Then
                Cursor.Current = Cursors.WaitCursor

                m_refIDInfo.Parent.Update()

                m_refIDInfo.Transceiver.DateModified = Date.Now
                m_refIDInfo.Transceiver.Parent.Update()

                Cursor.Current = Cursors.Default
            End If
        Catch ex As Exception
            ' On a save failure the error is shown and the form stays open; the close state is
            ' unchanged, so closing later undoes the edits.
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString)
            Return
        End Try

        ' Must be set before Close so IdBookEdit_Closing keeps the changes instead of undoing
        ' them.
        m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_WindowCloseState = GuiEnumerations.WindowCloseState.CancelPressed
        Me.Close()
    End Sub

    ''' <summary>
    ''' Ignored while the box is disabled, which is the case when entries differ in self ID.
    ''' Checking enables the dependent controls, seeds them from the shell, and rebinds and
    ''' reselects the combo box; setting the Fixed and Predialled boxes here also runs their own
    ''' handlers.
    ''' </summary>
    Private Sub chkLinkedToSelfID_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLinkedToSelfID.CheckedChanged
        If chkLinkedToSelfID.Enabled = False Then Return

        Me.cboSelfID.Enabled = chkLinkedToSelfID.Checked
        Me.chkFixed.Enabled = chkLinkedToSelfID.Checked
        Me.chkPredialledSelcall.Enabled = chkLinkedToSelfID.Checked

        If chkLinkedToSelfID.Checked Then
            Me.chkFixed.Checked = m_refIDInfo.Fixed
            Me.chkPredialledSelcall.Checked = m_refIDInfo.PredialledSelcall

            Me.cboSelfID.DataSource = m_selfIDList
            Me.cboSelfID.DisplayMember = "SelcallID"

            For Each selfID As SelfIdInfo In m_selfIDList
                If selfID.ID = m_refIDInfo.SelfID Then
                    Me.cboSelfID.SelectedItem = selfID
                End If
            Next

        Else
            Me.chkFixed.Checked = False
            Me.chkPredialledSelcall.Checked = False

            ' The current selection is stored in the shell before the list is unbound, so checking
            ' the box again reselects the same self ID.
            If cboSelfID.SelectedItem IsNot Nothing Then
                m_refIDInfo.SelfID = CType(cboSelfID.SelectedItem, SelfIdInfo).ID

                cboSelfID.DataSource = Nothing
                cboSelfID.DisplayMember = "SelcallID"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Unchecking Fixed also unchecks Predialled, since a Predialled entry must be Fixed; the value
    ''' is kept in the shell so re-linking restores it.
    ''' </summary>
    Private Sub chkFixed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFixed.CheckedChanged
        If chkFixed.Enabled = False Then Return

        If Me.chkFixed.Checked = False AndAlso chkPredialledSelcall.Enabled = True Then
            Me.chkPredialledSelcall.Checked = False
        End If

        m_refIDInfo.Fixed = chkFixed.Checked
    End Sub

    ''' <summary>
    ''' Checking Predialled forces Fixed on, enabling its box if needed, matching the rule applied
    ''' on save.
    ''' </summary>
    Private Sub chkPredialledSelcall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPredialledSelcall.CheckedChanged
        If chkPredialledSelcall.Enabled = False Then Return

        If Me.chkPredialledSelcall.Checked = True Then
            Me.chkFixed.Enabled = True
            Me.chkFixed.Checked = True
        End If

        m_refIDInfo.PredialledSelcall = chkPredialledSelcall.Checked
    End Sub

    ''' <summary>
    ''' A click on the form at a disabled child control re-enables it, letting the user set that
    ''' field for all entries. Selcall ID and the self ID combo stay locked, and Fixed and
    ''' Predialled stay locked while the link box is enabled but unchecked.
    ''' </summary>
    Private Sub IDBookEdit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Dim sp As New Point(e.X, e.Y)
        Dim c As Control = GetChildAtPoint(sp)
        If c IsNot Nothing Then
            'Static Fields
            If c Is Me.txtSelcallID OrElse c Is Me.cboSelfID Then
                Return

                'Dependant Fields
            ElseIf (c Is Me.chkFixed Or c Is Me.chkPredialledSelcall) AndAlso _
                Me.chkLinkedToSelfID.Enabled AndAlso Me.chkLinkedToSelfID.Checked = False Then
                Return
                'Already enabled
            ElseIf c.Enabled = False Then
                c.Enabled = True
                Return
            End If
        End If
    End Sub

#End Region

#Region " GUI Related Routines "

    ''' <summary>
    ''' Blanks each differing field in the shell so no single entry's value is shown: empty text, -1
    ''' for self ID, and False for the flags. The combo box is bound only when the self IDs agree.
    ''' </summary>
    Private Sub DataBindGUI()
        If m_SelcallIDs_Differ = True Then
            m_refIDInfo.SelcallID = ""
        End If
        If m_Labels_Differ = True Then
            m_refIDInfo.Label = ""
        End If
        If m_SelfIDs_Differ = True Then
            m_refIDInfo.SelfID = -1
        End If
        If m_Fixeds_Differ = True Then
            m_refIDInfo.Fixed = False
        End If
        If m_Predialleds_Differ = True Then
            m_refIDInfo.PredialledSelcall = False
        End If

        'Bind the data to the list
        If m_SelfIDs_Differ = False Then
            Me.cboSelfID.DataSource = m_selfIDList
            Me.cboSelfID.DisplayMember = "SelcallID"
        End If
    End Sub

    ''' <summary>
    ''' Disables the control of each differing field and fills the rest from the shell. Checking the
    ''' link box here runs its handler, which enables and fills the self ID controls, so the Fixed
    ''' and Predialled logic after it sees the updated link state.
    ''' </summary>
    Private Sub PopulateGUI()
        If m_SelcallIDs_Differ = True Then
            txtSelcallID.Enabled = False
        Else
            txtSelcallID.Text = m_refIDInfo.SelcallID
        End If
        If m_Labels_Differ = True Then
            txtLabel.Enabled = False
        Else
            txtLabel.Text = m_refIDInfo.Label
        End If
        If m_SelfIDs_Differ = True Then
            Me.chkLinkedToSelfID.Enabled = False
        Else
            If m_refIDInfo.SelfID = -1 Then
                Me.cboSelfID.DataSource = Nothing
                Me.cboSelfID.Enabled = False
            Else
                chkLinkedToSelfID.Checked = True
            End If
        End If
        ' Fixed is disabled when the link box is enabled but unchecked, or when the values differ;
        ' if the self IDs differ, the link box is disabled and only the Fixed flag decides, and
        ' Predialled below follows the same rule.
        If (chkLinkedToSelfID.Enabled = True AndAlso chkLinkedToSelfID.Checked = False) OrElse _
                        m_Fixeds_Differ = True Then
            Me.chkFixed.Enabled = False
        Else
            Me.chkFixed.Checked = m_refIDInfo.Fixed
            Me.chkFixed.Enabled = True
        End If
        If (chkLinkedToSelfID.Enabled = True AndAlso chkLinkedToSelfID.Checked = False) OrElse _
                        m_Predialleds_Differ = True Then
            Me.chkPredialledSelcall.Enabled = False
        Else
            Me.chkPredialledSelcall.Checked = m_refIDInfo.PredialledSelcall
            Me.chkPredialledSelcall.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on every close, including the title-bar button; only a close after a successful OK
    ''' keeps the edits, and all others Undo what BeginEdit started in the Load handler.
    ''' </summary>
    Private Sub IdBookEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_WindowCloseState <> GuiEnumerations.WindowCloseState.OkPressed Then
            'Revert back to old values
            For Each id As IdBookEntryInfo In m_IDItems
                id.Undo()
            Next
        End If
    End Sub

#End Region

End Class

End Namespace
