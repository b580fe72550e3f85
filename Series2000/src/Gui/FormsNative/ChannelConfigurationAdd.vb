' Dialog that adds one new channel to a transceiver. The constructor creates a ChannelInfo from
' the given collection and gives it a default number and selcall type. Load fills the controls
' from it, and the option, mode, selcall and power handlers write each change straight back into
' it. Scan table membership is read from the check boxes only when OK is pressed: ProcessFormData
' checks the number, the frequencies, the selections and scan table capacity, then creates or
' deletes entries and calls Update on the channel, scan table and transceiver collections.
' m_WindowCloseState links the buttons to the Closing handler, which calls Undo on the channel and
' scan tables on every close except a completed OK.
Imports BLL.Channel
Imports SharedConstants.Constants
Imports BLL
Imports BLL.ChannelLabel
Imports BLL.ScanTable
Imports BLL.ScanTableLabel
Imports BLL.Transceiver
Imports Series2000.TransceiverAppConfig
Imports Series2000.Gui
Imports System.ComponentModel


Namespace Gui.FormsNative
Public Class ChannelConfigurationAdd
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' The new channel being edited. It comes from m_Channels.Create in the constructor, and every
  ''' handler and ProcessFormData work on this one instance.
  ''' </summary>
  Public m_ChannelInfo As ChannelInfo
  Private m_Channels As BLL.Channel.ChannelInfoCollection
  Private m_TransceiverID As Integer
  ''' <summary>
  ''' The ID the channel had when it was created. FixScanTableChannelIDs uses it to find the scan
  ''' table entries made under that ID and point them at the channel's ID after the channel
  ''' collection has been updated.
  ''' </summary>
  Private m_TempChannelID As Integer
  ''' <summary>
  ''' Scan table numbers, stored as strings, for which ProcessScanTableCheckBoxChange created a new
  ''' entry. ProcessFormData parses them back with Integer.Parse to register each addition.
  ''' </summary>
  Private m_ScanTableEntriesAdded As New ArrayList
  ''' <summary>
  ''' True until the end of Load. It stops cboPowerLevel_SelectedIndexChanged from reacting while
  ''' Load fills the combo and selects the default item.
  ''' </summary>
  Private m_DataLoading As Boolean = True
  Dim temp As Integer = 0

#Region "Constructor"
  Public Sub New(ByVal Channels As ChannelInfoCollection, _
                 ByVal TransceiverID As Integer)

    MyBase.New()
    m_Channels = Channels
    m_TransceiverID = TransceiverID
    ' Create must run first, because every later line in the constructor writes to the returned
    ' ChannelInfo.
    m_ChannelInfo = m_Channels.Create
   
    m_ChannelInfo.TransceiverID = m_TransceiverID
    ' Captured before any save, so FixScanTableChannelIDs can still find entries made under this
    ' ID if the ID changes on update.
    m_TempChannelID = m_ChannelInfo.ID

    ' If the highest existing number is already 9999, GetNextChannelNumber returns -1 and the
    ' channel falls back to number 1. ProcessFormData then reports it as a duplicate if 1 is
    ' already taken.
    Dim nextChannelNumber As Integer = GetNextChannelNumber()
    If nextChannelNumber <> -1 Then
      m_ChannelInfo.ChannelNumber = nextChannelNumber
    Else
      m_ChannelInfo.ChannelNumber = 1
    End If
    m_ChannelInfo.IsModeOverride = True    ' TEMPORARILY SET MODE OVERRIDE TO TRUE
    ' InitSelcallRadioButtons, called from Load, checks whichever selcall radio button matches
    ' this starting value.
    m_ChannelInfo.SelcallType = 1

    InitializeComponent()

  End Sub

#End Region

  ''' <summary>
  ''' Stays NotClosed until OK succeeds or Cancel is clicked. Any close in any other state,
  ''' including NotClosed, triggers the Undo calls in ChannelConfigurationAdd_Closing.
  ''' </summary>
  Private m_WindowCloseState As GuiEnumerations.WindowCloseState = GuiEnumerations.WindowCloseState.NotClosed

  ''' <summary>
  ''' Lets the caller tell, after the dialog closes, whether the new channel was committed
  ''' (OkPressed) or undone.
  ''' </summary>
  Public ReadOnly Property WindowCloseState() As GuiEnumerations.WindowCloseState
    Get
      Return m_WindowCloseState
    End Get
  End Property

#Region "Load"
  ''' <summary>
  ''' Sets control ranges and defaults, labels the eight scan table boxes, and copies the channel's
  ''' current values into the controls. It runs the Init helpers last, then clears m_DataLoading.
  ''' </summary>
  Private Sub ChannelConfigurationAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    txtChannelNumber.Minimum = 1
    txtChannelNumber.Maximum = 9999
    txtRxFreq.Minimum = 0
    txtRxFreq.Maximum = 30000
    txtRxFreq.Value = 500
    txtTxFreq.Minimum = 0
    txtTxFreq.Maximum = 30000
    txtTxFreq.Value = 1600

    ' Scan table labels are fetched by number, 1 to 8, so each check box shows the transceiver's
    ' name for its table.
    With m_ChannelInfo.Transceiver.ScanTableLabels
      chkScanTable1.Text = .GetScanTableLabel(1).ScanTableLabel
      chkScanTable2.Text = .GetScanTableLabel(2).ScanTableLabel
      chkScanTable3.Text = .GetScanTableLabel(3).ScanTableLabel
      chkScanTable4.Text = .GetScanTableLabel(4).ScanTableLabel
      chkScanTable5.Text = .GetScanTableLabel(5).ScanTableLabel
      chkScanTable6.Text = .GetScanTableLabel(6).ScanTableLabel
      chkScanTable7.Text = .GetScanTableLabel(7).ScanTableLabel
      chkScanTable8.Text = .GetScanTableLabel(8).ScanTableLabel
    End With

    txtChannelNumber.Text = m_ChannelInfo.ChannelNumber.ToString
    ' The channel's frequencies are cleared here. The Rx and Tx boxes are converted and written
    ' back only in ProcessFormData, and that method rejects a zero Rx frequency.
    m_ChannelInfo.RXFrequency = 0
    m_ChannelInfo.TXFrequency = 0
    chkOptionsPreProgrammed.Checked = m_ChannelInfo.IsPreprogrammedChannel
    chkOptionsAllModes.Checked = m_ChannelInfo.IsModeOverride.ToString
    chkOptionsEmergencyChannel.Checked = m_ChannelInfo.IsEmergencyChannel.ToString
    chkOptionsAntenna2.Checked = m_ChannelInfo.IsAntenna2.ToString

    ' The item order Low, Medium, High must match the index mapping in
    ' cboPowerLevel_SelectedIndexChanged: 0, 1, 2.
    cboPowerLevel.Items.AddRange(New Object() {"Low", "Medium", "High"})

    ' Selects the last item, High. m_DataLoading is still True, so the change handler exits, and
    ' the next line sets PowerSelect directly to match.
    cboPowerLevel.SelectedIndex = cboPowerLevel.Items.Count - 1
    m_ChannelInfo.PowerSelect = BLL.Channel.PowerSelectEnum.High
    InitSelcallRadioButtons()
    InitModeRadioButtons()
    InitScanTableCheckBoxes()
    InitChannelLabel()
    m_DataLoading = False
  End Sub

  ''' <summary>
  ''' Binds the label combo to the transceiver's channel labels. It shows ChannelLabel text and uses
  ''' ID as the value. The SelectedValue binding writes the chosen ID into the channel's
  ''' ChannelLabelNumber.
  ''' </summary>
  Private Sub InitChannelLabel()
    cboChannelLabel.DataSource = m_ChannelInfo.Transceiver.ChannelLabels
    cboChannelLabel.DisplayMember = "ChannelLabel"
    cboChannelLabel.ValueMember = "ID"

    ' Sets the first label's ID before the binding is added, so the combo opens on the first
    ' label. With no labels the selection stays at -1, and ProcessFormData refuses to continue.
    If m_ChannelInfo.Transceiver.ChannelLabels.Count > 0 Then
      m_ChannelInfo.ChannelLabelNumber = m_ChannelInfo.Transceiver.ChannelLabels.Item(0).ID
    End If

    cboChannelLabel.DataBindings.Add("SelectedValue", m_ChannelInfo, "ChannelLabelNumber")
  End Sub

  Private Sub InitScanTableCheckBoxes()
    Dim TotalScanTablesForChnl As Integer
    Dim ScanTableMax As Integer
    Dim s As String
    Dim ScanInfo As BLL.ScanTable.ScanTableInfo

    For TableIndex As Integer = 1 To ConstSCANTABLE_NUMBER()
      TotalScanTablesForChnl = m_ChannelInfo.Transceiver.ScanTables.NumberOfScanTables(TableIndex)
      ScanTableMax = ConstSCANTABLESLOTS()
      'if maximum number of channels per scan table is reached the don't add it to the list of scantables
      If TotalScanTablesForChnl >= ScanTableMax And _
        (m_ChannelInfo.Transceiver.ScanTables.InScanTable(m_ChannelInfo, TableIndex) = False) _
          Then
        s = s & TableIndex.ToString & ","
      End If
    Next

    ' Check whether channel is in each scan table or not
    For ScanTableIndex As Integer = 1 To ConstSCANTABLE_NUMBER()
      ' A non-Nothing result means the transceiver already has an entry placing this channel in
      ' that table, so the matching box starts checked.
      ScanInfo = m_ChannelInfo.Transceiver.ScanTables.GetScanTable(m_ChannelInfo, ScanTableIndex)
      If ScanInfo IsNot Nothing Then
        Select Case ScanTableIndex
          Case 1
            chkScanTable1.Checked = True
          Case 2
            chkScanTable2.Checked = True
          Case 3
            chkScanTable3.Checked = True
          Case 4
            chkScanTable4.Checked = True
          Case 5
            chkScanTable5.Checked = True
          Case 6
            chkScanTable6.Checked = True
          Case 7
            chkScanTable7.Checked = True
          Case 8
            chkScanTable8.Checked = True
        End Select
      End If
    Next
  End Sub

  Private Sub InitSelcallRadioButtons()
    ' Picks the radio button and ID hint text for the channel's selcall type. The texts must match
    ' those set by the radSelcallType handlers.
    Select Case m_ChannelInfo.SelcallType
      Case SelcallEnum.None
        radSelcallTypeNone.Checked = True
        lblSelcallType.Text = String.Empty
      Case SelcallEnum.International
        radSelcallTypeInternational.Checked = True
        lblSelcallType.Text = "Transmit Using I.D. 1"
      Case SelcallEnum.CCIR
        radSelcallTypeCCIR.Checked = True
        lblSelcallType.Text = "Transmit Using I.D. 1"
      Case SelcallEnum.OEM1
        radSelcallTypeOEM1.Checked = True
        lblSelcallType.Text = "Transmit Using I.D. 2"
      Case SelcallEnum.RFDS_Alarm
        radSelcallTypeRFDSAlarm.Checked = True
        lblSelcallType.Text = String.Empty
    End Select
  End Sub

  Private Sub InitModeRadioButtons()
    ' Checks the radio button matching the channel's mode. If the mode matches none of the five
    ' cases, no mode button is checked.
    Select Case m_ChannelInfo.Mode
      Case ModeEnum.LSB
        radModeLSB.Checked = True
      Case ModeEnum.AFSK
        radModeAFSK.Checked = True
      Case ModeEnum.USB
        radModeUSB.Checked = True
      Case ModeEnum.AM
        radModeAM.Checked = True
      Case ModeEnum.CW
        radModeCW.Checked = True
    End Select
  End Sub
#End Region

#Region "Scantable Checkboxes"
  ''' <summary>
  ''' Applies one box's state to the scan table collection. A checked box with no existing entry
  ''' gets a new entry tied to this channel and is recorded in m_ScanTableEntriesAdded. An unchecked
  ''' box with an existing entry has that entry deleted. In every other case nothing changes, so
  ''' calling it again for the same state adds no duplicate.
  ''' </summary>
  Private Sub ProcessScanTableCheckBoxChange(ByVal ScanTableNumber As Integer, ByVal IsChecked As Boolean)
    Dim ScanInfo As ScanTableInfo

    ' Determine whether the box is being checked or unchecked
    If IsChecked Then
      With m_ChannelInfo.Transceiver.ScanTables
        ' Scan Table Number has been introduced to ScanTable during addChannel operation
        If .GetScanTable(m_ChannelInfo, ScanTableNumber) Is Nothing Then
          ScanInfo = m_ChannelInfo.Transceiver.ScanTables.Create
          ScanInfo.ChannelID = m_ChannelInfo.ID
          ScanInfo.TransceiverID = m_ChannelInfo.TransceiverID
          ScanInfo.ScanTableNumber = ScanTableNumber
          m_ScanTableEntriesAdded.Add(ScanTableNumber.ToString) ' Add the ScanTableNumber being added to the Collection
        End If
      End With
    Else
      ' If the current Scantable Number is no longer selected for the channel, delete its scan table entry
      If (Not m_ChannelInfo.Transceiver.ScanTables.GetScanTable(m_ChannelInfo, ScanTableNumber) Is Nothing) Then
        m_ChannelInfo.GetScanTable(ScanTableNumber).Delete()
      End If
    End If
  End Sub
#End Region

#Region "Process Form Data"
  ''' <summary>
  ''' Runs when OK is clicked. Each failed check shows a message, focuses the offending control and
  ''' returns, leaving the dialog open and m_WindowCloseState unchanged. Only after every check
  ''' passes does it change scan table entries, update the collections, set OkPressed and close the
  ''' form.
  ''' </summary>
  Private Sub ProcessFormData()
    Dim channelNumber As Long
    Dim rxFrequency, txFrequency As Long
    ' Holds indices 0 to 8. Only 1 to 8 are used, so each index equals its scan table number.
    Dim ScanTableArray(8) As Boolean
    Dim ChannelInfo1 As ChannelInfo
    Dim counterStart As DateTime
    Dim Counter As TimeSpan

    counterStart = DateTime.Now
    Counter = DateTime.Now.Subtract(counterStart)

    '   Catch the errors in the frequency input fields first, as those throw the FormatException
    '   exceptions, and those exceptions could be caused by CheckBoundaries()
    '   when input is tried because it's too large 
    Try
      ' Any conversion failure, including empty, non-numeric or out-of-range Long text, is caught
      ' here and reported as a non-numeric channel.
      channelNumber = Convert.ToInt64(txtChannelNumber.Text)
    Catch exp As Exception
      MessageBox.Show("Channel must be numeric.", "Invalid Channel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      txtChannelNumber.Focus()
      Return
    End Try

    Try
      rxFrequency = ChannelInfo.KiloHertzToHertz(txtRxFreq.Text)
    Catch exp As FormatException
      MessageBox.Show(exp.Message, "Invalid Rx Frequency Format.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      txtRxFreq.Focus()
      Return
    End Try

    Try
      txFrequency = ChannelInfo.KiloHertzToHertz(txtTxFreq.Text)
    Catch exp As FormatException
      MessageBox.Show(exp.Message, "Invalid Tx Frequency Format.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      txtTxFreq.Focus()
      Return
    End Try

    Counter = DateTime.Now.Subtract(counterStart)

    Try
      ' The ChannelNumber setter may throw InvalidChannelException, which is reported here. The
      ' duplicate check below reads the number from m_ChannelInfo, so this assignment must come
      ' first.
      m_ChannelInfo.ChannelNumber = channelNumber
    Catch exp As InvalidChannelException
      MessageBox.Show(exp.Message, "Invalid Channel", _
          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      txtChannelNumber.Focus()
      Return
    End Try

    If m_Channels.DoesChannelNumberExist(m_ChannelInfo) Then
      MessageBox.Show("Channel already exists. Choose another channel", "Invalid Channel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      txtChannelNumber.Focus()
      Return
    End If

    If cboPowerLevel.SelectedIndex = -1 Then  'User hasn't chosen a power level.
      MessageBox.Show("Power Level has not been selected. Please pick a value.", "Invalid Power Level", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      cboPowerLevel.Focus()
      Return
    End If

    If cboChannelLabel.SelectedIndex = -1 Then 'If user didn't choose channel label
      MessageBox.Show("Channel Label has not been selected. Please pick a value.", "Invalid Channel Label", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      cboChannelLabel.Focus()
      Return
    End If

    m_ChannelInfo.ChannelNumber = channelNumber

    Try
      ' The frequency setters may throw InvalidChannelException for a value the channel rejects.
      ' Each one is reported against its own box.
      m_ChannelInfo.RXFrequency = rxFrequency
    Catch exp As InvalidChannelException
      MessageBox.Show(exp.Message, "Invalid Rx Frequency", _
        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      txtRxFreq.Focus()
      Return
    End Try
    Try
      m_ChannelInfo.TXFrequency = txFrequency
    Catch exp As InvalidChannelException
      MessageBox.Show(exp.Message, "Invalid Tx Frequency", _
        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      txtTxFreq.Focus()
      Return
    End Try

    ' Checked after assignment, so it tests the value the channel actually holds, in hertz after
    ' KiloHertzToHertz.
    If m_ChannelInfo.RXFrequency = 0 Then
      MessageBox.Show("Please change the Rx Frequency to a non-zero value", "Invalid Rx Frequency", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      txtRxFreq.Focus()
      Return
    End If

    Counter = DateTime.Now.Subtract(counterStart)

    ScanTableArray(1) = chkScanTable1.Checked
    ScanTableArray(2) = chkScanTable2.Checked
    ScanTableArray(3) = chkScanTable3.Checked
    ScanTableArray(4) = chkScanTable4.Checked
    ScanTableArray(5) = chkScanTable5.Checked
    ScanTableArray(6) = chkScanTable6.Checked
    ScanTableArray(7) = chkScanTable7.Checked
    ScanTableArray(8) = chkScanTable8.Checked

    '   For Scantables, iterate through and see if the ScanTable is being
    '   set.  If a ScanTable is being set, make sure the ScanTable doesn't already exist
    '   and make sure we aren't exceeding the maximum number of entries for the ScanTable.

    Dim scanTableQualifyingGetCount As New ArrayList          '   This holds the scan table lookup value
    Dim scanTableQualifyingChannelInfo As New ArrayList       '   This holds the channel info
    ChannelInfo1 = m_ChannelInfo                              '   This has already been set by this point

    '   Search ChannelInfo1 and find all the scantables which have ChannelInfo1 in 
    '   them already.  This has been done already, as in ChannelConfigurationAdd_Load

    For x As Integer = 0 To ConstSCANTABLE_NUMBER() - 1
      ' Collects each checked table, stored as a zero-based index x, that has no entry for this
      ' channel yet. The two ArrayLists stay parallel: item y of each describes the same pending
      ' addition.
      If (ScanTableArray(x + 1) = True) Then
        If ChannelInfo1.Transceiver.ScanTables.GetScanTable(ChannelInfo1, x + 1) Is Nothing Then
          scanTableQualifyingGetCount.Add(x)
          scanTableQualifyingChannelInfo.Add(ChannelInfo1)
        End If
      End If
    Next

    '   At this point, we have a list of ScanTable, ChannelInfo pairs we will attempt to add.
    '   (scanTableQualifyingGetCount corresponds exactly to scanTableQualifyingChannelInfo count)
    '   For each scan table, count its existing entries plus the entries to be added.

    For x As Integer = 0 To ConstSCANTABLE_NUMBER() - 1
      Dim ModifyScanTables As ArrayList                     '   This holds the channel info
      ModifyScanTables = New ArrayList
      Dim Success As Boolean = True

      ' Counts the existing entries in table x+1 across the whole transceiver, then adds the
      ' pending additions for that table. For example, with a limit of 10, a table already holding
      ' 10 entries plus this channel's pending entry gives 11 and fails.
      For Each ScanTableFromCollection As BLL.ScanTable.ScanTableInfo In ChannelInfo1.Parent.Transceiver.ScanTables
        If ScanTableFromCollection.ScanTableNumber = x + 1 Then
          If Success Then
            ModifyScanTables.Add(ScanTableFromCollection)
          End If
        End If
      Next

      For y As Integer = 0 To scanTableQualifyingChannelInfo.Count - 1
        If (CType(scanTableQualifyingGetCount.Item(y), Integer) = x) Then
          ModifyScanTables.Add(scanTableQualifyingChannelInfo.Item(y))
        End If
      Next
      If (ModifyScanTables.Count > ConstSCANTABLESLOTS) Then

        '   Report failure
        If (ScanTableArray(x + 1)) Then ' User was trying to construct a scan table with too many entries
          MessageBox.Show(String.Format("Scan Table ""{0}"" cannot have more than {1} entries (modified configuration will result in {2} entries)" & vbCrLf, ChannelInfo1.Parent.Transceiver.ScanTableLabels(x).ScanTableLabel, ConstSCANTABLESLOTS, ModifyScanTables.Count), "Invalid Scan Table Configuration", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
          Return
        Else  'The interface was poorly loaded, and the ScanTable exists, but shouldn't yet
          MessageBox.Show(String.Format("Scan Table ""{0}"" cannot have more than {1} entries (current configuration has {2} entries)" & vbCrLf, ChannelInfo1.Parent.Transceiver.ScanTableLabels(x).ScanTableLabel, ConstSCANTABLESLOTS, ModifyScanTables.Count), "WARNING - Invalid Scan Table Configuration", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
      End If
    Next

    ' Runs only after every table has passed the capacity check, so no entry is created or deleted
    ' if any checked table would overflow.
    For x As Integer = 1 To 8
      ProcessScanTableCheckBoxChange(x, ScanTableArray(x))
    Next

    ' Calls Update on the channel collection first. The scan table entries are then re-pointed and
    ' saved after it.
    m_ChannelInfo.Parent.Update()
    For x As Integer = 1 To ConstSCANTABLE_NUMBER()
      m_ChannelInfo.Transceiver.ScanTables.ScanTableModified(m_ChannelInfo, x, ScanTableOperation.AddedChannel)
    Next

    ' Entries created above took the channel's ID at that moment. This re-points any entry still
    ' found under the ID captured in the constructor, and it must run before ScanTables.Update.
    FixScanTableChannelIDs()

    m_ChannelInfo.Transceiver.ScanTables.Update()

    'Update the delta collection to accept all new scan tables to be added to get this new channel.
    With (m_ChannelInfo.Transceiver.ScanTables)
      For x As Integer = 0 To m_ScanTableEntriesAdded.Count - 1  ' Go through the list of ScanTableEntries pending to be added as they've been clicked by the user
        ' Each table number recorded by ProcessScanTableCheckBoxChange is registered as an
        ' AddedToScanTable change. Tables that already held this channel are not in the list.
        .ScanTableModified(m_ChannelInfo, Integer.Parse(m_ScanTableEntriesAdded(x)), ScanTableOperation.AddedToScanTable) ' Register the corresponding Scan Table modification in the Delta Collection as an Addition 
      Next
    End With

    m_ChannelInfo.Transceiver.DateModified = DateTime.Now

    m_ChannelInfo.Transceiver.Parent.Update()

    ' Set before Close so that ChannelConfigurationAdd_Closing sees OkPressed and does not undo
    ' the saved channel.
    m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed
    Me.Close()

    Counter = DateTime.Now.Subtract(counterStart)


  End Sub

  ''' <summary>
  ''' Looks up each of the eight tables by the channel's ID from creation time. Any entry found is
  ''' given the channel's ID, so a table with no such entry is left alone.
  ''' </summary>
  Private Sub FixScanTableChannelIDs()
    Dim st As BLL.ScanTable.ScanTableInfo

    For x As Integer = 1 To 8
      st = m_Channels.Transceiver.ScanTables.GetScanTable(m_TempChannelID, x)
      If (st IsNot Nothing) Then
        st.ChannelID = m_ChannelInfo.ID
      End If
    Next
  End Sub
#End Region

  ''' <summary>
  ''' Finds the highest ChannelNumber in the collection, starting from 1, and returns one more. For
  ''' example, channels 3, 7 and 12 give 13. A highest number of 9999 returns -1. A collection
  ''' holding exactly one channel returns 1, whatever that channel's number is.
  ''' </summary>
  Private Function GetNextChannelNumber() As Integer
    Dim NextChannelNumber As Integer = 1

    For Each info As ChannelInfo In m_Channels
      If info.ChannelNumber > NextChannelNumber Then
        NextChannelNumber = info.ChannelNumber
      End If
    Next
    If NextChannelNumber = 9999 Then
      Return -1
    ElseIf m_Channels.Count = 1 Then
      Return 1
    Else
      Return NextChannelNumber + 1
    End If
  End Function

#Region "Selcall Type"
  ''' <summary>
  ''' Each selcall handler writes its type straight into the channel and sets the same hint text as
  ''' InitSelcallRadioButtons. These handlers run on every CheckedChanged.
  ''' </summary>
  Private Sub radSelcallTypeNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSelcallTypeNone.CheckedChanged
    m_ChannelInfo.SelcallType = SelcallEnum.None
    lblSelcallType.Text = String.Empty
  End Sub
  Private Sub radSelcallTypeInternational_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSelcallTypeInternational.CheckedChanged
    m_ChannelInfo.SelcallType = SelcallEnum.International
    lblSelcallType.Text = "Transmit Using I.D. 1"
  End Sub
  Private Sub radSelcallTypeRFDSAlarm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSelcallTypeRFDSAlarm.CheckedChanged
    m_ChannelInfo.SelcallType = SelcallEnum.RFDS_Alarm
    lblSelcallType.Text = String.Empty
  End Sub
  Private Sub radSelcallTypeCCIR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSelcallTypeCCIR.CheckedChanged
    m_ChannelInfo.SelcallType = SelcallEnum.CCIR
    lblSelcallType.Text = "Transmit Using I.D. 1"
  End Sub
  Private Sub radSelcallTypeOEM1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSelcallTypeOEM1.CheckedChanged
    m_ChannelInfo.SelcallType = SelcallEnum.OEM1
    lblSelcallType.Text = "Transmit Using I.D. 2"
  End Sub
#End Region

#Region "Mode"
  ''' <summary>
  ''' Each mode handler writes its mode to the channel whenever that button's CheckedChanged fires,
  ''' without reading Checked.
  ''' </summary>
  Private Sub radModeLSB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radModeLSB.CheckedChanged
    m_ChannelInfo.Mode = ModeEnum.LSB
  End Sub
  Private Sub radModeAFSK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radModeAFSK.CheckedChanged
    m_ChannelInfo.Mode = ModeEnum.AFSK
  End Sub
  Private Sub radModeCW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radModeCW.CheckedChanged
    m_ChannelInfo.Mode = ModeEnum.CW
  End Sub
  Private Sub radModeUSB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radModeUSB.CheckedChanged
    m_ChannelInfo.Mode = ModeEnum.USB
  End Sub
  Private Sub radModeAM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radModeAM.CheckedChanged
    m_ChannelInfo.Mode = ModeEnum.AM
  End Sub
#End Region

#Region "Options"
  Private Sub chkOptionsPreProgrammed_CheckedChanged(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) _
                                                     Handles chkOptionsPreProgrammed.CheckedChanged
    ' Each option handler copies its box's Checked state into the matching flag on the channel.
    ' Load sets the boxes from those flags first.
    If chkOptionsPreProgrammed.Checked Then
      m_ChannelInfo.IsPreprogrammedChannel = True
    Else
      m_ChannelInfo.IsPreprogrammedChannel = False
    End If

  End Sub

  Private Sub chkOptionsAllModes_CheckedChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles chkOptionsAllModes.CheckedChanged
    If chkOptionsAllModes.Checked Then
      m_ChannelInfo.IsModeOverride = True
    Else
      m_ChannelInfo.IsModeOverride = False
    End If

  End Sub

  Private Sub chkOptionsEmergencyChannel_CheckedChanged(ByVal sender As System.Object, _
                                                        ByVal e As System.EventArgs) _
                                                        Handles chkOptionsEmergencyChannel.CheckedChanged
    If chkOptionsEmergencyChannel.Checked Then
      m_ChannelInfo.IsEmergencyChannel = True
    Else
      m_ChannelInfo.IsEmergencyChannel = False
    End If


  End Sub

  Private Sub chkOptionsAntenna2_CheckedChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles chkOptionsAntenna2.CheckedChanged
    If chkOptionsAntenna2.Checked Then
      m_ChannelInfo.IsAntenna2 = True
    Else
      m_ChannelInfo.IsAntenna2 = False
    End If
  End Sub

  Private Sub cboPowerLevel_SelectedIndexChanged(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles cboPowerLevel.SelectedIndexChanged
    ' Ignores the index change made by Load, which sets PowerSelect itself.
    If m_DataLoading Then
      Exit Sub
    End If

    ' Index order follows the items added in Load: 0 is Low, 1 is Medium, 2 is High. Any other
    ' index leaves PowerSelect unchanged.
    Select Case Me.cboPowerLevel.SelectedIndex
      Case 0
        m_ChannelInfo.PowerSelect = BLL.Channel.PowerSelectEnum.Low
      Case 1
        m_ChannelInfo.PowerSelect = BLL.Channel.PowerSelectEnum.Medium
      Case 2
        m_ChannelInfo.PowerSelect = BLL.Channel.PowerSelectEnum.High
    End Select

  End Sub
#End Region

#Region "Buttons"
  ''' <summary>
  ''' ProcessFormData sets the OkPressed state just before it calls Close itself, so a failed
  ''' check leaves the state as it was and a later close undoes the channel.
  ''' </summary>
  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    '   Validate data entry
    ProcessFormData()
  End Sub

  ''' <summary>
  ''' This handler only records CancelPressed. The Undo calls for a cancel happen in
  ''' ChannelConfigurationAdd_Closing.
  ''' </summary>
  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    m_WindowCloseState = GuiEnumerations.WindowCloseState.CancelPressed
  End Sub
#End Region

  ''' <summary>
  ''' Any close without OkPressed, such as Cancel, the window's close box or code closing the form,
  ''' calls Undo on the channel and on the transceiver's scan tables. That discards the new channel
  ''' and any scan table entries made for it.
  ''' </summary>
  Private Sub ChannelConfigurationAdd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    If m_WindowCloseState <> GuiEnumerations.WindowCloseState.OkPressed Then
      m_ChannelInfo.Undo()
      m_ChannelInfo.Transceiver.ScanTables.Undo()
    End If
  End Sub

  ''' <summary>
  ''' Every change to the Rx text is copied into the Tx box. Tx keeps a different value only if it
  ''' is edited after Rx.
  ''' </summary>
  Private Sub txtRxFreq_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRxFreq.TextChanged
    txtTxFreq.Text = txtRxFreq.Text
  End Sub
End Class
End Namespace
