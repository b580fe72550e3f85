' Backs the transceiver configuration form's scan table, phone book, label, address book, self ID
' and lock pages by turning list, button and checkbox events into edits on the loaded transceiver
' object, m_Transceiver. Scan table membership is changed by moving the selected channels between
' two list boxes: DoAddChannel or DoRemoveChannel is called for each selected item, and then
' PopulateScanTableListboxes rebuilds both lists and the previous selection position is restored.
' The scan table number always comes from cboCurrentScanTable's index plus one, and that number
' also indexes m_ScanTableListChannelsUnavailable, which supplies the per-table counts drawn by
' UpdateNumberOfScanTableEntries. Lock and feature controls write straight into
' TransceiverSettings(0), and some of them skip their work while m_DataLoading is set.
Imports System.ComponentModel
Imports BLL

Namespace Gui.FormsNative
Partial Public Class TransceiverConfiguration
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Fills the three scan table detail labels from one channel, or blanks them when given Nothing.
  ''' Frequencies are held in hertz, converted by HertzToKiloHertz, then formatted with a thousands
  ''' separator and exactly three decimals; if the converted value is 8291.1 the label reads
  ''' "8,291.100 kHz", with separators following the current culture.
  ''' </summary>
  Private Sub UpdateChannelDisplay(ByVal currentChannel As Channel.ChannelInfo)

    If Not currentChannel Is Nothing Then

      lblScanTablesRxFreq.Text = _
        String.Format("{0:#,###0.000}{1}", Channel.ChannelInfo.HertzToKiloHertz(currentChannel.RXFrequency), " kHz") 'convert hertz to kHz, and the specify the formatting

      ' A TX frequency of zero is shown as the word "Disabled" instead of "0.000 kHz".
      If currentChannel.TXFrequency <> 0 Then
        lblScanTablesTxFreq.Text = _
          String.Format("{0:#,###0.000}{1}", Channel.ChannelInfo.HertzToKiloHertz(currentChannel.TXFrequency), " kHz") 'convert hertz to kHz, and the specify the formatting
      Else
        lblScanTablesTxFreq.Text = "Disabled"
      End If

      lblScanTablesChannel.Text = currentChannel.ChannelNumber.ToString

    Else

      ' Clearing all three labels keeps details of a previously shown channel from staying on
      ' screen when no channel is current.
      lblScanTablesRxFreq.Text = String.Empty
      lblScanTablesTxFreq.Text = String.Empty
      lblScanTablesChannel.Text = String.Empty

    End If

  End Sub

  ''' <summary>
  ''' Opens the channel editor for the scan table member that was double-clicked.
  ''' ModifierKeys.Equals(Keys.Control) is true only when Control is the sole modifier held, so a
  ''' double-click with Ctrl plus Shift still goes on to the edit.
  ''' </summary>
  Private Sub lstChannelsUnavailable_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstChannelsUnavailable.DoubleClick

    If Control.ModifierKeys.Equals(Keys.Control) Then 'Ctrl indicates a sequential add, not a single channel add
      Exit Sub
    End If

    ' SelectedItem is Nothing when no row is selected, and the check below relies on that.
    Dim selectedChannel As Channel.ChannelInfo = CType(lstChannelsUnavailable.SelectedItem, Channel.ChannelInfo)

    If selectedChannel Is Nothing Then Exit Sub

    ' EditChannel takes no argument and so works from the form's own selection; the display is
    ' refreshed afterwards with the same object so the labels reflect the channel as it stands
    ' once the editor returns.
    EditChannel()
    UpdateChannelDisplay(selectedChannel)

  End Sub

  Private Sub lstChannelsUnavailable_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstChannelsUnavailable.KeyPress

    ' Asc of the typed character is compared with Keys.Enter, whose value 13 is the carriage
    ' return character, so pressing Return gives the same result as a double-click.
    If Asc(e.KeyChar) = Keys.Enter Then 'Return = Enter key

      Dim selectedChannel As Channel.ChannelInfo = CType(lstChannelsUnavailable.SelectedItem, Channel.ChannelInfo)

      If selectedChannel Is Nothing Then Exit Sub

      EditChannel()
      UpdateChannelDisplay(selectedChannel)

    End If

  End Sub

  ''' <summary>
  ''' Create ScanTableInfo object from input ChannelInfo object, 
  ''' and attaches to inputted Scan Table
  ''' </summary>
  Private Function DoAddChannel(ByVal channelToAdd As Channel.ChannelInfo) As Boolean

    ' The Boolean result is the caller's continue flag: False is returned both when the table is
    ' full and on any exception, and either case stops btnAddToScanTable_Click from trying the
    ' remaining selected channels.
    Try

      ' Table numbers run from 1, so m_ScanTableListChannelsUnavailable is indexed here by the
      ' number itself and element 0 is never read by this code.
      Dim currentScanTable As Integer = cboCurrentScanTable.SelectedIndex + 1 'index starts at 0, but scan table numbers start at 1

      'check number of entries in scan table
      If m_ScanTableListChannelsUnavailable(currentScanTable).Count >= SharedConstants.Constants.ConstSCANTABLESLOTS() Then
        'if the scan table is full, don't allow the user to add anymore entries
        MessageBox.Show("Scan Table is Full. Cannot add anymore entries", "Scan Table is Full")

        ' Returning False here means the "full" message is shown once for a multi-channel add, not
        ' once for every channel that is left.
        Return False
      End If

      'create new scan table channel entry
      Dim scanTableEntry As ScanTable.ScanTableInfo = m_Transceiver.ScanTables.Create
      ' The new entry comes from the transceiver's own ScanTables collection and is given the
      ' transceiver, table number and channel ID before ChannelAddedRefresh is called with the
      ' same channel and table.
      scanTableEntry.TransceiverID = m_Transceiver.TransceiverID
      scanTableEntry.ScanTableNumber = currentScanTable
      scanTableEntry.ChannelID = channelToAdd.ID

      'update scan table entry fields and add to scan table list
      scanTableEntry.ChannelAddedRefresh(channelToAdd.ID, currentScanTable)

    Catch ex As Exception
      ' Any failure is reported under the channel-add title and also returns False, so one bad
      ' channel ends the whole batch.
      MessageBox.Show(ex.Message, "Cannot Add Channel")
      Return False
    End Try

    ' A successful add lets the caller go on to the next selected channel.
    Return True 'continue flag

  End Function

  ''' <summary>
  ''' Create ScanTableInfo object from selected available channel, 
  ''' and removes from selected inputted Scan Table
  ''' </summary>
  Private Sub DoRemoveChannel(ByVal channelToRemove As Channel.ChannelInfo)

    ' Unlike DoAddChannel this returns nothing, so a failure on one channel shows a message while
    ' the caller still goes on to the next selected channel.
    Try

      ' The entry is found through the channel's GetScanTable for this table number, so the
      ' channel must already belong to the table shown in cboCurrentScanTable.
      Dim currentScanTable As Integer = cboCurrentScanTable.SelectedIndex + 1 'index starts at 0, but scan table numbers start at 1

      'retrieve scan table info object
      Dim scanTableEntry As ScanTable.ScanTableInfo = channelToRemove.GetScanTable(currentScanTable)

      'mark entry for delete
      scanTableEntry.Delete()

    Catch ex As Exception
      MessageBox.Show(ex.Message, "Cannot Remove Channel")
    End Try

  End Sub

  ''' <summary>
  ''' Builds "label: count" for a caption label and shortens only the label part until the text
  ''' fits. The count string and the ": " separator are never trimmed. For example, if "Marine
  ''' Channels: 12" measures too wide, it tries "Marine Channel: 12", then "Marine Channe: 12", and
  ''' so on, and returns the first one narrower than the control.
  ''' </summary>
  Private Function GetDesiredScanTableString(ByVal targetLabel As System.Windows.Forms.Label, ByVal inputStr As String, ByVal count As String) As String

    Dim desiredStr As String = String.Empty
    Dim bStringFits As Boolean = False

    ' The Graphics object comes from the target label so that measuring uses that control's
    ' device, and Using disposes it once the loop ends.
    Using g As System.Drawing.Graphics = targetLabel.CreateGraphics
    While (bStringFits = False)

      desiredStr = String.Format("{0}: {1}", inputStr, count)

      ' The test is strictly less than the label's width, measured in the label's own font, so a
      ' string exactly as wide as the control is still shortened.
      If g.MeasureString(desiredStr, targetLabel.Font).Width < targetLabel.Width Then
        bStringFits = True
      Else
        ' Removes one trailing character from the label text on each pass, then the string is
        ' rebuilt and measured again.
        inputStr = inputStr.Substring(0, inputStr.Length - 1)
      End If

    End While
    End Using

    Return desiredStr

  End Function 'GetDesiredScanTableString

  ''' <summary>
  ''' Sets each of the eight scan table captions to that table's user label plus its current entry
  ''' count, taken from m_ScanTableListChannelsUnavailable(n). A single Try covers all eight, so an
  ''' exception on table n leaves tables n through 8 unchanged and shows only one message.
  ''' </summary>
  Private Sub UpdateNumberOfScanTableEntries()

    Try

      Dim desiredText As String = String.Empty
      'Update label text
      desiredText = m_Transceiver.ScanTableLabels.GetScanTableLabel(1).ScanTableLabel

      lblScanTable1.Text = GetDesiredScanTableString(lblScanTable1, desiredText, m_ScanTableListChannelsUnavailable(1).Count.ToString)

      desiredText = m_Transceiver.ScanTableLabels.GetScanTableLabel(2).ScanTableLabel
      lblScanTable2.Text = GetDesiredScanTableString(lblScanTable2, desiredText, m_ScanTableListChannelsUnavailable(2).Count.ToString)

      desiredText = m_Transceiver.ScanTableLabels.GetScanTableLabel(3).ScanTableLabel
      lblScanTable3.Text = GetDesiredScanTableString(lblScanTable3, desiredText, m_ScanTableListChannelsUnavailable(3).Count.ToString)

      desiredText = m_Transceiver.ScanTableLabels.GetScanTableLabel(4).ScanTableLabel
      lblScanTable4.Text = GetDesiredScanTableString(lblScanTable4, desiredText, m_ScanTableListChannelsUnavailable(4).Count.ToString)

      desiredText = m_Transceiver.ScanTableLabels.GetScanTableLabel(5).ScanTableLabel
      lblScanTable5.Text = GetDesiredScanTableString(lblScanTable5, desiredText, m_ScanTableListChannelsUnavailable(5).Count.ToString)

      desiredText = m_Transceiver.ScanTableLabels.GetScanTableLabel(6).ScanTableLabel
      lblScanTable6.Text = GetDesiredScanTableString(lblScanTable6, desiredText, m_ScanTableListChannelsUnavailable(6).Count.ToString)

      desiredText = m_Transceiver.ScanTableLabels.GetScanTableLabel(7).ScanTableLabel
      lblScanTable7.Text = GetDesiredScanTableString(lblScanTable7, desiredText, m_ScanTableListChannelsUnavailable(7).Count.ToString)

      desiredText = m_Transceiver.ScanTableLabels.GetScanTableLabel(8).ScanTableLabel
      lblScanTable8.Text = GetDesiredScanTableString(lblScanTable8, desiredText, m_ScanTableListChannelsUnavailable(8).Count.ToString)

    Catch ex As Exception
      MessageBox.Show(ex.Message, "Cannot Update Scan Table Counts")


    End Try

  End Sub

  ''' <summary>
  ''' The signature matches ListChangedEventHandler, so this can be attached to a list's ListChanged
  ''' event. It ignores the event arguments and recomputes all eight captions on any change.
  ''' </summary>
  Private Sub UpdateNumberOfScanTableEntriesHandler(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
    UpdateNumberOfScanTableEntries()
  End Sub

  ''' <summary>
  ''' Updates "Locks" page labels, displays user-configured scan table labels on the page.
  ''' </summary>
  ''' <remarks>
  ''' The "Locks" page was initially set up to display default Scan Table labels.
  ''' New functionality added allows users to configure scan table labels.
  ''' So, if users reconfigure scan table labels, the labels displayed in the "Locks" page
  ''' should also be reconfigured.
  ''' </remarks>
  Private Sub UpdateScanTableLabelsOnLocksPage()
    ' Uses the same GetScanTableLabel(n) lookups as the count captions, but the checkbox text is
    ' set in full, with no count and no width trimming.
    chkScanTableLockScanTable1.Text = m_Transceiver.ScanTableLabels.GetScanTableLabel(1).ScanTableLabel
    chkScanTableLockScanTable2.Text = m_Transceiver.ScanTableLabels.GetScanTableLabel(2).ScanTableLabel
    chkScanTableLockScanTable3.Text = m_Transceiver.ScanTableLabels.GetScanTableLabel(3).ScanTableLabel
    chkScanTableLockScanTable4.Text = m_Transceiver.ScanTableLabels.GetScanTableLabel(4).ScanTableLabel
    chkScanTableLockScanTable5.Text = m_Transceiver.ScanTableLabels.GetScanTableLabel(5).ScanTableLabel
    chkScanTableLockScanTable6.Text = m_Transceiver.ScanTableLabels.GetScanTableLabel(6).ScanTableLabel
    chkScanTableLockScanTable7.Text = m_Transceiver.ScanTableLabels.GetScanTableLabel(7).ScanTableLabel
    chkScanTableLockScanTable8.Text = m_Transceiver.ScanTableLabels.GetScanTableLabel(8).ScanTableLabel
  End Sub

  ''' <summary>
  ''' Rebuilds the phone book list from m_Transceiver.PhoneBookEntries and, when an entry is passed,
  ''' selects the row whose ID equals that entry's ID. Because the match is by ID and not by
  ''' reference, a different object carrying the same ID still finds its row.
  ''' </summary>
  Private Sub PopulatePhoneBookGUI(ByRef PhoneBookEntryInfo As PhoneBookEntry.PhoneBookEntryInfo)

    Dim collPhoneBookEntries As PhoneBookEntry.PhoneBookEntryInfoCollection = m_Transceiver.PhoneBookEntries

    'set list selected items
    lstPhoneBook.BeginUpdate()
    ' Each call clears and reloads every row, which drops the selection; the selection is restored
    ' below only when an entry was passed in.
    lstPhoneBook.Items.Clear()
    Dim i As Integer
    For i = 0 To collPhoneBookEntries.Count - 1
      lstPhoneBook.Items.Add(collPhoneBookEntries(i))
    Next
    ' DisplayMember makes each row show the entry's Label property, while the item itself stays
    ' the PhoneBookEntryInfo that later casts depend on.
    lstPhoneBook.DisplayMember = "Label"
    lstPhoneBook.ValueMember = "ID"
    lstPhoneBook.EndUpdate()

    'if object specified, select it by default
    If Not PhoneBookEntryInfo Is Nothing Then
      Dim intDes As Integer
      For intDes = 0 To collPhoneBookEntries.Count - 1
        ' Rows were added in collection order, so the collection index found here is also the list
        ' box index.
        If collPhoneBookEntries(intDes).ID.Equals(PhoneBookEntryInfo.ID) Then
          lstPhoneBook.SelectedIndex = intDes
          Exit For
        End If
      Next
    End If

    ' Called unconditionally so that button states and detail labels are refreshed even when
    ' nothing gets selected, for example after a delete passes Nothing.
    UpdatePhoneBookListBox()

  End Sub

  Private Sub lstPhoneBook_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPhoneBook.SelectedIndexChanged
    UpdatePhoneBookListBox()
  End Sub

  ''' <summary>
  ''' Return in the phone book list runs the editor, and whatever EditPhoneBook returns is passed on
  ''' as the entry to reselect after the rebuild.
  ''' </summary>
  Private Sub lstPhoneBook_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstPhoneBook.KeyPress
    If Asc(e.KeyChar) = Keys.Enter Then 'Return = Enter key
      PopulatePhoneBookGUI(EditPhoneBook())
    End If
  End Sub

  ''' <summary>
  ''' Add stays enabled while the list holds fewer rows than ConstPHONELIST_NUMBER. Edit and the
  ''' detail labels need exactly one selected row, and Delete needs at least one; with three rows
  ''' selected, Edit is disabled and the labels are blank while Delete stays enabled.
  ''' </summary>
  Private Sub UpdatePhoneBookListBox()

    If lstPhoneBook.Items.Count < SharedConstants.Constants.ConstPHONELIST_NUMBER() Then
      btnAddPhoneBook.Enabled = True
    Else
      btnAddPhoneBook.Enabled = False
    End If

    'Edit and Delete buttons, only enabled if a entry is slected
    Dim collPhoneBook As Windows.Forms.ListBox.SelectedObjectCollection = lstPhoneBook.SelectedItems
    If collPhoneBook.Count = 1 Then
      btnEditPhoneBook.Enabled = True
      ' With exactly one row selected, SelectedItem is that row, so the cast gives the entry whose
      ' label and number are shown.
      Dim pbInfo As PhoneBookEntry.PhoneBookEntryInfo = CType(lstPhoneBook.SelectedItem, PhoneBookEntry.PhoneBookEntryInfo)
      lblPhoneBookCurrentLabel.Text = pbInfo.Label.ToString
      lblPhoneBookCurrentPhoneNumber.Text = pbInfo.PhoneNumber.ToString
    Else
      btnEditPhoneBook.Enabled = False
      lblPhoneBookCurrentLabel.Text = String.Empty
      lblPhoneBookCurrentPhoneNumber.Text = String.Empty
    End If

    If collPhoneBook.Count > 0 Then
      btnDeletePhoneBook.Enabled = True
    Else
      btnDeletePhoneBook.Enabled = False
    End If

  End Sub

  Private Sub btnAddPhoneBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPhoneBook.Click
    ' This click checks the collection count against GetMaxPhoneBookEntries from
    ' Comms.DllDeclarations, a separate value from the ConstPHONELIST_NUMBER used to enable the
    ' button. AddPhoneBook's result becomes the entry to select after the rebuild.
    If m_Transceiver.PhoneBookEntries.Count < Comms.DllDeclarations.GetMaxPhoneBookEntries() Then
      PopulatePhoneBookGUI(AddPhoneBook())
    Else
      Dim strMessage As String = "A maximum of " & Comms.DllDeclarations.GetMaxPhoneBookEntries() & " Phone Book Entries are allowed."
      Dim strTitle As String = "Cannot Add Phone Book Entry"
      MessageBox.Show(Me, strMessage, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If
  End Sub

  Private Sub btnEditPhoneBook_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditPhoneBook.Click

    PopulatePhoneBookGUI(EditPhoneBook())

  End Sub

  Private Sub btnDeletePhoneBook_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeletePhoneBook.Click
    Dim collSelectedEntries As Windows.Forms.ListBox.SelectedObjectCollection = lstPhoneBook.SelectedItems

    ' Delete is called on each selected entry, and Update is then called once on the whole
    ' collection before the list is rebuilt with nothing selected.
    For Each entry As PhoneBookEntry.PhoneBookEntryInfo In collSelectedEntries
      entry.Delete()
    Next

    m_Transceiver.PhoneBookEntries.Update()
    PopulatePhoneBookGUI(Nothing)
  End Sub

  ''' <summary>
  ''' The exclusion zone buttons pass straight through with no count limit, unlike the add buttons
  ''' for phone book, channel label, address book and self ID entries.
  ''' </summary>
  Private Sub btnExclusionZoneAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExclusionZoneAdd.Click
    AddExclusionZone()
  End Sub

  Private Sub btnExclusionZoneEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExclusionZoneEdit.Click
    EditExclusionZone()
  End Sub

  Private Sub btnExclusionZoneDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExclusionZoneDelete.Click
    DeleteExclusionZone()
  End Sub

  ''' <summary>
  ''' Same pattern as the phone book add, using GetMaxChannelLabels as the limit; AddChannelLabel's
  ''' result is passed to PopulateChannelLabelGUI.
  ''' </summary>
  Private Sub btnAddChannelLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddChannelLabel.Click
    If m_Transceiver.ChannelLabels.Count < Comms.DllDeclarations.GetMaxChannelLabels() Then
      PopulateChannelLabelGUI(AddChannelLabel())
    Else
      Dim strMessage As String = "A maximum of " & Comms.DllDeclarations.GetMaxChannelLabels() & " Channel Labels are allowed."
      Dim strTitle As String = "Cannot Add Channel Label"
      MessageBox.Show(Me, strMessage, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If
  End Sub

  Private Sub btnEditChannelLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditChannelLabel.Click

    PopulateChannelLabelGUI(EditChannelLabel())

  End Sub

  ''' <summary>
  ''' Deletes each selected channel label. A label still referenced by channels needs an OK first,
  ''' and cancelling skips only that label while the other selected labels are still processed. For
  ''' example, a label used by channels 5 and 12 gets a prompt listing "- 5" and "- 12".
  ''' </summary>
  Private Sub btnDeleteChannelLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteChannelLabel.Click

    Dim selectedLabels As Windows.Forms.ListBox.SelectedObjectCollection = lstChannelLabel.SelectedItems
    Dim madeADeletion As Boolean = False

    For Each selectedLabel As ChannelLabel.ChannelLabelInfo In selectedLabels

      Dim channels As New ArrayList 'list to hold channel that use selected label

      For Each labelChannel As Channel.ChannelInfo In m_Transceiver.Channels
        ' A channel uses a label when the label's ID equals the channel's ChannelLabelNumber,
        ' compared with Equals.
        If selectedLabel.ID.Equals(labelChannel.ChannelLabelNumber) Then channels.Add(labelChannel)
      Next

      'if selected label is used by some channel, let the user know
      Dim [continue] As Boolean = True
      If channels.Count > 0 Then

        Dim slbDeletedChannels As New System.Text.StringBuilder

        For Each deletedChannel As Channel.ChannelInfo In channels
          slbDeletedChannels.Append("- " & deletedChannel.ChannelNumber & vbCrLf)
        Next

        ' The only format placeholder is {0}, the label's name; the channel list is joined in by
        ' string concatenation, so it is never parsed as a format item.
        Dim answer As MsgBoxResult = _
          MsgBox(String.Format("Channel Label {0} in use by the following entries:" & vbCrLf & vbCrLf & slbDeletedChannels.ToString & vbCrLf & vbCrLf & "Are you sure you want to continue?", selectedLabel.ChannelLabel), _
          MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, _
          "Channel Label in use")

        If Not answer = MsgBoxResult.Ok Then
          [continue] = False
        End If

      End If

      ' Labels with no referencing channels reach this point with [continue] still True and are
      ' deleted without a prompt.
      If [continue] Then
        madeADeletion = True
        selectedLabel.Delete()
      End If

    Next

    ' Update and the rebuild run only if something was deleted, so cancelling every prompt leaves
    ' the list and its selection as they were.
    If madeADeletion Then
      m_Transceiver.ChannelLabels.Update()
      PopulateChannelLabelGUI(Nothing)
    End If

  End Sub

  ''' <summary>
  ''' EditScanTableLabel's result goes to PopulateScanTableLabelGUI; there is no add or delete for
  ''' scan table labels here.
  ''' </summary>
  Private Sub btnEditScanTableLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditScanTableLabel.Click
    PopulateScanTableLabelGUI(EditScanTableLabel())
  End Sub

  ''' <summary>
  ''' Same limit pattern, using GetMaxIDBookEntries; AddIDBook returns nothing used here, so no
  ''' rebuild follows in this handler.
  ''' </summary>
  Private Sub btnAddIDEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddIDEntry.Click
    If m_Transceiver.IdBookEntries.Count < Comms.DllDeclarations.GetMaxIDBookEntries() Then
      AddIDBook()
    Else
      Dim strMessage As String = "A maximum of " & Comms.DllDeclarations.GetMaxIDBookEntries() & " Address Book Entries are allowed."
      Dim strTitle As String = "Cannot Add Address Book Entry"
      MessageBox.Show(Me, strMessage, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If
  End Sub

  Private Sub btnEditIDEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditIDEntry.Click
    EditIDBook()
  End Sub

  Private Sub btnDeleteIDEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteIDEntry.Click
    DeleteIDBook()
  End Sub

  ''' <summary>
  ''' Same limit pattern for self IDs, using GetMaxSelfIDEntries.
  ''' </summary>
  Private Sub btnAddSelfID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddSelfID.Click
    If m_Transceiver.SelfIDs.Count < Comms.DllDeclarations.GetMaxSelfIDEntries() Then
      AddSelfID()
    Else
      Dim strMessage As String = "A maximum of " & Comms.DllDeclarations.GetMaxSelfIDEntries() & " Self Ids is allowed."
      Dim strTitle As String = "Cannot Add Self Id Entry"
      MessageBox.Show(Me, strMessage, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If
  End Sub

  Private Sub btnEditSelfID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditSelfID.Click
    EditSelfID()
  End Sub

  Private Sub btnDeleteSelfID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteSelfID.Click
    DeleteSelfID()
  End Sub

  ''' <summary>
  ''' The channel buttons forward with no count check of their own.
  ''' </summary>
  Private Sub btnAddChannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddChannel.Click
    AddChannel()
  End Sub

  Private Sub btnEditChannel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditChannel.Click
    EditChannel()
  End Sub

  Private Sub btnDeleteChannel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteChannel.Click
    DeleteChannel()
  End Sub

  ''' <summary>
  ''' Adds every selected channel from lstChannelsAvailable to the current scan table and stops at
  ''' the first one DoAddChannel refuses. Afterwards both lists are rebuilt and the selection is
  ''' moved to the old index, clamped to the new list length.
  ''' </summary>
  Private Sub btnAddToScanTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddToScanTable.Click

    Dim currentScanTable As Integer = cboCurrentScanTable.SelectedIndex + 1 'index starts at 0, but scan table numbers start at 1

    Dim collSelectedLabels As Windows.Forms.ListBox.SelectedObjectCollection = lstChannelsAvailable.SelectedItems

    'Loop through ALL selected items in the left-hand-side listbox (unavailable channels for the current scan table)
    For Each selectedChannel As Channel.ChannelInfo In collSelectedLabels

      ' A False result, from a full table or an error, leaves the remaining selected channels
      ' unadded.
      If Not DoAddChannel(selectedChannel) Then Exit For

    Next 'For Each

    'Keep track of the index of the channel
    'after the one added to the scan table in the left-hand-side listbox
    'so that it can be updated, after the scan table list is repopulated
    Dim newSelectedLeftHandSide = lstChannelsAvailable.SelectedIndex

    ' A single selected channel is handed to PopulateScanTableListboxes; for several, Nothing is
    ' passed. SelectedItems still holds the pre-rebuild selection at this point.
    If collSelectedLabels.Count = 1 Then
      PopulateScanTableListboxes(currentScanTable, CType(collSelectedLabels.Item(0), Channel.ChannelInfo))
    Else
      PopulateScanTableListboxes(currentScanTable, Nothing)
    End If

    'Update selected index for left-hand-side listbox
    If newSelectedLeftHandSide >= lstChannelsAvailable.Items.Count Then
      ' For example, if row 4 of 5 was selected and the list now has 4 rows, 4 >= 4, so row 3 is
      ' selected; if the list becomes empty the index is -1, which clears the selection.
      lstChannelsAvailable.SelectedIndex = lstChannelsAvailable.Items.Count - 1
    Else
      lstChannelsAvailable.SelectedIndex = newSelectedLeftHandSide
    End If

  End Sub

  ''' <summary>
  ''' Removes each selected channel in lstChannelsUnavailable from the current scan table. There is
  ''' no early stop, so every selected channel is tried; the rebuild and clamped reselection work
  ''' the same way as for the add.
  ''' </summary>
  Private Sub btnRemoveFromScanTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveFromScanTable.Click

    Dim currentScanTable As Integer = cboCurrentScanTable.SelectedIndex + 1 'index starts at 0, but scan table numbers start at 1

    'Loop through ALL selected items in the right-hand-side listbox (available channels for the current scan table)
    Dim collSelectedLabels As Windows.Forms.ListBox.SelectedObjectCollection = lstChannelsUnavailable.SelectedItems
    For Each selectedChannel As Channel.ChannelInfo In collSelectedLabels

      DoRemoveChannel(selectedChannel)

    Next 'For Each

    'Keep track of the index of the channel
    'after the one removed from the scan table in the right-hand-side listbox
    'so that it can be updated, after the scan table list is repopulated
    Dim newSelectedRightHandSide = lstChannelsUnavailable.SelectedIndex

    If collSelectedLabels.Count = 1 Then
      PopulateScanTableListboxes(currentScanTable, CType(collSelectedLabels.Item(0), Channel.ChannelInfo))
    Else
      PopulateScanTableListboxes(currentScanTable, Nothing)
    End If

    'Update selected index for right-hand-side listbox
    If newSelectedRightHandSide >= lstChannelsUnavailable.Items.Count Then
      ' Same clamp as the add button: an old index past the new end moves to the last row, or to
      ' -1 when the list is empty.
      lstChannelsUnavailable.SelectedIndex = lstChannelsUnavailable.Items.Count - 1
    Else
      lstChannelsUnavailable.SelectedIndex = newSelectedRightHandSide
    End If

  End Sub

  'Series II Functionality locks

  Private Sub chkSSLEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSSLEnabled.CheckedChanged

    ' While m_DataLoading is set, the controls are being filled from stored settings, so this
    ' handler neither writes the lock state back nor changes the mute radios.
    If m_DataLoading Then Exit Sub

    ' Checked means unlocked: the SSL mute radio and its level radios become usable and
    ' SSLMuteLockState is set to Unlocked.
    If chkSSLEnabled.Checked Then
      radMuteStateSSLMute.Enabled = True
      radSSLLow.Enabled = True
      radSSLMedium.Enabled = True
      radSSLHigh.Enabled = True
      m_Transceiver.TransceiverSettings(0).SSLMuteLockState = BLL.Enumerations.LockEnum.Unlocked

    Else 'disabled
      radMuteStateSSLMute.Enabled = False
      ' If SSL mute was the selected mute state when locking, the selection moves to None so that
      ' a disabled radio is not left as the active choice.
      If radMuteStateSSLMute.Checked = True Then radMuteStateNone.Checked = True
      radSSLLow.Enabled = False
      radSSLMedium.Enabled = False
      radSSLHigh.Enabled = False
      m_Transceiver.TransceiverSettings(0).SSLMuteLockState = BLL.Enumerations.LockEnum.Locked
    End If

  End Sub

  ''' <summary>
  ''' Same enable and lock pattern as SSL, for syllabic mute and AudioMuteLockState, including the
  ''' fallback to the None mute state.
  ''' </summary>
  Private Sub chkSyllabicMuteEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSyllabicMuteEnabled.CheckedChanged

    If m_DataLoading Then Exit Sub

    If chkSyllabicMuteEnabled.Checked Then
      radMuteStateSyllabicMute.Enabled = True
      radSyllabicMuteLow.Enabled = True
      radSyllabicMuteMedium.Enabled = True
      radSyllabicMuteHigh.Enabled = True
      m_Transceiver.TransceiverSettings(0).AudioMuteLockState = BLL.Enumerations.LockEnum.Unlocked

    Else 'disabled
      radMuteStateSyllabicMute.Enabled = False
      If radMuteStateSyllabicMute.Checked = True Then radMuteStateNone.Checked = True
      radSyllabicMuteLow.Enabled = False
      radSyllabicMuteMedium.Enabled = False
      radSyllabicMuteHigh.Enabled = False
      m_Transceiver.TransceiverSettings(0).AudioMuteLockState = BLL.Enumerations.LockEnum.Locked
    End If

  End Sub

  ''' <summary>
  ''' Selcall has only its mute-state radio to toggle and no level radios; otherwise it follows the
  ''' same lock pattern.
  ''' </summary>
  Private Sub chkSelcallEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelcallEnabled.CheckedChanged

    If m_DataLoading Then Exit Sub

    If chkSelcallEnabled.Checked Then
      radMuteStateSelcallMute.Enabled = True
      m_Transceiver.TransceiverSettings(0).SelcallMuteLockState = BLL.Enumerations.LockEnum.Unlocked

    Else 'disable
      radMuteStateSelcallMute.Enabled = False
      If radMuteStateSelcallMute.Checked = True Then radMuteStateNone.Checked = True
      m_Transceiver.TransceiverSettings(0).SelcallMuteLockState = BLL.Enumerations.LockEnum.Locked
    End If

  End Sub

  ''' <summary>
  ''' Unlike the lock handlers, this stores a plain Boolean; the level radios are only disabled, and
  ''' whichever level was chosen stays stored.
  ''' </summary>
  Private Sub chkNoiseReductionEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNoiseReductionEnabled.CheckedChanged

    If m_DataLoading Then Exit Sub

    If chkNoiseReductionEnabled.Checked Then
      radNoiseReductionWeak.Enabled = True
      radNoiseReductionMedium.Enabled = True
      radNoiseReductionStrong.Enabled = True
      m_Transceiver.TransceiverSettings(0).IsNoiseReductionEnabled = True
    Else
      radNoiseReductionWeak.Enabled = False
      radNoiseReductionMedium.Enabled = False
      radNoiseReductionStrong.Enabled = False
      m_Transceiver.TransceiverSettings(0).IsNoiseReductionEnabled = False
    End If

  End Sub

  ''' <summary>
  ''' From here on, the checkbox handlers copy Checked into a Boolean on TransceiverSettings(0)
  ''' without an m_DataLoading check, so they also write when the form sets these controls.
  ''' </summary>
  Private Sub chkSecureMode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSecureMode.CheckedChanged

    If chkSecureMode.Checked Then
      m_Transceiver.TransceiverSettings(0).IsSecureModeEnabled = True
    Else
      m_Transceiver.TransceiverSettings(0).IsSecureModeEnabled = False
    End If

  End Sub

  Private Sub chkPinEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPinEnabled.CheckedChanged
    If chkPinEnabled.Checked Then
      m_Transceiver.TransceiverSettings(0).IsPinEnabled = True
    Else
      m_Transceiver.TransceiverSettings(0).IsPinEnabled = False
    End If
  End Sub

  Private Sub chkRs232Out_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRs232Out.CheckedChanged
    If chkRs232Out.Checked Then
      m_Transceiver.TransceiverSettings(0).IsRS232OutEnabled = True
    Else
      m_Transceiver.TransceiverSettings(0).IsRS232OutEnabled = False
    End If
  End Sub

  Private Sub chkGpsEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGpsEnabled.CheckedChanged
    If chkGpsEnabled.Checked Then
      m_Transceiver.TransceiverSettings(0).IsGPSEnabled = True
    Else
      m_Transceiver.TransceiverSettings(0).IsGPSEnabled = False
    End If
  End Sub

  Private Sub chkPreProgrammedOverwrite_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPreProgrammedOverwrite.CheckedChanged
    If chkPreProgrammedOverwrite.Checked Then
      m_Transceiver.TransceiverSettings(0).IsPreProgrammedEnabled = True
    Else
      m_Transceiver.TransceiverSettings(0).IsPreProgrammedEnabled = False
    End If
  End Sub

  Private Sub chkAleEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAleEnabled.CheckedChanged
    If chkAleEnabled.Checked Then
      m_Transceiver.TransceiverSettings(0).IsALEEnabled = True
    Else
      m_Transceiver.TransceiverSettings(0).IsALEEnabled = False
    End If
  End Sub

  ''' <summary>
  ''' Each radio handler writes its fixed enum value whenever its CheckedChanged fires; the button's
  ''' Checked state is not read.
  ''' </summary>
  Private Sub radMicFunctionDisabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMicFunctionDisabled.CheckedChanged
    m_Transceiver.TransceiverSettings(0).MicFunction = BLL.TransceiverSettings.MicFunctionEnum.Disabled
  End Sub

  Private Sub radMicFunctionChannelControl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMicFunctionChannelControl.CheckedChanged
    m_Transceiver.TransceiverSettings(0).MicFunction = BLL.TransceiverSettings.MicFunctionEnum.Channel
  End Sub

  Private Sub radMicFunctionVolumeControl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMicFunctionVolumeControl.CheckedChanged
    m_Transceiver.TransceiverSettings(0).MicFunction = BLL.TransceiverSettings.MicFunctionEnum.Volume
  End Sub

  Private Sub chkScanning_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkScanning.CheckedChanged
    If chkScanning.Checked Then
      m_Transceiver.TransceiverSettings(0).IsScanningEnabled = True
    Else
      m_Transceiver.TransceiverSettings(0).IsScanningEnabled = False
    End If
  End Sub

  ''' <summary>
  ''' The beep level radios map Off, Low and High one-to-one onto BeepStateEnum.
  ''' </summary>
  Private Sub radBeepLevelOff_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radBeepLevelOff.CheckedChanged
    m_Transceiver.TransceiverSettings(0).BeepState = BLL.TransceiverSettings.BeepStateEnum.Off
  End Sub

  Private Sub radBeepLevelLow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radBeepLevelLow.CheckedChanged
    m_Transceiver.TransceiverSettings(0).BeepState = BLL.TransceiverSettings.BeepStateEnum.Low
  End Sub

  Private Sub radBeepLevelHigh_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radBeepLevelHigh.CheckedChanged
    m_Transceiver.TransceiverSettings(0).BeepState = BLL.TransceiverSettings.BeepStateEnum.High
  End Sub

  ''' <summary>
  ''' Internal audio maps to RxConfigurationEnum.Local, and external audio to Remote.
  ''' </summary>
  Private Sub radRxConfigIntAudio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRxConfigIntAudio.CheckedChanged
    m_Transceiver.TransceiverSettings(0).RxConfiguration = BLL.TransceiverSettings.RxConfigurationEnum.Local
  End Sub

  Private Sub radRxConfigExtAudio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRxConfigExtAudio.CheckedChanged
    m_Transceiver.TransceiverSettings(0).RxConfiguration = BLL.TransceiverSettings.RxConfigurationEnum.Remote
  End Sub

  ''' <summary>
  ''' TX configuration radios map Local and Remote directly onto TxConfigurationEnum.
  ''' </summary>
  Private Sub radTxConfigLocal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radTxConfigLocal.CheckedChanged
    m_Transceiver.TransceiverSettings(0).TxConfiguration = BLL.TransceiverSettings.TxConfigurationEnum.Local
  End Sub

  Private Sub radTxConfigRemote_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radTxConfigRemote.CheckedChanged
    m_Transceiver.TransceiverSettings(0).TxConfiguration = BLL.TransceiverSettings.TxConfigurationEnum.Remote
  End Sub

  ''' <summary>
  ''' Sets the stored noise reduction strength; these radios are enabled only while
  ''' chkNoiseReductionEnabled is checked.
  ''' </summary>
  Private Sub radNoiseReductionWeak_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radNoiseReductionWeak.CheckedChanged
    m_Transceiver.TransceiverSettings(0).NoiseReductionLevel = BLL.TransceiverSettings.NoiseReductionLevelEnum.Weak
  End Sub

  Private Sub radNoiseReductionMedium_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radNoiseReductionMedium.CheckedChanged
    m_Transceiver.TransceiverSettings(0).NoiseReductionLevel = BLL.TransceiverSettings.NoiseReductionLevelEnum.Medium
  End Sub

End Class
End Namespace
