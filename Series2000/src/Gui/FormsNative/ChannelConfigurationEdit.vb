' Edits one or more channel records in a single dialog, showing a value only where every selected
' channel agrees with the reference channel and leaving the field inactive otherwise. The
' constructor wraps the reference channel and looks up its scan table memberships. The Load
' handler opens every channel for editing, computes the per-field differ flags, binds the label
' combo and fills the controls. Each control's change or enter event marks its field active, and
' btnOK_Click validates only active fields and writes them to every channel. Closing without OK
' undoes the edits begun in Load.
Option Explicit On 

Imports System.ComponentModel
Imports SharedConstants

Namespace Gui.FormsNative
Public Class ChannelConfigurationEdit
    Inherits System.Windows.Forms.Form

    'Variables
    'Stores the Reference Object for which the Control Values are set.
    Private m_refChannelInfo As BLL.Channel.ChannelInfoShell
    ''' <summary>
    ''' Entry i holds the reference channel's membership of scan table number i + 1, or Nothing when
    ''' the reference channel is not on that table; only presence is compared later.
    ''' </summary>
    Private m_refScanTable() As BLL.ScanTable.ScanTableInfo


    'The Differ Boolean variables are used to determine if Reference object has 
    'different values than at least one of the involved Channel Records.
    'If one value differs then it is impossible to determine a specific reference
    'value and therefore the Control is set to Inactive.
    'These variables are used to initialize the Control but have no effect
    'after the user starts to place inputs for the Channel Records.
    Private m_ChannelNumbers_Differ As Boolean = False
    Private m_ChannelLabels_Differ As Boolean = False
    Private m_RxFrequencies_Differ As Boolean = False
    Private m_TxFrequencies_Differ As Boolean = False

    ''' <summary>
    ''' Sized in the Load handler to the number of scan table checkboxes; entry i is True when at
    ''' least one channel's membership of table i + 1 differs from the reference channel's.
    ''' </summary>
    Private m_ScanTables_Differ() As Boolean

    Private m_Modes_Differ As Boolean = False
    Private m_SelcallTypes_Differ As Boolean = False
    Private m_PowerLevels_Differ As Boolean = False
    Private m_PreProgrammed_StatesDiffer As Boolean = False
    Private m_AllModes_StatesDiffer As Boolean = False
    Private m_EmergencyChannel_StatesDiffer As Boolean = False
    Private m_Antenna2_StatesDiffer As Boolean = False

    'The state Variables enable any modification to their corresponding
    'form control and establishes that modified information is recorded.
    Private m_ChannelNumber_FieldActive As Boolean
    Private m_ChannelLabel_FieldActive As Boolean
    Private m_RxFrequency_FieldActive As Boolean
    Private m_TxFrequency_FieldActive As Boolean
    ''' <summary>
    ''' Entry i gates scan table i + 1 both in the overflow check and in the commit loop of
    ''' btnOK_Click; a False entry leaves every channel's membership of that table untouched.
    ''' </summary>
    Private m_ScanTable_FieldActive As Boolean()
    Private m_Mode_FieldActive As Boolean
    Private m_SelcallType_FieldActive As Boolean
    Private m_PowerLevel_FieldActive As Boolean
    Private m_PreProgrammed_FieldActive As Boolean
    Private m_AllModes_FieldActive As Boolean
    Private m_EmergencyChannel_FieldActive As Boolean
    Private m_Antenna2_FieldActive As Boolean

    ''' <summary>
    ''' Holds the eight scan table checkboxes in table order, so list index i corresponds to scan
    ''' table number i + 1.
    ''' </summary>
    Private m_chkScanTable As New ArrayList
    ''' <summary>
    ''' Set by every checkbox CheckedChanged, except those raised while PopulateGUI assigns the
    ''' initial check states, because the handlers test m_DataLoading.
    ''' </summary>
    Private m_ScanTable_FieldModified() As Boolean
    ''' <summary>
    ''' Filled in Load with the RadioButtons found in grpMode, and used only by DeactivateMode to
    ''' clear every mode choice.
    ''' </summary>
    Private m_radMode As New ArrayList
    Private m_radSelcallType As New ArrayList

    ''' <summary>
    ''' The channels being edited; every active field is written to each of them, and each is put
    ''' into edit mode in Load and undone on Closing unless OK was pressed.
    ''' </summary>
    Private m_ChannelItems() As BLL.Channel.ChannelInfo
    Private m_ChannelList As BLL.Channel.ChannelInfoCollection
    ''' <summary>
    ''' True from construction until the end of the Load handler, so checkbox events raised while
    ''' the initial states are assigned do not count as user modifications.
    ''' </summary>
    Private m_DataLoading As Boolean = True
    ''' <summary>
    ''' Set to OkPressed only after a successful save; the Closing handler tests it to decide
    ''' whether to undo the edits.
    ''' </summary>
    Private m_WindowCloseState As GuiEnumerations.WindowCloseState = GuiEnumerations.WindowCloseState.NotClosed

    ''' <summary>
    ''' The reference channel supplies the values shown when all channels agree; it is wrapped in a
    ''' ChannelInfoShell so that DataBindGUI and the Deactivate methods can write to the wrapper
    ''' instead of the record passed in.
    ''' </summary>
    Public Sub New(ByRef ChannelList As BLL.Channel.ChannelInfoCollection, _
                    ByRef ReferenceChannel As BLL.Channel.ChannelInfo, _
                    ByRef ChannelItems() As BLL.Channel.ChannelInfo)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_ChannelList = ChannelList
        ' Only references are kept here; the controls are not touched until the Load handler runs.
        m_ChannelItems = ChannelItems


        'create the reference object
        m_refChannelInfo = New BLL.Channel.ChannelInfoShell(ReferenceChannel)

        'create the reference object
        ReDim m_refScanTable(ConstSCANTABLE_NUMBER() - 1)
        ' Scan table numbers are 1-based in GetScanTable, so array slot i asks for table i + 1;
        ' with eight tables slot 0 holds table 1 and slot 7 holds table 8.
        Dim i As Integer
        For i = 0 To ConstSCANTABLE_NUMBER() - 1
            m_refScanTable(i) = ReferenceChannel.Transceiver.ScanTables.GetScanTable(ReferenceChannel, i + 1)
        Next i
    End Sub

    ''' <summary>
    ''' Order matters here: the checkbox and radio lists must exist before the differ flags are
    ''' computed, DataBindGUI must run before PopulateGUI so PopulateGUI's Deactivate calls override
    ''' any activation raised by binding, and m_DataLoading is cleared last.
    ''' </summary>
    Private Sub ChannelConfigurationEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'initialize controls
        numChannelNumber.Minimum = 1
        numChannelNumber.Maximum = 9999 'channel number is a short value

        ' NumericUpDown throws when Value is set outside Minimum and Maximum, so a reference
        ' frequency above 30000 kHz would fail when PopulateGUI assigns it.
        numRxFreq.Minimum = 0
        numRxFreq.Maximum = 30000 'kilohertz (30 MHz)

        numTxFreq.Minimum = 0
        numTxFreq.Maximum = 30000 'kilohertz (30 MHz)

        'preload scan check boxes
        m_chkScanTable.Add(chkScanTable1)
        m_chkScanTable.Add(chkScanTable2)
        m_chkScanTable.Add(chkScanTable3)
        m_chkScanTable.Add(chkScanTable4)
        m_chkScanTable.Add(chkScanTable5)
        m_chkScanTable.Add(chkScanTable6)
        m_chkScanTable.Add(chkScanTable7)
        m_chkScanTable.Add(chkScanTable8)

        Dim i As Integer
        Dim j As Integer
        ' Only RadioButton children are kept, so labels or other controls in the group box are
        ' ignored; the list follows the group's Controls order.
        For i = 0 To Me.grpMode.Controls.Count - 1
            If TypeOf Me.grpMode.Controls(i) Is RadioButton Then m_radMode.Add(Me.grpMode.Controls(i))
        Next

        For j = 0 To Me.grpSelcallType.Controls.Count - 1
            If TypeOf Me.grpSelcallType.Controls(j) Is RadioButton Then m_radSelcallType.Add(Me.grpSelcallType.Controls(j))
        Next

        ' Each checkbox caption comes from the transceiver's label for table numbers 1 to 8,
        ' matching the order of m_chkScanTable.
        Dim ScanTableLabels As BLL.ScanTableLabel.ScanTableLabelInfoCollection = m_ChannelList.Transceiver.ScanTableLabels
        chkScanTable1.Text = ScanTableLabels.GetScanTableLabel(1).ScanTableLabel
        chkScanTable2.Text = ScanTableLabels.GetScanTableLabel(2).ScanTableLabel
        chkScanTable3.Text = ScanTableLabels.GetScanTableLabel(3).ScanTableLabel
        chkScanTable4.Text = ScanTableLabels.GetScanTableLabel(4).ScanTableLabel
        chkScanTable5.Text = ScanTableLabels.GetScanTableLabel(5).ScanTableLabel
        chkScanTable6.Text = ScanTableLabels.GetScanTableLabel(6).ScanTableLabel
        chkScanTable7.Text = ScanTableLabels.GetScanTableLabel(7).ScanTableLabel
        chkScanTable8.Text = ScanTableLabels.GetScanTableLabel(8).ScanTableLabel

        'check for discrepancies among selected channel's records
        Dim EditChannel As BLL.Channel.ChannelInfo
        ' BeginEdit is paired with Undo in the Closing handler; every channel in the selection is
        ' opened here, whether or not any of its fields is changed later.
        For Each EditChannel In m_ChannelItems
            'for non-structural changes their is no need to put object into "EditMode"
            'but it makes the system more vurnable to the unwary developer if it is 
            'consistently edited as if updating the object can never be avoided.
            EditChannel.BeginEdit()

            ' Each flag only turns True and is never reset, so after the loop it reads True when
            ' any one channel disagrees with the reference; a single selected channel equal to the
            ' reference leaves all flags False.
            If Not EditChannel.ChannelNumber.Equals(m_refChannelInfo.ChannelNumber) Then
                m_ChannelNumbers_Differ = True
            End If

            If Not EditChannel.ChannelLabelNumber.Equals(m_refChannelInfo.ChannelLabelNumber) Then
                m_ChannelLabels_Differ = True
            End If

            If Not EditChannel.RXFrequency.Equals(m_refChannelInfo.RXFrequency) Then
                m_RxFrequencies_Differ = True
            End If

            If Not EditChannel.TXFrequency.Equals(m_refChannelInfo.TXFrequency) Then
                m_TxFrequencies_Differ = True
            End If

            If Not EditChannel.Mode.Equals(m_refChannelInfo.Mode) Then
                m_Modes_Differ = True
            End If

            If Not EditChannel.SelcallType.Equals(m_refChannelInfo.SelcallType) Then
                m_SelcallTypes_Differ = True
            End If

            If Not EditChannel.PowerSelect.Equals(m_refChannelInfo.PowerSelect) Then
                m_PowerLevels_Differ = True
            End If

            If Not EditChannel.IsPreprogrammedChannel.Equals(m_refChannelInfo.IsPreprogrammedChannel) Then
                m_PreProgrammed_StatesDiffer = True
            End If

            If Not EditChannel.IsModeOverride.Equals(m_refChannelInfo.IsModeOverride) Then
                m_AllModes_StatesDiffer = True
            End If

            If Not EditChannel.IsEmergencyChannel.Equals(m_refChannelInfo.IsEmergencyChannel) Then
                m_EmergencyChannel_StatesDiffer = True
            End If

            If Not EditChannel.IsAntenna2.Equals(m_refChannelInfo.IsAntenna2) Then
                m_Antenna2_StatesDiffer = True
            End If

        Next


        'do the same to all scan tables
        ReDim m_ScanTables_Differ(m_chkScanTable.Count - 1)
        ReDim m_ScanTable_FieldActive(m_chkScanTable.Count - 1)
        ReDim m_ScanTable_FieldModified(m_chkScanTable.Count - 1)
        Dim index As Integer
        Dim s1 As BLL.ScanTable.ScanTableInfo
        Dim s2 As BLL.ScanTable.ScanTableInfo
        For index = 0 To m_ScanTables_Differ.Length - 1
            m_ScanTables_Differ(index) = False
            m_ScanTable_FieldModified(index) = False
            s1 = m_refScanTable(index)

            ' Only membership is compared, not the scan table contents: for example, if the
            ' reference channel is on table 3 and one selected channel is not, s1 is set and s2 is
            ' Nothing, the Xor is True and table 3 starts inactive.
            For Each EditChannel In m_ChannelItems
                s2 = EditChannel.Transceiver.ScanTables.GetScanTable(EditChannel, index + 1)
                If (s1 Is Nothing) Xor (s2 Is Nothing) Then
                    m_ScanTables_Differ(index) = True
                End If
            Next
        Next


        'bind data to controls
        DataBindGUI()

        'set gui based on channel records
        PopulateGUI()


        'enable changed indicator
        m_DataLoading = False
    End Sub

    ''' <summary>
    ''' Index i is zero-based, so ScanTableModified(0) reports table 1; the array is allocated in
    ''' the Load handler and is Nothing before the form has loaded.
    ''' </summary>
    Public Function ScanTableModified(ByVal i As Integer) As Boolean
        Return m_ScanTable_FieldModified(i)
    End Function

    ''' <summary>
    ''' Validates every active field and collects all problems into one message first, then writes
    ''' the active fields to every channel, saves, and closes; on any validation failure nothing is
    ''' written and the dialog stays open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal err As System.EventArgs) Handles btnOK.Click
        Dim ValidationSummaryCaption As String = "Invalid data"
        Dim ValidationSummaryMsg As String = String.Empty

        Dim refChannel As BLL.Channel.ChannelInfo
        Dim channelNumber As Long
        Dim rxFrequency As Long
        Dim txFrequency As Long

        'validate data
        If m_ChannelNumber_FieldActive Then
            Try
                ' The embedded text box is read instead of Value, so an empty field left by
                ' DeactivateChannelNumber makes Convert.ToInt64 throw and is reported as an
                ' invalid number.
                channelNumber = Convert.ToInt64(numChannelNumber.Text.Trim())
                ' The duplicate check is skipped when the number equals the reference; otherwise,
                ' for example, reference 12 and entry 15 with 15 already in a channel's parent
                ' collection add the message once, because Exit For stops after the first hit.
                If channelNumber <> m_refChannelInfo.ChannelNumber Then
                    For Each refChannel In m_ChannelItems
                        If refChannel.Parent.DoesChannelNumberExist(CInt(channelNumber)) Then
                            ValidationSummaryMsg += "Channel Number Already exists" & vbCrLf
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                ValidationSummaryMsg += "Invalid Channel Number" & vbCrLf
            End Try
        End If

        ' SelectedValue holds the chosen label's ID, because DataBindGUI sets ValueMember to "ID".
        Dim Label As Object = cboChannelLabel.SelectedValue
        ' A label is required when the user touched the combo or when all channels started with
        ' the same label; when the labels differed and the combo is untouched, an empty selection
        ' is accepted and labels stay unchanged.
        If (m_ChannelLabel_FieldActive Or Not m_ChannelLabels_Differ) _
             And (Label Is Nothing) Then
            ValidationSummaryMsg += "Select a Label" & vbCrLf
        End If

        If m_RxFrequency_FieldActive Then
            Try
                rxFrequency = BLL.Channel.ChannelInfo.KiloHertzToHertz(numRxFreq.Text.Trim())
                ' A converted receive frequency of zero is rejected here even though the control's
                ' minimum is 0; the transmit frequency below has no such check.
                If rxFrequency = 0 Then
                    ValidationSummaryMsg += "Invalid Rx Frequency Format" & vbCrLf
                End If
            Catch ex As System.FormatException
                ValidationSummaryMsg += "Invalid Rx Frequency Format" & vbCrLf
            End Try
        End If

        If m_TxFrequency_FieldActive Then
            Try
                txFrequency = BLL.Channel.ChannelInfo.KiloHertzToHertz(numTxFreq.Text.Trim())
            Catch ex As System.FormatException
                ValidationSummaryMsg += "Invalid Tx Frequency Format" & vbCrLf
            End Try
        End If

        ' These four lists are parallel and paired by position. For each pair k,
        ' ScanEntriesRemovedChannel(k) holds a zero-based table index and
        ' ScanEntriesRemovedScanTableNumber(k) the channel that a checked box will add to that
        ' table; the two Added lists hold the index and the channel that an unchecked box will
        ' take off it.
        Dim ScanEntriesRemovedChannel As ArrayList = New ArrayList
        Dim ScanEntriesRemovedScanTableNumber As ArrayList = New ArrayList
        Dim ScanEntriesAddedChannel As ArrayList = New ArrayList
        Dim ScanEntriesAddedScanTableNumber As ArrayList = New ArrayList
        Dim refScanTableIdx As Integer
        For Each refChannel In m_ChannelItems
            For refScanTableIdx = 0 To m_ScanTable_FieldActive.Length - 1
                If m_ScanTable_FieldActive(refScanTableIdx) Then
                    ' An Indeterminate checkbox falls through to Case Else, so a table shown as
                    ' mixed leaves every channel's membership as it is.
                    Select Case DirectCast(m_chkScanTable(refScanTableIdx), CheckBox).CheckState
                        Case CheckState.Checked
                            If refChannel.Transceiver.ScanTables.GetScanTable(refChannel, refScanTableIdx + 1) Is Nothing Then
                                ScanEntriesRemovedChannel.Add(refScanTableIdx)
                                ScanEntriesRemovedScanTableNumber.Add(refChannel)
                            End If
                        Case CheckState.Unchecked
                            If Not refChannel.Transceiver.ScanTables.GetScanTable(refChannel, refScanTableIdx + 1) Is Nothing Then
                                ScanEntriesAddedChannel.Add(refScanTableIdx)
                                ScanEntriesAddedScanTableNumber.Add(refChannel)
                            End If
                        Case Else
                    End Select
                End If
            Next
        Next


        Dim ScanTablesDiff As ArrayList
        Dim EditScantableCheckState As Boolean
        Dim loop1 As Integer
        Dim ScanTableList As BLL.ScanTable.ScanTableInfoCollection
        Dim ScanTableItem As BLL.ScanTable.ScanTableInfo
        Dim loop2 As Integer
        ' Builds, for each table, the list of entries it would hold after the edit and compares
        ' its size with ConstSCANTABLESLOTS, so an overflow is reported before any record is
        ' changed.
        For refScanTableIdx = 0 To ConstSCANTABLE_NUMBER() - 1

            ScanTablesDiff = New ArrayList

            'remove duplicate entries
            ScanTableList = m_ChannelList.Transceiver.ScanTables
            ' Keeps each existing entry of this table unless its channel appears in the Added
            ' lists for this index, that is, unless an unchecked box will remove it; for example,
            ' ten existing entries with one of them being removed leave nine.
            For Each ScanTableItem In ScanTableList
                If ScanTableItem.ScanTableNumber = refScanTableIdx + 1 Then
                    EditScantableCheckState = True
                    For loop2 = 0 To ScanEntriesAddedScanTableNumber.Count - 1
                        'if the scantables are the same then remove from list
                        If CInt(ScanEntriesAddedChannel(loop2)) = refScanTableIdx Then
                            If ScanTableItem.ChannelID = DirectCast(ScanEntriesAddedScanTableNumber(loop2), BLL.Channel.ChannelInfo).ID Then
                                EditScantableCheckState = False
                                Exit For
                            End If
                        End If

                    Next
                    If EditScantableCheckState Then
                        ScanTablesDiff.Add(ScanTableItem)
                    End If
                End If
            Next


            ' Adds one item for every channel that a checked box will put on this table; only the
            ' count of ScanTablesDiff is used, so these items being channels rather than scan
            ' table entries does not matter.
            For loop1 = 0 To ScanEntriesRemovedScanTableNumber.Count - 1
                If CInt(ScanEntriesRemovedChannel(loop1)) = refScanTableIdx Then
                    ScanTablesDiff.Add(ScanEntriesRemovedScanTableNumber(loop1))
                End If
            Next

            ' For example, nine remaining entries plus two channels being added give eleven; if
            ' ConstSCANTABLESLOTS returns a smaller number, the message names the table and both
            ' counts.
            If ScanTablesDiff.Count > ConstSCANTABLESLOTS() Then
                ValidationSummaryMsg += System.String.Format("Scan Table ""{0}"" cannot have more than {1} entries (modified configuration will result in {2} entries)" & vbCrLf, m_ChannelList.Transceiver.ScanTableLabels(refScanTableIdx).ScanTableLabel, ConstSCANTABLESLOTS(), ScanTablesDiff.Count)
            End If
        Next


        Dim Mode As BLL.Channel.ModeEnum
        ' The active flag is also set when a radio button is cleared, so an active mode with no
        ' button checked falls to the Else branch and is reported.
        If m_Mode_FieldActive Then
            If radModeLSB.Checked Then
                Mode = BLL.Channel.ModeEnum.LSB
            ElseIf radModeAFSK.Checked Then
                Mode = BLL.Channel.ModeEnum.AFSK
            ElseIf radModeUSB.Checked Then
                Mode = BLL.Channel.ModeEnum.USB
            ElseIf radModeAM.Checked Then
                Mode = BLL.Channel.ModeEnum.AM
            ElseIf radModeCW.Checked Then
                Mode = BLL.Channel.ModeEnum.CW
            Else
                ValidationSummaryMsg += "Select a Mode" & vbCrLf
            End If
        End If

        Dim SelcallType As BLL.Channel.SelcallEnum
        ' radSelcallTypeArinc has no branch in this chain, so if it is the only checked button the
        ' handler reports "Select a Selcall Type".
        If m_SelcallType_FieldActive Then
            If radSelcallTypeNone.Checked Then
                SelcallType = BLL.Channel.SelcallEnum.NONE
            ElseIf radSelcallTypeInternational.Checked Then
                SelcallType = BLL.Channel.SelcallEnum.International
            ElseIf radSelcallTypeCCIR.Checked Then
                SelcallType = BLL.Channel.SelcallEnum.CCIR
            ElseIf radSelcallTypeOEM1.Checked Then
                SelcallType = BLL.Channel.SelcallEnum.OEM1
            ElseIf radSelcallTypeRFDSAlarm.Checked Then
                SelcallType = BLL.Channel.SelcallEnum.RFDS_Alarm
            Else
                ValidationSummaryMsg += "Select a Selcall Type" & vbCrLf
            End If
        End If

        ' SelectedIndex maps straight to PowerSelect: 0 Low, 1 Medium, 2 High, as filled in
        ' DataBindGUI; -1 means nothing is selected.
        Dim PowerLevel As Integer = cboPowerLevel.SelectedIndex
        ' Same rule as the label: a selection is needed when the field is active or all channels
        ' started at the same power level.
        If (m_PowerLevel_FieldActive Or Not m_PowerLevels_Differ) _
             And PowerLevel = -1 Then
            ValidationSummaryMsg += "Select a Power Level" & vbCrLf
        End If

        ' Every problem found above is reported in one message box; returning here leaves all
        ' channel records unchanged and the dialog open.
        If ValidationSummaryMsg <> String.Empty Then
            MessageBox.Show(Me, _
                                ValidationSummaryMsg, _
                                ValidationSummaryCaption, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'check user's intentions. the following
        'arrays are used to keep track of what action the user wants to commit.
        Dim ScanTableOnlyAdds As New ArrayList
        Dim ScanTableOnlyDeletes As New ArrayList
        Dim ScanTableOnlyDeletes_ChannelRecords As New ArrayList

        Try
            Dim ScanTableChoice As Integer

            'the "if" statements determine if the data is to be updated
            For Each refChannel In m_ChannelItems
                If m_ChannelNumber_FieldActive Then
                    refChannel.ChannelNumber = channelNumber
                End If
                If m_ChannelLabel_FieldActive Then
                    refChannel.ChannelLabelNumber = CInt(Label)
                End If
                If m_RxFrequency_FieldActive Then
                    refChannel.RXFrequency = rxFrequency
                End If
                If m_TxFrequency_FieldActive Then
                    refChannel.TXFrequency = txFrequency
                End If

                For ScanTableChoice = 0 To m_ScanTable_FieldActive.Length - 1
                    If m_ScanTable_FieldActive(ScanTableChoice) Then
                        Select Case DirectCast(m_chkScanTable(ScanTableChoice), CheckBox).CheckState
                            Case CheckState.Checked
                                ' A new entry is created only for channels not yet on the table,
                                ' so channels already on it get no duplicate entry and no
                                ' notification.
                                If refChannel.Transceiver.ScanTables.GetScanTable(refChannel, ScanTableChoice + 1) Is Nothing Then
                                    Dim NewScanTable As BLL.ScanTable.ScanTableInfo = refChannel.Transceiver.ScanTables.Create

                                    NewScanTable.ChannelID = refChannel.ID
                                    NewScanTable.TransceiverID = refChannel.TransceiverID
                                    NewScanTable.ScanTableNumber = ScanTableChoice + 1

                                    ScanTableOnlyAdds.Add((ScanTableChoice + 1).ToString)
                                    ScanTableOnlyDeletes_ChannelRecords.Add(refChannel)
                                End If
                            Case CheckState.Unchecked
                                'Remove from all channels
                                If Not refChannel.Transceiver.ScanTables.GetScanTable(refChannel, ScanTableChoice + 1) Is Nothing Then
                                    refChannel.GetScanTable(ScanTableChoice + 1).Delete()
                                End If
                            Case Else
                        End Select

                    End If
                Next
                If m_Mode_FieldActive Then
                    refChannel.Mode = Mode
                End If
                If m_SelcallType_FieldActive Then
                    refChannel.SelcallType = SelcallType
                End If
                If m_PowerLevel_FieldActive Then
                    refChannel.PowerSelect = PowerLevel
                End If
                If m_PreProgrammed_FieldActive Then
                    ' CBool on a CheckState gives False for Unchecked and True for any other
                    ' state, Indeterminate included.
                    refChannel.IsPreprogrammedChannel = CBool(chkOptionsPreProgrammed.CheckState)
                End If
                If m_AllModes_FieldActive Then
                    refChannel.IsModeOverride = CBool(chkOptionsAllModes.CheckState)
                End If
                If m_EmergencyChannel_FieldActive Then
                    refChannel.IsEmergencyChannel = CBool(chkOptionsEmergencyChannel.CheckState)
                End If
                If m_Antenna2_FieldActive Then
                    refChannel.IsAntenna2 = CBool(chkOptionsAntenna2.CheckState)
                End If
            Next


            ' All saves go through the reference channel's parent and transceiver, so every edited
            ' channel is expected to share them; with an empty selection nothing is saved, but the
            ' dialog still closes as OK.
            If m_ChannelItems.Length > 0 Then
                Cursor.Current = Cursors.WaitCursor
                'update available only for one system parent.

                m_refChannelInfo.Parent.Update()
                m_refChannelInfo.Transceiver.ScanTables.Update()
                With m_refChannelInfo.Transceiver.ScanTables
                    For refScanTableIdx = 0 To ScanTableOnlyAdds.Count - 1
                        ' The table number stored as text in ScanTableOnlyAdds is parsed back to
                        ' an Integer here, paired with the channel at the same position.
                        .ScanTableModified(DirectCast(ScanTableOnlyDeletes_ChannelRecords(refScanTableIdx), BLL.Channel.ChannelInfo), Integer.Parse(CStr(ScanTableOnlyAdds(refScanTableIdx))), BLL.ScanTable.ScanTableOperation.AddedToScanTable)
                    Next
                End With

                m_refChannelInfo.Transceiver.DateModified = Date.Now
                m_refChannelInfo.Transceiver.Parent.Update()
                Cursor.Current = Cursors.Default
            End If    'if no record changed then the objects will automatically release

        Catch refInvalidChannelException As BLL.Channel.InvalidChannelException
            Cursor.Current = Cursors.Default
            MessageBox.Show(Me, _
                            refInvalidChannelException.Message, _
                            ValidationSummaryCaption, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Exit Sub

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString)
            Exit Sub
        End Try

        ' Must be set before Close, because the Closing handler undoes all edits unless this state
        ' is OkPressed.
        m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing with CancelPressed makes the Closing handler undo every channel.
        m_WindowCloseState = GuiEnumerations.WindowCloseState.CancelPressed
        Me.Close()
    End Sub

    'Activate and Deactivate functions are exactly the same except one is used when Control equals true
    'and the other when Control equals false.  The reasoning behind creating a function is so that if
    'data is modified then it only needs to be done once for all duplicate functions eg.
    'ActivateChannelNumber and DeactivateChannelNumber.
    '
    'It was made so that all other sections could use one line of code to activate or deactivate any control to
    'change their colour and record its state.  'Activate' sets a boolean active variable that
    'records that control is active.  'Deactivate' also sets a boolean active variable that
    'records that control is NOT active, but deactivate also clears any data that was shown in the control.

    Private Function ActivatedControlSystemColor() As Color
        ' Active fields use the system window background and inactive ones the system control face
        ' color, so a field that will not be saved looks like a disabled area.
        Return Color.FromKnownColor(KnownColor.Window)
    End Function

    Private Function DeActivatedControlSystemColor() As Color
        Return Color.FromKnownColor(KnownColor.Control)
    End Function

    Private Sub ActivateChannelNumber()
        Me.numChannelNumber.BackColor = ActivatedControlSystemColor()
        m_ChannelNumber_FieldActive = True
    End Sub

    ''' <summary>
    ''' Clearing the NumericUpDown's inner TextBox leaves Value unchanged but shows an empty field,
    ''' and btnOK_Click would reject that empty text if the field were active.
    ''' </summary>
    Private Sub DeactivateChannelNumber()
        Me.numChannelNumber.BackColor = DeActivatedControlSystemColor()
        Dim i As Integer
        For i = 0 To Me.numChannelNumber.Controls.Count - 1
            If TypeOf Me.numChannelNumber.Controls(i) Is TextBox Then Me.numChannelNumber.Controls(i).Text = String.Empty
        Next
        m_ChannelNumber_FieldActive = False
    End Sub

    ''' <summary>
    ''' Runs on Enter; Value is loaded from the reference only when the field was inactive, so
    ''' re-entering an active field keeps the user's value, and the text is rewritten to restore the
    ''' display cleared by DeactivateRxFrequency.
    ''' </summary>
    Private Sub ActivateRxFrequency()
        Me.numRxFreq.BackColor = ActivatedControlSystemColor()
        If Not m_RxFrequency_FieldActive Then
            Me.numRxFreq.Value = CDec(BLL.Channel.ChannelInfo.HertzToKiloHertz(m_refChannelInfo.RXFrequency))
        End If
        Dim i As Integer
        For i = 0 To Me.numRxFreq.Controls.Count - 1
            If TypeOf Me.numRxFreq.Controls(i) Is TextBox Then Me.numRxFreq.Controls(i).Text = CStr(Me.numRxFreq.Value)
        Next
        m_RxFrequency_FieldActive = True
    End Sub

    ''' <summary>
    ''' Stores the control's current value, converted to hertz, back into the reference wrapper so
    ''' that a later ActivateRxFrequency reloads the same figure shown before the field was blanked.
    ''' </summary>
    Private Sub DeactivateRxFrequency()
        Me.numRxFreq.BackColor = DeActivatedControlSystemColor()
        m_refChannelInfo.RXFrequency = BLL.Channel.ChannelInfo.KiloHertzToHertz(CDbl(Me.numRxFreq.Value))
        Dim i As Integer
        For i = 0 To Me.numRxFreq.Controls.Count - 1
            If TypeOf Me.numRxFreq.Controls(i) Is TextBox Then Me.numRxFreq.Controls(i).Text = String.Empty
        Next
        m_RxFrequency_FieldActive = False
    End Sub

    ''' <summary>
    ''' Same steps as ActivateRxFrequency, applied to the transmit frequency.
    ''' </summary>
    Private Sub ActivateTxFrequency()
        Me.numTxFreq.BackColor = ActivatedControlSystemColor()
        If Not m_TxFrequency_FieldActive Then
            Me.numTxFreq.Value = CDec(BLL.Channel.ChannelInfo.HertzToKiloHertz(m_refChannelInfo.TXFrequency))
        End If
        Dim i As Integer
        For i = 0 To Me.numTxFreq.Controls.Count - 1
            If TypeOf Me.numTxFreq.Controls(i) Is TextBox Then Me.numTxFreq.Controls(i).Text = CStr(Me.numTxFreq.Value)
        Next
        m_TxFrequency_FieldActive = True
    End Sub

    ''' <summary>
    ''' Same steps as DeactivateRxFrequency, applied to the transmit frequency.
    ''' </summary>
    Private Sub DeactivateTxFrequency()
        Me.numTxFreq.BackColor = DeActivatedControlSystemColor()
        m_refChannelInfo.TXFrequency = BLL.Channel.ChannelInfo.KiloHertzToHertz(CDbl(Me.numTxFreq.Value))
        Dim i As Integer
        For i = 0 To Me.numTxFreq.Controls.Count - 1
            If TypeOf Me.numTxFreq.Controls(i) Is TextBox Then Me.numTxFreq.Controls(i).Text = String.Empty
        Next

        m_TxFrequency_FieldActive = False
    End Sub

    Private Sub ActivateLabel()
        Me.cboChannelLabel.BackColor = ActivatedControlSystemColor()
        m_ChannelLabel_FieldActive = True
    End Sub

    ''' <summary>
    ''' Only the color and flag change; the combo keeps whatever the binding to ChannelLabelNumber
    ''' shows.
    ''' </summary>
    Private Sub DeactivateLabel()
        Me.cboChannelLabel.BackColor = DeActivatedControlSystemColor()
        m_ChannelLabel_FieldActive = False
    End Sub

    ''' <summary>
    ''' Only the flag changes; the checkbox state itself is set by PopulateGUI or by the user.
    ''' </summary>
    Private Sub ActivateScanTable(ByVal index As Integer)
        m_ScanTable_FieldActive(index) = True
    End Sub

    ''' <summary>
    ''' The state is set before the flag is cleared: if the assignment raises CheckedChanged, the
    ''' handler activates the table again, and the next line turns it back off.
    ''' </summary>
    Private Sub DeactivateScanTable(ByVal index As Integer)
        DirectCast(m_chkScanTable(index), CheckBox).CheckState = CheckState.Indeterminate
        m_ScanTable_FieldActive(index) = False
    End Sub

    Private Sub ActivateMode()
        m_Mode_FieldActive = True
    End Sub

    ''' <summary>
    ''' Unchecking a checked button raises CheckedChanged and so ActivateMode; clearing the flag
    ''' afterwards keeps the mode inactive.
    ''' </summary>
    Private Sub DeactivateMode()
        Dim i As Integer
        For i = 0 To m_radMode.Count - 1
            DirectCast(m_radMode(i), RadioButton).Checked = False
        Next
        m_Mode_FieldActive = False
    End Sub

    Private Sub ActivateSelcallType()
        m_SelcallType_FieldActive = True
    End Sub

    ''' <summary>
    ''' Same ordering as DeactivateMode: the flag is cleared only after the buttons have raised
    ''' their events.
    ''' </summary>
    Private Sub DeactivateSelcallType()
        Dim i As Integer
        For i = 0 To m_radSelcallType.Count - 1
            DirectCast(m_radSelcallType(i), RadioButton).Checked = False
        Next
        m_SelcallType_FieldActive = False
    End Sub

    Private Sub ActivatePowerLevel()
        Me.cboPowerLevel.BackColor = ActivatedControlSystemColor()
        m_PowerLevel_FieldActive = True
    End Sub

    Private Sub DeactivatePowerLevel()
        Me.cboPowerLevel.BackColor = DeActivatedControlSystemColor()
        m_PowerLevel_FieldActive = False
    End Sub

    Private Sub ActivatePreProgrammed()
        m_PreProgrammed_FieldActive = True
    End Sub

    ''' <summary>
    ''' Indeterminate shows the option as mixed; as with the scan tables, the flag is cleared after
    ''' any CheckedChanged raised by the assignment.
    ''' </summary>
    Private Sub DeactivatePreProgrammed()
        Me.chkOptionsPreProgrammed.CheckState = CheckState.Indeterminate
        m_PreProgrammed_FieldActive = False
    End Sub

    Private Sub ActivateAllModes()
        m_AllModes_FieldActive = True
    End Sub

    Private Sub DeactivateAllModes()
        Me.chkOptionsAllModes.CheckState = CheckState.Indeterminate
        m_AllModes_FieldActive = False
    End Sub

    Private Sub ActivateEmergencyChannel()
        m_EmergencyChannel_FieldActive = True
    End Sub

    Private Sub DeactivateEmergencyChannel()
        Me.chkOptionsEmergencyChannel.CheckState = CheckState.Indeterminate
        m_EmergencyChannel_FieldActive = False
    End Sub

    Private Sub ActivateAntenna2()
        m_Antenna2_FieldActive = True
    End Sub

    Private Sub DeactivateAntenna2()
        Me.chkOptionsAntenna2.CheckState = CheckState.Indeterminate
        m_Antenna2_FieldActive = False
    End Sub

    ''' <summary>
    ''' Any selection change activates the label, including one raised by data binding, which is why
    ''' PopulateGUI runs after DataBindGUI and may deactivate it again.
    ''' </summary>
    Private Sub cboChannelLabel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboChannelLabel.SelectedIndexChanged
        ActivateLabel()
    End Sub

    ''' <summary>
    ''' Entering the control is enough to activate a frequency, so tabbing through a mixed field
    ''' makes it active and its shown value is then written to every channel.
    ''' </summary>
    Private Sub numRxFreq_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRxFreq.Enter
        ActivateRxFrequency()
    End Sub

    Private Sub numTxFreq_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles numTxFreq.Enter
        ActivateTxFrequency()
    End Sub

    ''' <summary>
    ''' Every change activates the table; it counts as a user modification only after loading is
    ''' finished. The other seven handlers do the same for indexes 1 to 7.
    ''' </summary>
    Private Sub chkScanTable1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkScanTable1.CheckedChanged
        ActivateScanTable(0)
        If Not m_DataLoading Then m_ScanTable_FieldModified(0) = True
    End Sub

    Private Sub chkScanTable2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkScanTable2.CheckedChanged
        ActivateScanTable(1)
        If Not m_DataLoading Then m_ScanTable_FieldModified(1) = True
    End Sub

    Private Sub chkScanTable3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkScanTable3.CheckedChanged
        ActivateScanTable(2)
        If Not m_DataLoading Then m_ScanTable_FieldModified(2) = True
    End Sub

    Private Sub chkScanTable4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkScanTable4.CheckedChanged
        ActivateScanTable(3)
        If Not m_DataLoading Then m_ScanTable_FieldModified(3) = True
    End Sub

    Private Sub chkScanTable5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkScanTable5.CheckedChanged
        ActivateScanTable(4)
        If Not m_DataLoading Then m_ScanTable_FieldModified(4) = True
    End Sub

    Private Sub chkScanTable6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkScanTable6.CheckedChanged
        ActivateScanTable(5)
        If Not m_DataLoading Then m_ScanTable_FieldModified(5) = True
    End Sub

    Private Sub chkScanTable7_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkScanTable7.CheckedChanged
        ActivateScanTable(6)
        If Not m_DataLoading Then m_ScanTable_FieldModified(6) = True
    End Sub

    Private Sub chkScanTable8_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkScanTable8.CheckedChanged
        ActivateScanTable(7)
        If Not m_DataLoading Then m_ScanTable_FieldModified(7) = True
    End Sub

    Private Sub radModeLSB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radModeLSB.CheckedChanged
        ActivateMode()
    End Sub

    Private Sub radModeAFSK_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radModeAFSK.CheckedChanged
        ActivateMode()
    End Sub

    Private Sub radModeCW_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radModeCW.CheckedChanged
        ActivateMode()
    End Sub

    Private Sub radModeUSB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radModeUSB.CheckedChanged
        ActivateMode()
    End Sub

    Private Sub radModeAM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radModeAM.CheckedChanged
        ActivateMode()
    End Sub

    ''' <summary>
    ''' The caption beside the selcall group shows which ID a type transmits with; it is empty for
    ''' None, RFDS Alarm and Arinc.
    ''' </summary>
    Private Sub radSelcallTypeNone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSelcallTypeNone.CheckedChanged
        lblSelcallType.Text = String.Empty
        ActivateSelcallType()
    End Sub

    Private Sub radSelcallTypeInternational_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSelcallTypeInternational.CheckedChanged
        lblSelcallType.Text = "Transmit Using I.D. 1"
        ActivateSelcallType()
    End Sub

    Private Sub radSelcallTypeRFDSAlarm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSelcallTypeRFDSAlarm.CheckedChanged
        lblSelcallType.Text = String.Empty
        ActivateSelcallType()
    End Sub

    Private Sub radSelcallTypeCCIR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSelcallTypeCCIR.CheckedChanged
        lblSelcallType.Text = "Transmit Using I.D. 1"
        ActivateSelcallType()
    End Sub

    Private Sub radSelcallTypeOEM1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSelcallTypeOEM1.CheckedChanged
        lblSelcallType.Text = "Transmit Using I.D. 2"
        ActivateSelcallType()
    End Sub

    Private Sub radSelcallTypeArinc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSelcallTypeArinc.CheckedChanged
        lblSelcallType.Text = String.Empty
        ActivateSelcallType()
    End Sub

    ''' <summary>
    ''' Also raised when PopulateGUI sets SelectedIndex, so a power level shown during loading is
    ''' active as well.
    ''' </summary>
    Private Sub cboPowerLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPowerLevel.SelectedIndexChanged
        ActivatePowerLevel()
    End Sub

    Private Sub chkOptionsPreProgrammed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOptionsPreProgrammed.CheckedChanged
        ActivatePreProgrammed()
    End Sub

    Private Sub chkOptionsAllModes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOptionsAllModes.CheckedChanged
        ActivateAllModes()
    End Sub

    Private Sub chkOptionsEmergencyChannel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOptionsEmergencyChannel.CheckedChanged
        ActivateEmergencyChannel()
    End Sub

    Private Sub chkOptionsAntenna2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOptionsAntenna2.CheckedChanged
        ActivateAntenna2()
    End Sub

    ''' <summary>
    ''' Must run before PopulateGUI and while the reference wrapper still holds the reference
    ''' channel's label; -1 stands for no common label when the channels disagree.
    ''' </summary>
    Private Sub DataBindGUI()
        If m_ChannelLabels_Differ Then
            'if different then remove "set by default" property.
            m_refChannelInfo.ChannelLabelNumber = -1
        End If
        Me.cboChannelLabel.DataSource = m_refChannelInfo.Transceiver.ChannelLabels
        Me.cboChannelLabel.DisplayMember = "ChannelLabel"
        Me.cboChannelLabel.ValueMember = "ID"
        ' The binding writes the chosen label ID back into the reference wrapper, while
        ' btnOK_Click reads SelectedValue directly.
        Me.cboChannelLabel.DataBindings.Add("SelectedValue", m_refChannelInfo, "ChannelLabelNumber")
        ' The item positions are the PowerSelect values: index 0 Low, 1 Medium, 2 High.
        With Me.cboPowerLevel.Items
            .AddRange(New Object() {"Low", "Medium", "High"})
        End With

    End Sub

    ''' <summary>
    ''' Sets each control from the reference wrapper when all channels agree and deactivates it
    ''' otherwise; activation usually comes before the value is set, so the change events raised by
    ''' the assignment find the field already active.
    ''' </summary>
    Private Sub PopulateGUI()
        ' Mixed channel numbers also disable the control, so the user cannot give several channels
        ' one number through this dialog.
        If m_ChannelNumbers_Differ Then
            DeactivateChannelNumber()
            numChannelNumber.Enabled = False
        Else
            ActivateChannelNumber()
            Me.numChannelNumber.Value = m_refChannelInfo.ChannelNumber
            numChannelNumber.Enabled = True
        End If

        If m_ChannelLabels_Differ Then
            DeactivateLabel()
        Else
            ActivateLabel()
        End If

        ' The format keeps three decimals of the kilohertz value, so for example 7123.4567 becomes
        ' 7123.457; the value is assigned before the Activate or Deactivate call because
        ' DeactivateRxFrequency copies it back into the reference.
        Me.numRxFreq.Value = CDec(String.Format("{0:###0.000}", BLL.Channel.ChannelInfo.HertzToKiloHertz(m_refChannelInfo.RXFrequency)))
        If m_RxFrequencies_Differ Then
            DeactivateRxFrequency()
        Else
            ActivateRxFrequency()
        End If

        Me.numTxFreq.Value = CDec(String.Format("{0:###0.000}", BLL.Channel.ChannelInfo.HertzToKiloHertz(m_refChannelInfo.TXFrequency)))
        If m_TxFrequencies_Differ Then
            DeactivateTxFrequency()
        Else
            ActivateTxFrequency()
        End If

        Dim index As Integer
        Dim state As CheckState
        For index = 0 To Me.m_chkScanTable.Count - 1
            If m_ScanTables_Differ(index) Then
                DeactivateScanTable(index)
            Else
                ' Activated before the state is set. Setting Checked raises CheckedChanged, which
                ' activates the table again.
                ActivateScanTable(index)
                ' A table is shown checked when the reference channel is on it; since this branch
                ' runs only when no channel differs, that membership holds for every selected
                ' channel.
                If Not m_refScanTable(index) Is Nothing Then
                    state = CheckState.Checked
                Else
                    state = CheckState.Unchecked
                End If
                Select Case index
                    Case 0 : chkScanTable1.CheckState = state
                    Case 1 : chkScanTable2.CheckState = state
                    Case 2 : chkScanTable3.CheckState = state
                    Case 3 : chkScanTable4.CheckState = state
                    Case 4 : chkScanTable5.CheckState = state
                    Case 5 : chkScanTable6.CheckState = state
                    Case 6 : chkScanTable7.CheckState = state
                    Case 7 : chkScanTable8.CheckState = state
                    Case Else
                        'should never happen for a Series2000 radio
                        chkScanTable1.Parent.Enabled = False
                End Select
            End If
        Next

        If m_Modes_Differ Then
            DeactivateMode()
        Else
            ActivateMode()
            ' A mode outside the five known values leaves no button checked and deactivates the
            ' field, so it is not written unless the user picks one.
            Select Case m_refChannelInfo.Mode
                Case BLL.Channel.ModeEnum.LSB : radModeLSB.Checked = True
                Case BLL.Channel.ModeEnum.AFSK : radModeAFSK.Checked = True
                Case BLL.Channel.ModeEnum.USB : radModeUSB.Checked = True
                Case BLL.Channel.ModeEnum.AM : radModeAM.Checked = True
                Case BLL.Channel.ModeEnum.CW : radModeCW.Checked = True
                Case Else
                    DeactivateMode()
            End Select
        End If

        If m_SelcallTypes_Differ Then
            DeactivateSelcallType()
        Else
            ActivateSelcallType()
            ' Buttons are chosen with Select() here, whereas the mode uses Checked; a selcall type
            ' outside the five listed values deactivates the field.
            Select Case m_refChannelInfo.SelcallType
                Case BLL.Channel.SelcallEnum.NONE : radSelcallTypeNone.Select()
                Case BLL.Channel.SelcallEnum.International : radSelcallTypeInternational.Select()
                Case BLL.Channel.SelcallEnum.CCIR : radSelcallTypeCCIR.Select()
                Case BLL.Channel.SelcallEnum.OEM1 : radSelcallTypeOEM1.Select()
                Case BLL.Channel.SelcallEnum.RFDS_Alarm : radSelcallTypeRFDSAlarm.Select()
                Case Else
                    DeactivateSelcallType()
            End Select
        End If

        If m_PowerLevels_Differ Then
            DeactivatePowerLevel()
        Else
            ' A PowerSelect outside 0 to 2 selects nothing, but the field is still activated
            ' below, so btnOK_Click then asks for a power level.
            Select Case m_refChannelInfo.PowerSelect
                Case 0
                    Me.cboPowerLevel.SelectedIndex = 0
                Case 1
                    Me.cboPowerLevel.SelectedIndex = 1
                Case 2
                    Me.cboPowerLevel.SelectedIndex = 2
            End Select
            ActivatePowerLevel()
        End If

        If m_PreProgrammed_StatesDiffer Then
            DeactivatePreProgrammed()
        Else
            Me.chkOptionsPreProgrammed.Checked = m_refChannelInfo.IsPreprogrammedChannel
            ActivatePreProgrammed()
        End If

        If m_AllModes_StatesDiffer Then
            DeactivateAllModes()
        Else
            ' The value is turned into text and parsed back by CBool, which accepts the "True" and
            ' "False" forms.
            Me.chkOptionsAllModes.Checked = CBool(m_refChannelInfo.IsModeOverride.ToString)
            ActivateAllModes()
        End If

        If m_EmergencyChannel_StatesDiffer Then
            DeactivateEmergencyChannel()
        Else
            Me.chkOptionsEmergencyChannel.Checked = CBool(m_refChannelInfo.IsEmergencyChannel.ToString)
            ActivateEmergencyChannel()
        End If

        If m_Antenna2_StatesDiffer Then
            DeactivateAntenna2()
        Else
            Me.chkOptionsAntenna2.Checked = CBool(m_refChannelInfo.IsAntenna2.ToString)
            ActivateAntenna2()
        End If
    End Sub

    ''' <summary>
    ''' Runs for every close, including the window's own close button; unless OK completed a save,
    ''' each channel opened with BeginEdit in Load is rolled back with Undo.
    ''' </summary>
    Private Sub ChannelConfigurationEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_WindowCloseState <> GuiEnumerations.WindowCloseState.OkPressed Then
            Dim EditChannel As BLL.Channel.ChannelInfo
            'undo all records edited
            For Each EditChannel In m_ChannelItems
                EditChannel.Undo()
            Next
        End If
    End Sub
End Class
End Namespace
