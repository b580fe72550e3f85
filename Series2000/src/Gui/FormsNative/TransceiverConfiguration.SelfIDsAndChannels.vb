Imports System.ComponentModel


Namespace Gui.FormsNative
    Partial Public Class TransceiverConfiguration
        Inherits System.Windows.Forms.Form


#Region "TransceiverConfiguration_Load()"

        Private Sub TransceiverConfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            SetDialogTitle(m_Transceiver.ClientName)

            SetupDatagridStyle_SelfID(m_Transceiver)
            ' This reads the grid's DataSource as left by the style setup call above, so keep it
            ' after that call.
            m_selfidCurrencyManager = CType(Me.BindingContext(DatagridSelfID.DataSource, String.Empty), CurrencyManager)

            SetupDatagridStyle_Channel(m_Transceiver)
            m_channelCurrencyManager = CType(Me.BindingContext(DatagridChannel.DataSource, String.Empty), CurrencyManager)

            SetupDatagridStyle_IDBook(m_Transceiver)
            m_idbookCurrencyManager = CType(Me.BindingContext(DatagridIDBook.DataSource, String.Empty), CurrencyManager)

            InitSettingComponents()
            SetupPhoneBookGUI()
            SetupExclusionZoneGUI()
            SetupScanTableLabelGUI()
            SetupChannelLabelGUI()
            SetupScanTableGUI()
            SetupSelfIDsGUI()
            SetupChannelsGUI()
            SetupIDBookGUI()

            ' Add Short Cuts to the TransceiverConfiguration tab pages buttons
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnAddChannel, TabPageChannels, Keys.A, True, False, "Add New Channel"))
            ' The keys repeat across tabs (A, E, Delete), and the tab page argument tells them
            ' apart. On the Contacts tab, the ID book and phone book entries share keys and differ
            ' only in the two flags.
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnAddSelfID, TabPageSelfIDs, Keys.A, True, False, "Add New Self ID"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnEditSelfID, TabPageSelfIDs, Keys.E, True, False, "Edit Selected Self ID"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnDeleteSelfID, TabPageSelfIDs, Keys.Delete, False, True, "Delete Selected Self IDs"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnEditChannel, TabPageChannels, Keys.E, True, False, "Edit Selected Channel"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnDeleteChannel, TabPageChannels, Keys.Delete, False, True, "Delete Selected Channels"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnAddToScanTable, TabPageScanTables, Keys.A, True, False, "Add Channels To Scan Table"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnRemoveFromScanTable, TabPageScanTables, Keys.Delete, False, True, "Remove Channels From Scan Table"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnAddIDEntry, TabPageContacts, Keys.A, True, False, "Add New ID Book Entry"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnEditIDEntry, TabPageContacts, Keys.E, True, False, "Edit Selected ID Book Entry"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnDeleteIDEntry, TabPageContacts, Keys.Delete, True, False, "Delete Selected ID Book Entries"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnAddPhoneBook, TabPageContacts, Keys.A, True, True, "Add New Phone Book Entry"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnEditPhoneBook, TabPageContacts, Keys.E, True, True, "Edit Selected Phone Book Entry"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnDeletePhoneBook, TabPageContacts, Keys.Delete, True, True, "Delete Selected Phone Book Entries"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnAddChannelLabel, TabPageLabels, Keys.A, True, False, "Add New Channel Label"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnEditChannelLabel, TabPageLabels, Keys.E, True, False, "Edit Selected Channel Label"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnDeleteChannelLabel, TabPageLabels, Keys.Delete, False, True, "Delete Selected Channel Labels"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnEditScanTableLabel, TabPageLabels, Keys.E, True, True, "Edit Selected Scan Table Label"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnExclusionZoneAdd, TabPageExclusionZones, Keys.A, True, False, "Add New Exclusion Zone"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnExclusionZoneEdit, TabPageExclusionZones, Keys.E, True, False, "Edit Selected Exclusion Zone"))
            TransceiverConfigurationButtonShortcut.Add(New ButtonShortcut(btnExclusionZoneDelete, TabPageExclusionZones, Keys.Delete, False, True, "Delete Selected Exclusion Zones"))

            ' The handlers are attached after the Setup*GUI calls have set the starting counts.
            ' From here on they refresh the counts as items are added or deleted.
            AddHandler m_Transceiver.SelfIDs.ListChanged, AddressOf SelfIDChanged
            AddHandler m_Transceiver.Channels.ListChanged, AddressOf ChannelChanged
            AddHandler m_Transceiver.IdBookEntries.ListChanged, AddressOf IDBookChanged
            ' This is cleared only after the grids, shortcuts and list handlers are all in place.
            m_DataLoading = False
            Me.Cursor = Cursors.Default

        End Sub

#End Region

#Region "SetDialogTitle()"
        Private Sub SetDialogTitle(ByVal Title As String)
            ' The suffix is added only for a non-empty name, so the title never ends in a bare " -
            ' ".
            If Title.Length > 0 Then
                Me.Text += " - " + m_Transceiver.ClientName
            End If
        End Sub
#End Region

#Region "SelfID GUI Functions"

        Private Sub SetupSelfIDsGUI()
            Me.lblSelfIDCount.Text = "Self IDs: " & m_Transceiver.SelfIDs.Count
        End Sub

        Private Sub SelfIDChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
            Dim list As BLL.SelfId.SelfIdInfoCollection = CType(sender, BLL.SelfId.SelfIdInfoCollection)
            Select Case e.ListChangedType
                ' Only adds and deletes change the count. Item changes and resets leave the label
                ' as it is.
                Case ListChangedType.ItemAdded, ListChangedType.ItemDeleted
                    Me.SetupSelfIDsGUI()
            End Select
        End Sub

        Private Sub PopulateSelfIDListGUI(ByVal list As BLL.SelfId.SelfIdInfoCollection, ByRef SelfIDToPositionCursorAt As BLL.SelfId.SelfIdInfo, ByRef SelectedSelfIDs() As BLL.SelfId.SelfIdInfo)
            ' FIRST: Deselect everything in the on screen grid
            Dim i As Int32
            ' The deselect runs over list.Count, so the grid rows are expected to match the list
            ' one for one.
            For i = 0 To list.Count - 1
                DatagridSelfID.UnSelect(i)
            Next

            'OK so loop through the grids entriesnow
            If SelectedSelfIDs Is Nothing = False Then
                ' When SelectedSelfIDs is Nothing, the grid is only deselected and the cursor row
                ' is left where it was.
                For i = 0 To list.Count - 1
                    ' if something is to be positioned at then 
                    If SelfIDToPositionCursorAt Is Nothing = False Then
                        ' Items are matched by ID, not by position, so rows are found again after
                        ' the collection has been re-sorted.
                        If list.Item(i).ID.Equals(SelfIDToPositionCursorAt.ID) = True Then
                            Me.DatagridSelfID.CurrentRowIndex = i
                        End If
                    End If
                    ' loop through all the selected items
                    Dim SelfIDEntry As BLL.SelfId.SelfIdInfo
                    For Each SelfIDEntry In SelectedSelfIDs
                        If list.Item(i).ID.Equals(SelfIDEntry.ID) = True Then
                            DatagridSelfID.Select(i)
                        End If
                    Next
                Next
            End If
        End Sub

        Private Sub AddSelfID()
            ' This is the most Self IDs allowed. An add is only offered while the count is below
            ' it.
            Dim ConstSelfIdMax As Integer = SharedConstants.Constants.ConstSELFIDLIST_NUMBER()
            ' first check the correct number of self id entries
            If m_Transceiver.SelfIDs.Count < ConstSelfIdMax Then
                Dim SelfIDEditor As SelfIDBookAdd
                Try
                    ' Create and display the new self id form
                    SelfIDEditor = New SelfIDBookAdd(m_Transceiver.SelfIDs, m_Transceiver.TransceiverID)
                    SelfIDEditor.ShowDialog(Me)

                    ' if the new item got added then update the screen
                    If SelfIDEditor.WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed Then
                        ' update the list
                        Me.m_Transceiver.SelfIDs.Sort()
                        ' set up the selected item
                        Dim _FocusChannel As BLL.SelfId.SelfIdInfo = SelfIDEditor.m_SelfIdInfo
                        ' Sort runs before this call, so the row indexes found here are the
                        ' post-sort positions. The new item is both the cursor target and the only
                        ' selected row.
                        PopulateSelfIDListGUI(Me.m_Transceiver.SelfIDs, SelfIDEditor.m_SelfIdInfo, {SelfIDEditor.m_SelfIdInfo})
                    End If
                Catch ex As System.Exception
                    MessageBox.Show(ex.Message)
                Finally
                    SelfIDEditor.Dispose()
                End Try
            Else
                MessageBox.Show("You cannot add any more Self ID entries", "Self IDs are Full", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Sub

        Private Sub EditSelfID()
            ' CurrentRowIndex is -1 when there is no current row. The check is also needed because
            ' the loop below calls IsSelected with CurrentRowIndex.
            If DatagridSelfID.CurrentRowIndex < 0 Then
                Exit Sub
            End If
            ' SelfID to edit 
            Dim SelfID As BLL.SelfId.SelfIdInfo
            Dim m_SelfIDEditor As SelfIDBookEdit
            Dim NewSelcallID As Integer
            Dim SelfIDFocus As BLL.SelfId.SelfIdInfo = Nothing
            ' loop through all the selected Self ID and compile up an array list of Self IDs 
            Dim _selectedList As New ArrayList
            Dim i As Int32
            For i = 0 To m_Transceiver.SelfIDs.Count - 1
                If DatagridSelfID.IsSelected(i) = True Then
                    SelfID = m_Transceiver.SelfIDs.Item(i)
                    _selectedList.Add(SelfID)
                    ' The focused item is the cursor row if that row is selected. If the cursor
                    ' row isn't selected, every selected row overwrites it, so the last one wins.
                    ' With rows 1 and 4 selected and the cursor on row 2, the focus ends as row 4.
                    If (i = DatagridSelfID.CurrentRowIndex) Or (DatagridSelfID.IsSelected(DatagridSelfID.CurrentRowIndex) = False) Then
                        ' set this item as the focused item 
                        SelfIDFocus = SelfID
                    End If
                End If
            Next

            ' check to see that there are self ids to edit
            If _selectedList.Count = 0 Then
                ' do nothing, i.e. there are no self ids in the list selected to edit
                Exit Sub
            End If
            ' put the select list into a self id array
            Dim _selectedItems() As BLL.SelfId.SelfIdInfo = Nothing
            Try
                ' The typed ToArray throws if an element isn't a SelfIdInfo. That case shows a
                ' message and ends the edit without opening the dialog.
                _selectedItems = CType(_selectedList.ToArray(GetType(BLL.SelfId.SelfIdInfo)), BLL.SelfId.SelfIdInfo())
            Catch ex As System.Exception
                MsgBox("Invalid Self ID Selected")
                Exit Sub
            End Try


            ' store the current selcall id
            NewSelcallID = CType(SelfIDFocus.SelcallID, Int32)
            Dim SELFIDS_COPY As BLL.SelfId.SelfIdInfoCollection = m_Transceiver.SelfIDs
            ' Create and display the edit selfID form
            m_SelfIDEditor = New SelfIDBookEdit(SELFIDS_COPY, SelfIDFocus, _selectedItems)
            m_Transceiver.SelfIDs = SELFIDS_COPY
            ' Call the Self ID editing Dialog
            m_SelfIDEditor.ShowDialog(Me)
            ' Sort the SelfID Colection
            m_Transceiver.SelfIDs.Sort()
            ' Re-Populates the grid and selecrs the items that were previously selected....
            PopulateSelfIDListGUI(m_Transceiver.SelfIDs, SelfIDFocus, _selectedItems)
            m_SelfIDEditor.Dispose()

        End Sub

        ''' <summary>
        ''' The selected Self IDs are collected before any Delete call, so the index scan finishes
        ''' before the list can change. The list is saved once after all deletes.
        ''' </summary>
        Private Sub DeleteSelfID()
            ' loop through all the selected Self ID and compile up an array list of Self IDs 
            Dim _selectedList As New ArrayList
            Dim i As Int32
            For i = 0 To m_Transceiver.SelfIDs.Count - 1
                If DatagridSelfID.IsSelected(i) = True Then
                    _selectedList.Add(m_Transceiver.SelfIDs.Item(i))
                End If
            Next

            ' kick off the delete operation
            Dim SelfIDToDelete As Object
            ' The delete runs on the items gathered above, not on grid rows, so the row order no
            ' longer matters.
            For Each SelfIDToDelete In _selectedList
                Dim ToDelete As BLL.SelfId.SelfIdInfo = CType(SelfIDToDelete, BLL.SelfId.SelfIdInfo)
                ToDelete.Delete()
            Next
            ' Save the list
            Me.m_Transceiver.SelfIDs.Update()
        End Sub


        Private Sub DatagridSelfID_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatagridSelfID.DoubleClick
            ' A double-click is ignored only while Ctrl is held on its own, so Ctrl-clicking to
            ' build a multi-selection doesn't open the editor. Ctrl+Shift is not equal to
            ' Keys.Control, so it still edits.
            If Control.ModifierKeys.Equals(Keys.Control) = False Then EditSelfID()
        End Sub

        Private Sub DatagridSelfID_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DatagridSelfID.KeyPress
            If DatagridSelfID.CurrentRowIndex < 0 Then
                Exit Sub
            End If
            ' Character code 13 is the carriage return sent by the Enter key.
            If Asc(e.KeyChar) = 13 Then
                ' Get a list of all selected itmes
                Dim selectedList As New ArrayList
                Dim i As Int32
                For i = 0 To Me.m_Transceiver.SelfIDs.Count - 1
                    If Me.DatagridSelfID.IsSelected(i) = True Then
                        selectedList.Add(i)
                    End If
                Next

                ' if there is only one item selected
                If selectedList.Count = 1 Then
                    ' edit that item
                    DatagridSelfID.Select(DatagridSelfID.CurrentRowIndex)
                    EditSelfID()
                End If

            End If
        End Sub

        Private Sub DatagridSelfID_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DatagridSelfID.Paint
            ' enable/disbled depending on how many self ids
            Dim ConstSelfIdMax As Integer = SharedConstants.Constants.ConstSELFIDLIST_NUMBER()
            ' This uses the same limit as AddSelfID, so the button is disabled exactly when adding
            ' would be refused.
            If Me.m_Transceiver.SelfIDs.Count < ConstSelfIdMax Then
                Me.btnAddSelfID.Enabled = True
            Else
                Me.btnAddSelfID.Enabled = False
            End If

            ' loop through all the selected Self ID and compile up an array list of Self IDs 
            Dim _selectedList As New ArrayList
            Dim i As Int32
            For i = 0 To Me.m_Transceiver.SelfIDs.Count - 1
                If DatagridSelfID.IsSelected(i) = True Then
                    _selectedList.Add(i)
                End If
            Next

            ' only allow Edit buttons when a selection has been made
            If _selectedList.Count = 1 Then
                Me.btnEditSelfID.Enabled = True
                ' With exactly one row selected, the cursor is moved onto it. That row is then
                ' what EditSelfID treats as the focus. This runs on every repaint, so keep it
                ' cheap.
                Me.DatagridSelfID.CurrentRowIndex = CType(_selectedList.Item(0), Int32)
            ElseIf _selectedList.Count > 0 Then
                Me.btnEditSelfID.Enabled = True
            Else
                Me.btnEditSelfID.Enabled = False
            End If

            ' only allow the delete button to be enabled
            '   if there is a selected item.
            '  This is because we can delete multiple self ids....
            If _selectedList.Count > 0 Then
                Me.btnDeleteSelfID.Enabled = True
            Else
                Me.btnDeleteSelfID.Enabled = False
            End If

        End Sub

#End Region

#Region "Channel GUI Functions"

        Private Sub SetupChannelsGUI()
            Me.lblChannelCount.Text = "Channels: " & m_Transceiver.Channels.Count
        End Sub

        Private Sub ChannelChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
            Dim list As BLL.Channel.ChannelInfoCollection = CType(sender, BLL.Channel.ChannelInfoCollection)
            Select Case e.ListChangedType
                ' Adding or removing a channel changes the count and the channels the scan table
                ' list boxes draw from, so both are refreshed.
                Case ListChangedType.ItemAdded, ListChangedType.ItemDeleted
                    Me.lblChannelCount.Text = "Channels: " & m_Transceiver.Channels.Count
                    Me.RebindingScanTableListBoxes()
            End Select
        End Sub

        Private Sub PopulateChannelListGUI(ByVal list As BLL.Channel.ChannelInfoCollection, ByRef ChannelToPositionCursorAt As BLL.Channel.ChannelInfo, ByRef ChannelInfoCollection() As BLL.Channel.ChannelInfo)
            ' FIRST: Deselect everything in the on screen grid
            Dim i As Int32
            For i = 0 To list.Count - 1
                DatagridChannel.UnSelect(i)
            Next

            'OK so loop through the grids entriesnow
            If ChannelInfoCollection Is Nothing = False Then
                For i = 0 To list.Count - 1
                    ' if something is to be positioned at then 
                    If ChannelToPositionCursorAt Is Nothing = False Then
                        If list.Item(i).ID.Equals(ChannelToPositionCursorAt.ID) = True Then
                            Me.DatagridChannel.CurrentRowIndex = i
                        End If
                    End If
                    ' loop through all the selected items
                    Dim ChannelEntry As BLL.Channel.ChannelInfo
                    For Each ChannelEntry In ChannelInfoCollection
                        If list.Item(i).ID.Equals(ChannelEntry.ID) = True Then
                            DatagridChannel.Select(i)
                        End If
                    Next
                Next
            End If
        End Sub

        Private Sub AddChannel()

            ' This is the most channels allowed. When the count reaches it, the add dialog is not
            ' shown.
            Dim ConstChannelNumber As Integer = SharedConstants.Constants.ConstCHANNEL_NUMBER()
            ' first check the correct number of channel entries
            If m_Transceiver.Channels.Count < ConstChannelNumber Then
                Dim ChannelConfiguration As ChannelConfigurationAdd
                Try
                    ' Create and display the new channel form
                    ChannelConfiguration = New ChannelConfigurationAdd(m_Transceiver.Channels, m_Transceiver.TransceiverID)
                    ChannelConfiguration.ShowDialog(Me)

                    ' if the new item got added then update the screen
                    If ChannelConfiguration.WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed Then
                        ' update the list
                        Me.m_Transceiver.Channels.Sort()
                        ' set up the selected item
                        Dim _FocusChannel As BLL.Channel.ChannelInfo = ChannelConfiguration.m_ChannelInfo
                        ' The combo box index starts at 0 but scan tables are numbered from 1.
                        ' Index 0 gives table 1 and index 2 gives table 3.
                        Me.PopulateScanTableListboxes(Me.cboCurrentScanTable.SelectedIndex + 1, Nothing)
                        Dim _selectedItem As BLL.Channel.ChannelInfo() = {ChannelConfiguration.m_ChannelInfo}
                        PopulateChannelListGUI(Me.m_Transceiver.Channels, ChannelConfiguration.m_ChannelInfo, _selectedItem)
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                Finally
                    ChannelConfiguration.Dispose()
                End Try
            Else
                MessageBox.Show("You cannot add any more Channel entries", "Channels are Full", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If



        End Sub

        Private Sub EditChannel()
            ' A negative CurrentRowIndex means no current row, and the loop below passes that
            ' index to IsSelected.
            If DatagridChannel.CurrentRowIndex < 0 Then
                Exit Sub
            End If

            ' loop through all the selected channels and compile up an array list of channels 
            Dim _selectedList As New ArrayList
            Dim ChannelFocus As BLL.Channel.ChannelInfo = Nothing
            Dim i As Int32
            For i = 0 To m_Transceiver.Channels.Count - 1
                If DatagridChannel.IsSelected(i) = True Then
                    Dim channel As BLL.Channel.ChannelInfo = m_Transceiver.Channels.Item(i)
                    _selectedList.Add(channel)
                    ' Same focus rule as for Self IDs: the cursor row if it is selected, otherwise
                    ' the last selected row in grid order.
                    If (i = DatagridChannel.CurrentRowIndex) Or (DatagridChannel.IsSelected(DatagridChannel.CurrentRowIndex) = False) Then
                        ' set this item as the focused item 
                        ChannelFocus = channel
                    End If
                End If
            Next

            ' check to see that there are channels to edit
            If _selectedList.Count = 0 Then
                ' do nothing, i.e. there are no channels in the list selected to edit
                Exit Sub
            End If

            ' put the select list into a channel array
            Dim _selectedItems() As BLL.Channel.ChannelInfo = Nothing
            Try
                ' If an element isn't a ChannelInfo, the cast fails, a message is shown and no
                ' editor opens.
                _selectedItems = CType(_selectedList.ToArray(GetType(BLL.Channel.ChannelInfo)), BLL.Channel.ChannelInfo())
            Catch ex As System.Exception
                MsgBox("Invalid Channel Selected")
                Exit Sub
            End Try


            ' store the current channel number so that we can see if it got changed later
            Dim _preEditChannelNumber As Integer = CType(ChannelFocus.ChannelNumber, Int32)

            ' Create and display the edit channel form
            Dim ChannelEditor As ChannelConfigurationEdit
            Dim _CHANNELLIST As BLL.Channel.ChannelInfoCollection = Me.m_Transceiver.Channels
            ChannelEditor = New ChannelConfigurationEdit(_CHANNELLIST, ChannelFocus, _selectedItems)
            Me.m_Transceiver.Channels = _CHANNELLIST
            ' Call the Channel editing Dialog
            ChannelEditor.ShowDialog(Me)

            ' see if the channel number was changed 
            If ChannelFocus.ChannelNumber <> _preEditChannelNumber Then
                ' if the channel number had been changed it will need to be re-sorted in the channel collection 
                ' re-sort the list
                Me.m_Transceiver.Channels.Sort()

                ' Re-sort the Scan table members
                For i = 1 To SharedConstants.Constants.ConstSCANTABLE_NUMBER()
                    ' The scan table lists are indexed from 1, so table numbers and array slots
                    ' match. Only a changed channel number makes these re-sorts run.
                    Me.m_ScanTableListChannelsUnavailable(i).Sort()
                Next
                For i = 1 To SharedConstants.Constants.ConstSCANTABLE_NUMBER()
                    Me.m_ScanTableListChannelsAvailable(i).Sort()
                Next
                ' Rebind the ScanTablelistboxes so that all scan can change channel numbers
                Me.RebindingScanTableListBoxes()
            End If


            ' see if a scan table got changed AND change the datasource on all the listboxes
            ' being used to edit the scan tables.....
            For i = 0 To SharedConstants.Constants.ConstSCANTABLE_NUMBER() - 1
                ' ScanTableModified is indexed from 0 to ConstSCANTABLE_NUMBER - 1, while the scan
                ' table lists above run from 1 to ConstSCANTABLE_NUMBER. One rebind covers every
                ' table, so the loop stops at the first modified one.
                If ChannelEditor.ScanTableModified(i) = True Then
                    ' OK Rebind and exit the loop
                    Me.RebindingScanTableListBoxes()
                    Exit For
                End If
            Next

            ' Re-Populates the grid and selecrs the items that were previously selected....
            PopulateChannelListGUI(Me.m_Transceiver.Channels, ChannelFocus, _selectedItems)

            ChannelEditor.Dispose()

        End Sub

        ''' <summary>
        ''' The selected channels are collected first and deleted afterwards. This means no Delete
        ''' call runs while the row indexes are still being tested. For each channel, its scan table
        ''' entries are deleted and saved before the channel itself is deleted.
        ''' </summary>
        Private Sub DeleteChannel()
            ' loop through all the selected channels and compile up an array list of channels 
            Dim _selectedList As New ArrayList
            Dim i As Int32
            For i = 0 To m_Transceiver.Channels.Count - 1
                If DatagridChannel.IsSelected(i) = True Then
                    _selectedList.Add(m_Transceiver.Channels.Item(i))
                End If
            Next

            ' kick off the delete operation
            Dim _selectedChannel As Object
            Dim _selectedScanTable As BLL.ScanTable.ScanTableInfo
            For Each _selectedChannel In _selectedList
                ' Scan Tables
                Dim _channelToDelete As BLL.Channel.ChannelInfo = CType(_selectedChannel, BLL.Channel.ChannelInfo)

                ' First delete all the scan tables associated with this channel
                For i = 1 To SharedConstants.Constants.ConstSCANTABLE_NUMBER()
                    ' The scan table number i runs from 1 to ConstSCANTABLE_NUMBER. Nothing is
                    ' deleted for table i when GetScanTable returns Nothing.
                    _selectedScanTable = _channelToDelete.Transceiver.ScanTables.GetScanTable(_channelToDelete, i)
                    If Not _selectedScanTable Is Nothing Then
                        _selectedScanTable.Delete()
                    End If
                Next

                ' Save the Scan Table
                _channelToDelete.Transceiver.ScanTables.Update()

                ' Log the Update operations of the channel list for the 
                ' Transceiver.ScanTables but no need to datapersist since the scan
                ' tables have already been Saved
                For i = 1 To SharedConstants.Constants.ConstSCANTABLE_NUMBER()
                    ' An Update is logged for every scan table number, including tables where
                    ' nothing was deleted for this channel.
                    _channelToDelete.Transceiver.ScanTables.ScanTableModified(_channelToDelete, i, BLL.ScanTable.ScanTableOperation.RemovedChannel)
                Next

                ' Now delete the channel
                _channelToDelete.Delete()
            Next
            ' Save the list
            Me.m_Transceiver.Channels.Update()

        End Sub


        Private Sub DatagridChannel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatagridChannel.DoubleClick
            ' Same rule as the Self ID grid: with Ctrl alone held, a double-click doesn't edit.
            If Control.ModifierKeys.Equals(Keys.Control) = False Then EditChannel()
        End Sub


#End Region

    End Class
End Namespace
