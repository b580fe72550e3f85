' Edits one transceiver record in a dialog: its contact details, numeric codes, privacy key and
' four self ID slots. The constructor splits the supplied self ID list into four lists.
' PopulateFormControls binds each list to one combo box and selects the stored entry. OK runs
' ValidateData, which checks every field and then passes the values to UpdateTransceiver.
' UpdateTransceiver resolves each slot to an existing, renamed or newly created self ID entry,
' writes everything onto m_Transceiver and saves it. Because each list is its combo's DataSource,
' a combo's SelectedIndex doubles as an index into that list throughout.
Imports BLL.Transceiver
Imports BLL.SelfId
Imports System.ComponentModel
Imports System.Data.OleDb
Imports Series2000.Gui
Imports BLL
Imports DAL
Imports Series2000.DBConfig
Imports System.Data.Common
Imports Tools
Imports Series2000.Gui.CustomDataGrid

Namespace Gui.FormsNative
Public Class EditTransceiver

    ''' <summary>
    ''' The record being edited. PopulateFormControls reads from it, and UpdateTransceiver writes
    ''' each validated value straight onto it before saving through its Parent. Values assigned
    ''' before an early exit therefore stay changed in memory even when the save is abandoned.
    ''' </summary>
    Public m_Transceiver As TransceiverInfo = Nothing
    ''' <summary>
    ''' One list per combo box, formed by crossing International or OEM type with a 4- or
    ''' 6-character SelcallID. ValidateData and UpdateTransceiver both read these lists, so their
    ''' order must match what the combos display.
    ''' </summary>
    Private m_int1IDList As SelfIdInfoCollection
    Private m_int2IDList As SelfIdInfoCollection
    Private m_oem1IDList As SelfIdInfoCollection
    Private m_oem2IDList As SelfIdInfoCollection

    ''' <summary>
    ''' Filters SelfIDList four times, keeping the caller's order within each list. An entry matches
    ''' at most one list, since each list fixes both type and length. An entry of any other type or
    ''' SelcallID length lands in no list and cannot be picked on this form.
    ''' </summary>
    Public Sub New(ByVal Transceiver As TransceiverInfo, ByVal SelfIDList As SelfIdInfoCollection)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_Transceiver = Transceiver

        ' Get the International ID1 list with only 4 digit Self IDs
        m_int1IDList = New SelfIdInfoCollection(m_Transceiver)
        For Each SelfID As SelfIdInfo In SelfIDList
            If SelfID.SelcallType = EnumSelfIdType.International _
                AndAlso SelfID.SelcallID.Length = 4 _
                Then
                m_int1IDList.Add(SelfID)
            End If
        Next
        ' Get the International ID2 list with only 6 digit Self IDs
        m_int2IDList = New SelfIdInfoCollection(m_Transceiver)
        For Each SelfID As SelfIdInfo In SelfIDList
            If SelfID.SelcallType = EnumSelfIdType.International _
                AndAlso SelfID.SelcallID.Length = 6 _
                Then
                m_int2IDList.Add(SelfID)
            End If
        Next
        ' Get the OEM ID1 list with only 4 digit Self IDs
        m_oem1IDList = New SelfIdInfoCollection(m_Transceiver)
        For Each SelfID As SelfIdInfo In SelfIDList
            If SelfID.SelcallType = EnumSelfIdType.OEM _
                AndAlso SelfID.SelcallID.Length = 4 _
                Then
                m_oem1IDList.Add(SelfID)
            End If
        Next
        ' Get the OEM ID2 list with only 6 digit Self IDs
        m_oem2IDList = New SelfIdInfoCollection(m_Transceiver)
        For Each SelfID As SelfIdInfo In SelfIDList
            If SelfID.SelcallType = EnumSelfIdType.OEM _
                AndAlso SelfID.SelcallID.Length = 6 _
                Then
                m_oem2IDList.Add(SelfID)
            End If
        Next

    End Sub

#Region " Event Handlers "

    ''' <summary>
    ''' Runs once when the form first shows, so the controls reflect the record as it stood when the
    ''' dialog opened. The caption gets the client name appended after a dash.
    ''' </summary>
    Private Sub EditTransceiver_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.Text & " - " & m_Transceiver.ClientName
        PopulateFormControls()
    End Sub

    Private Sub PopulateFormControls()
        txtClientName.Text = m_Transceiver.ClientName
        txtEmail.Text = m_Transceiver.EmailAddress
        txtPhone.Text = m_Transceiver.PhoneNumber
        txtFax.Text = m_Transceiver.FaxNumber
        ' For an integer value, the D formats pad with leading zeros: D8 shows 123 as 00000123,
        ' and D4 shows 7 as 0007. SerialNumber is written with no padding.
        txtKillPassword.Text = String.Format("{0:D8}", m_Transceiver.KillPassword)
        txtPowerOnPin.Text = String.Format("{0:D4}", m_Transceiver.PowerOnPin)
        txtServiceEntryPin.Text = String.Format("{0:D4}", m_Transceiver.ServiceEntryPin)
        txtSerialNumber.Text = String.Format("{0}", m_Transceiver.SerialNumber)
        txtHoppingCode.Text = String.Format("{0:D8}", m_Transceiver.HoppingCode)
        txtScramblerCode.Text = String.Format("{0:D4}", m_Transceiver.ScramblerCode)

        ' Set the combo boxes.
        cboInt1.DataSource = m_int1IDList
        cboInt1.DisplayMember = "SelcallID"
        ' Binding a non-empty DataSource selects its first item, so the selection is cleared here
        ' first. The loop below then selects the stored entry if it
        ' is in the list.
        cboInt1.SelectedIndex = -1
        ' Matches on the entry's ID, not its SelcallID. If no entry in this list has the stored
        ' ID, the combo stays empty, and ValidateData later sees -1 for this slot.
        For Each SelfID As SelfIdInfo In m_int1IDList
            If SelfID.ID = m_Transceiver.SelfIDINT4 Then
                cboInt1.SelectedItem = SelfID
            End If
        Next

        ' The other three combos repeat the same bind, clear and select steps, each against its
        ' own list and stored slot.
        cboInt2.DataSource = m_int2IDList
        cboInt2.DisplayMember = "SelcallID"
        cboInt2.SelectedIndex = -1
        For Each SelfID As SelfIdInfo In m_int2IDList
            If SelfID.ID = m_Transceiver.SelfIDINT6 Then
                cboInt2.SelectedItem = SelfID
            End If
        Next
        cboOEM1.DataSource = m_oem1IDList
        cboOEM1.DisplayMember = "SelcallID"
        cboOEM1.SelectedIndex = -1
        For Each SelfID As SelfIdInfo In m_oem1IDList
            If SelfID.ID = m_Transceiver.SelfIDOEM4 Then
                cboOEM1.SelectedItem = SelfID
            End If
        Next
        cboOEM2.DataSource = m_oem2IDList
        cboOEM2.DisplayMember = "SelcallID"
        cboOEM2.SelectedIndex = -1
        For Each SelfID As SelfIdInfo In m_oem2IDList
            If SelfID.ID = m_Transceiver.SelfIDOEM6 Then
                cboOEM2.SelectedItem = SelfID
            End If
        Next

        ' Shown as stored; ValidateData later requires it to pass IsAlphaNumeric.
        txtOEMPrivacyKey.Text = m_Transceiver.OEMPrivacyKey
    End Sub

    ''' <summary>
    ''' Clears the selection of whichever combo box the context menu was opened from; the menu does
    ''' nothing for any other source control. With no selection, ValidateData passes -1 for that
    ''' slot.
    ''' </summary>
    Private Sub itmDetachSelfID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmDetachSelfID.Click
        If TypeOf (menuSelcalls.SourceControl) Is System.Windows.Forms.ComboBox Then
            CType(menuSelcalls.SourceControl, ComboBox).SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Closes without writing anything to m_Transceiver.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' close the form.
        Close()
    End Sub

    ''' <summary>
    ''' Nothing is saved here directly. ValidateData stops at the first bad field, and only a
    ''' successful save in UpdateTransceiver closes the form.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Validate and update Transceiver.
        ValidateData()
    End Sub

#End Region

#Region " Helper Functions "

    ''' <summary>
    ''' Warns that the named list is full. Every caller passes "Self ID Book" and then leaves
    ''' UpdateTransceiver before the record is saved.
    ''' </summary>
    Private Sub ShowSelfIdOverflowError(ByVal what As String)
        Dim sMsg As String
        Dim sTitle As String
        sMsg = what & " is full. Please remove a Self ID entry to accomodate."
        sTitle = "Paste Overflow"
        MessageBox.Show(Me, sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub


    ''' <summary>
    ''' Copies the validated values onto m_Transceiver, resolves the four self ID slots in a fixed
    ''' order, then saves the record. The four Id parameters carry the selected entries' IDs, or -1
    ''' when a combo had no selection.
    ''' </summary>
    Private Sub UpdateTransceiver(ByVal Client As String, ByVal Email As String, _
                                    ByVal Phone As String, ByVal Fax As String, _
                                    ByVal KillPwd As String, ByVal PowerOnPin As String, _
                                    ByVal ServiceEntryPin As String, ByVal SerialNumber As String, _
                                    ByVal HoppingCode As String, ByVal ScramblerCode As String, _
                                    ByVal int1Id As Integer, ByVal int2Id As Integer, _
                                    ByVal oem1Id As Integer, ByVal oem2Id As Integer, _
                                    ByVal oemPrivacyKey As String)

        Dim sMsg As String
        Dim sTitle As String
        Dim selfId As SelfIdInfo
        Dim BaseSelfId As SelfIdInfo
        Dim newSelfId As SelfIdInfo
        Dim strNewSelfId As String

        m_Transceiver.ClientName = Client
        m_Transceiver.EmailAddress = Email
        m_Transceiver.PhoneNumber = Phone
        m_Transceiver.FaxNumber = Fax
        m_Transceiver.KillPassword = KillPwd
        m_Transceiver.PowerOnPin = PowerOnPin
        m_Transceiver.ServiceEntryPin = ServiceEntryPin
        m_Transceiver.SerialNumber = SerialNumber
        m_Transceiver.HoppingCode = HoppingCode
        m_Transceiver.ScramblerCode = ScramblerCode

        ' Each slot is resolved the same way. An empty combo clears the slot to -1. Otherwise the
        ' text is zero-padded to the slot's width, so "12" becomes "0012". When no item was
        ' selected, the padded text is then looked up by SelcallID in the slot's list.
        If cboInt1.Text.Trim <> "" Then
            strNewSelfId = cboInt1.Text.Trim.PadLeft(4, "0"c)
            If int1Id = -1 Then
                For Each selfId In m_int1IDList
                    If selfId.SelcallID = strNewSelfId Then
                        int1Id = selfId.ID
                        Exit For
                    End If
                Next
                ' If no entry has the typed value, the entry labelled "International ID1" in this
                ' list has its SelcallID replaced and is saved through its Parent. The slot then
                ' keeps that entry's ID. A new entry is created below only when no entry carries
                ' this label.
                If int1Id = -1 Then
                    ' Not an existing Self ID.  Edit the base self ID.
                    For Each BaseSelfId In m_int1IDList
                        If BaseSelfId.Label.Trim = "International ID1" Then
                            int1Id = BaseSelfId.ID
                            BaseSelfId.SelcallID = strNewSelfId ' Change the value of th base self id.
                            BaseSelfId.Parent.Update()
                            Exit For
                        End If
                    Next
                End If
            End If

            ' Reached with -1 only when the list had neither a matching SelcallID nor the labelled
            ' base entry.
            If int1Id <> -1 Then
                m_Transceiver.SelfIDINT4 = int1Id
            Else
                ' Create/update the Self Id Entry
                ' Check to see if too many Self IDs.
                If m_Transceiver.SelfIDs.Count >= Comms.DllDeclarations.GetMaxSelfIDEntries() Then
                    ShowSelfIdOverflowError("Self ID Book")
                    Exit Sub
                Else
                    ' The new entry gets the transceiver's ID, the padded value, the slot's label
                    ' and type. The slot reads its ID only after SelfIDs.Update has run.
                    newSelfId = m_Transceiver.SelfIDs.Create()
                    newSelfId.TransceiverID = m_Transceiver.TransceiverID
                    newSelfId.SelcallID = strNewSelfId
                    newSelfId.Label = "International ID1"
                    newSelfId.SelcallType = EnumSelfIdType.International
                    m_Transceiver.SelfIDs.Update()
                    m_Transceiver.SelfIDINT4 = newSelfId.ID
                End If
            End If
        Else
            ' An empty combo detaches the slot even if an item was selected earlier.
            m_Transceiver.SelfIDINT4 = -1
        End If

        ' Same steps as the first slot, with 6-character padding and the "International ID2" base
        ' label. A failure here leaves the first slot already updated in memory.
        If cboInt2.Text.Trim <> "" Then
            strNewSelfId = cboInt2.Text.Trim.PadLeft(6, "0"c)
            If int2Id = -1 Then
                For Each selfId In m_int2IDList
                    If selfId.SelcallID = strNewSelfId Then
                        int2Id = selfId.ID
                        Exit For
                    End If
                Next
                If int2Id = -1 Then
                    ' Not an existing Self ID.  Edit the base self ID.
                    For Each BaseSelfId In m_int2IDList
                        If BaseSelfId.Label.Trim = "International ID2" Then
                            int2Id = BaseSelfId.ID
                            BaseSelfId.SelcallID = strNewSelfId ' Change the value of th base self id.
                            BaseSelfId.Parent.Update()
                            Exit For
                        End If
                    Next
                End If
            End If
            If int2Id <> -1 Then
                m_Transceiver.SelfIDINT6 = int2Id
            Else
                ' Create/update the Self Id Entry
                ' Check to see if too many Self IDs.
                If m_Transceiver.SelfIDs.Count >= Comms.DllDeclarations.GetMaxSelfIDEntries() Then
                    ShowSelfIdOverflowError("Self ID Book")
                    Exit Sub
                Else
                    newSelfId = m_Transceiver.SelfIDs.Create()
                    newSelfId.TransceiverID = m_Transceiver.TransceiverID
                    newSelfId.SelcallID = strNewSelfId
                    newSelfId.Label = "International ID2"
                    newSelfId.SelcallType = EnumSelfIdType.International
                    m_Transceiver.SelfIDs.Update()
                    m_Transceiver.SelfIDINT6 = newSelfId.ID
                End If
            End If
        Else
            m_Transceiver.SelfIDINT6 = -1
        End If

        ' Same steps again for the OEM 4-character slot, with the "OEM ID1" label and OEM type on
        ' any new entry.
        If cboOEM1.Text.Trim <> "" Then
            strNewSelfId = cboOEM1.Text.Trim.PadLeft(4, "0"c)
            If oem1Id = -1 Then
                For Each selfId In m_oem1IDList
                    If selfId.SelcallID = strNewSelfId Then
                        oem1Id = selfId.ID
                        Exit For
                    End If
                Next
                If oem1Id = -1 Then
                    ' Not an existing Self ID.  Edit the base self ID.
                    For Each BaseSelfId In m_oem1IDList
                        If BaseSelfId.Label.Trim = "OEM ID1" Then
                            oem1Id = BaseSelfId.ID
                            BaseSelfId.SelcallID = strNewSelfId ' Change the value of th base self id.
                            BaseSelfId.Parent.Update()
                            Exit For
                        End If
                    Next
                End If
            End If

            If oem1Id <> -1 Then
                m_Transceiver.SelfIDOEM4 = oem1Id
            Else
                ' Create/update the Self Id Entry
                ' Check to see if too many Self IDs.
                If m_Transceiver.SelfIDs.Count >= Comms.DllDeclarations.GetMaxSelfIDEntries() Then
                    ShowSelfIdOverflowError("Self ID Book")
                    Exit Sub
                Else
                    newSelfId = m_Transceiver.SelfIDs.Create()
                    newSelfId.TransceiverID = m_Transceiver.TransceiverID
                    newSelfId.SelcallID = strNewSelfId
                    newSelfId.Label = "OEM ID1"
                    newSelfId.SelcallType = EnumSelfIdType.OEM
                    m_Transceiver.SelfIDs.Update()
                    m_Transceiver.SelfIDOEM4 = newSelfId.ID
                End If
            End If
        Else
            m_Transceiver.SelfIDOEM4 = -1
        End If

        ' Last slot: OEM type, 6-character padding and the "OEM ID2" label.
        If cboOEM2.Text.Trim <> "" Then
            strNewSelfId = cboOEM2.Text.Trim.PadLeft(6, "0"c)
            If oem2Id = -1 Then
                For Each selfId In m_oem2IDList
                    If selfId.SelcallID = strNewSelfId Then
                        oem2Id = selfId.ID
                        Exit For
                    End If
                Next
                If oem2Id = -1 Then
                    ' Not an existing Self ID.  Edit the base self ID.
                    For Each BaseSelfId In m_oem2IDList
                        If BaseSelfId.Label.Trim = "OEM ID2" Then
                            oem2Id = BaseSelfId.ID
                            BaseSelfId.SelcallID = strNewSelfId ' Change the value of th base self id.
                            BaseSelfId.Parent.Update()
                            Exit For
                        End If
                    Next
                End If
            End If

            If oem2Id <> -1 Then
                m_Transceiver.SelfIDOEM6 = oem2Id
            Else
                ' Create/update the Self Id Entry
                ' Check to see if too many Self IDs.
                If m_Transceiver.SelfIDs.Count >= Comms.DllDeclarations.GetMaxSelfIDEntries() Then
                    ShowSelfIdOverflowError("Self ID Book")
                    Exit Sub
                Else
                    newSelfId = m_Transceiver.SelfIDs.Create()
                    newSelfId.TransceiverID = m_Transceiver.TransceiverID
                    newSelfId.SelcallID = strNewSelfId
                    newSelfId.Label = "OEM ID2"
                    newSelfId.SelcallType = EnumSelfIdType.OEM
                    m_Transceiver.SelfIDs.Update()
                    m_Transceiver.SelfIDOEM6 = newSelfId.ID
                End If
            End If
        Else
            m_Transceiver.SelfIDOEM6 = -1
        End If

        m_Transceiver.OEMPrivacyKey = oemPrivacyKey

        ' Set only when every slot resolved without hitting the entry limit.
        m_Transceiver.DateModified = Date.Now

        ' Update the DB
        Try
            ' Close runs only if Update returns without throwing, so on any caught error the form
            ' stays open with the user's input intact. Concurrency and unexpected errors go to
            ' globals.PrintErrors, while OleDb errors show their message in a box.
            m_Transceiver.Parent.Update()
            Close()
        Catch dbEx As System.Data.DBConcurrencyException
            globals.PrintErrors()
        Catch Ex As OleDb.OleDbException
            sMsg = Ex.Message
            sTitle = "Database Error"
            MessageBox.Show(Me, sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch generalEx As Exception
            globals.PrintErrors()
        End Try
    End Sub

    'This function verifies the form values
    Private Sub ValidateData()
        Dim sMsg, sTitle As String
        Dim Client As String = txtClientName.Text.Trim
        Dim Email As String = txtEmail.Text.Trim
        Dim Phone As String = txtPhone.Text.Trim
        Dim Fax As String = txtFax.Text.Trim
        Dim KillPTW As String = txtKillPassword.Text.Trim
        Dim powerOnPin As String = txtPowerOnPin.Text.Trim
        Dim serviceEntryPin As String = txtServiceEntryPin.Text.Trim
        Dim serial As String = txtSerialNumber.Text.Trim
        Dim hoppingCode As String = txtHoppingCode.Text.Trim
        Dim scramblerCode As String = txtScramblerCode.Text.Trim
        ' The slot IDs start at -1 and are held as strings. The final call converts them to the
        ' Integer parameters of UpdateTransceiver.
        Dim INT1 As String = -1
        Dim INT2 As String = -1
        Dim OEM1 As String = -1
        Dim OEM2 As String = -1

        ' Indexes straight into the list because the list is this combo's DataSource. A combo with
        ' no selection keeps -1.
        If cboInt1.SelectedIndex <> -1 Then
            INT1 = m_int1IDList(cboInt1.SelectedIndex).ID
        End If
        If cboInt2.SelectedIndex <> -1 Then
            INT2 = m_int2IDList(cboInt2.SelectedIndex).ID
        End If
        If cboOEM1.SelectedIndex <> -1 Then
            OEM1 = m_oem1IDList(cboOEM1.SelectedIndex).ID
        End If
        If cboOEM2.SelectedIndex <> -1 Then
            OEM2 = m_oem2IDList(cboOEM2.SelectedIndex).ID
        End If
        Dim OEMPrivacyKey As String = txtOEMPrivacyKey.Text.Trim

        ' Validate international Self IDs (INT1 X X X, INT 2 X X X X X X)
        If ((cboInt1.Text.Length <> 4) Or Not DataValidationUtility.IsWholeNumber(cboInt1.Text)) And cboInt1.Text <> "" Then
            sMsg = "Error: International ID 1 must be a 4 digit ID."
            sTitle = "Input Error"
            MessageBox.Show(sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cboInt1.Focus()
            Exit Sub
        End If
        If ((cboInt2.Text.Length <> 6) Or Not DataValidationUtility.IsWholeNumber(cboInt2.Text)) And cboInt2.Text <> "" Then
            sMsg = "Error: International ID 2 must be a 6 digit ID."
            sTitle = "Input Error"
            MessageBox.Show(sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cboInt2.Focus()
            Exit Sub
        End If
        If ((cboOEM1.Text.Length <> 4) Or Not DataValidationUtility.IsWholeNumber(cboOEM1.Text)) And cboOEM1.Text <> "" Then
            sMsg = "Error: OEM ID 1 must be a 4 digit ID."
            sTitle = "Input Error"
            MessageBox.Show(sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cboOEM1.Focus()
            Exit Sub
        End If
        If ((cboOEM2.Text.Length <> 6) Or Not DataValidationUtility.IsWholeNumber(cboOEM2.Text)) And cboOEM2.Text <> "" Then
            sMsg = "Error: OEM ID 2 must be a 6 digit ID."
            sTitle = "Input Error"
            MessageBox.Show(sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cboOEM2.Focus()
            Exit Sub
        End If
        ' The text fields are checked on their trimmed values, with no length rule. Their display
        ' widths from PopulateFormControls are not enforced here.
        If Not DataValidationUtility.IsWholeNumber(KillPTW) Then
            sMsg = "Error: Kill Password must be a whole number"
            sTitle = "Input Error"
            MessageBox.Show(sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtKillPassword.Focus()
            Exit Sub
        End If

        If Not DataValidationUtility.IsWholeNumber(powerOnPin) Then
            sMsg = "Error: Power On Pin must be a whole number"
            sTitle = "Input Error"
            MessageBox.Show(sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtPowerOnPin.Focus()
            Exit Sub
        End If

        If Not DataValidationUtility.IsWholeNumber(serviceEntryPin) Then
            sMsg = "Error: Service Entry Pin must be a whole number"
            sTitle = "Input Error"
            MessageBox.Show(sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtServiceEntryPin.Focus()
            Exit Sub
        End If
        If Not DataValidationUtility.IsWholeNumber(serial) Then
            sMsg = "Error: Serial Number must be a whole number"
            sTitle = "Input Error"
            MessageBox.Show(sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSerialNumber.Focus()
            Exit Sub
        End If
        If Not DataValidationUtility.IsWholeNumber(hoppingCode) Then
            sMsg = "Error: Hopping Code must be a whole number"
            sTitle = "Input Error"
            MessageBox.Show(sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtHoppingCode.Focus()
            Exit Sub
        End If
        If Not DataValidationUtility.IsWholeNumber(scramblerCode) Then
            sMsg = "Error: Scrambler Code must be a whole number"
            sTitle = "Input Error"
            MessageBox.Show(sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtScramblerCode.Focus()
            Exit Sub
        End If
        ' The last check. Passing it commits to UpdateTransceiver, which can still abandon the
        ' save at the entry limit.
        If Not DataValidationUtility.IsAlphaNumeric(OEMPrivacyKey) Then
            sMsg = "Error: OEM Privacy Key must be alphanumeric"
            sTitle = "Input Error"
            MessageBox.Show(sMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtOEMPrivacyKey.Focus()
            Exit Sub
        End If

        ' Need to see if any of the id numbers became null or empty string.
        UpdateTransceiver(Client, Email, Phone, Fax, _
            ConvertEmptyStringToZero(KillPTW), ConvertEmptyStringToZero(powerOnPin), _
            ConvertEmptyStringToZero(serviceEntryPin), serial, _
            ConvertEmptyStringToZero(hoppingCode), ConvertEmptyStringToZero(scramblerCode), _
            INT1, INT2, OEM1, OEM2, OEMPrivacyKey)
    End Sub

    ''' <summary>
    ''' Declared without a return type, so it returns an Object: the Integer 0 for an empty string,
    ''' otherwise the string itself. At the call site each result goes into a String parameter, so
    ''' "" arrives as "0" and "42" arrives unchanged.
    ''' </summary>
    Private Function ConvertEmptyStringToZero(ByVal value As String)
        If value = String.Empty Then
            Return 0
        Else
            Return value
        End If
    End Function

#End Region

End Class
End Namespace
