' Manages preset maps, channel presets and the enabled state of the list buttons on the
' transceiver configuration form. Each add or edit handler opens a modal dialog and subscribes
' ConfigChanged to its change event only while the dialog is open. After the dialog closes, the
' handler reloads the affected list from the store through m_ConnectionString and repopulates the
' GUI, so the m_PresetMapList, m_ChannelPresetList and m_AddressList fields are replaced after
' every dialog. Preset map deletion first checks whether the map is still referenced, and the grid
' Paint handlers recompute button states from row selection and the MAX limits. OK saves the
' settings and the grid column widths, then hides the form.
Imports ALE.Library
Imports CustomDataGrid
Imports Constants

Partial Public Class ALEConfig
    Inherits System.Windows.Forms.Form

    Private Sub btnAddPresetMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddPresetMap.Click
        ' Refuses to add once the list already holds MAXPRESETMAPS items; UpdatePresetMaps also
        ' disables the button at that count.
        If lstPresetMap.Items.Count >= MAXPRESETMAPS Then
            MsgBox(String.Format("Cannot exceed {0} entries", MAXPRESETMAPS), MsgBoxStyle.Exclamation, "Add New Preset Map")
        Else
            ' The new map is created for the current transceiver, and the dialog also receives the
            ' existing map list.
            Dim pm As PresetMap = PresetMap.NewPresetMap(m_TransceiverID, m_ConnectionString)
            Dim pmf As New FormPresetMap(m_PresetMapList)
            pmf.PresetMap = pm
            AddHandler pmf.ALEPresetMapChanged, AddressOf ConfigChanged
            pmf.ShowDialog(Me)
            ' The list is reloaded whether the dialog was saved or cancelled, and the dialog's map
            ' ID is passed as the second argument when repopulating.
            m_PresetMapList = PresetMapList.GetPresetMapList(m_TransceiverID, m_ConnectionString)
            PopulatePresetMapListGUI(m_PresetMapList, pmf.PresetMap.ID)
            RemoveHandler pmf.ALEPresetMapChanged, AddressOf ConfigChanged
            pmf.Dispose()
        End If
    End Sub

    Private Sub btnEditPresetMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditPresetMap.Click
        EditPresetMap()
    End Sub

    Private Sub lstPresetMap_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPresetMap.DoubleClick
        ' Equals compares the whole modifier value, so a double-click with only Ctrl or only Shift
        ' held does not open the editor, but Ctrl+Shift together still does.
        If Not Control.ModifierKeys.Equals(Keys.Control) AndAlso Not Control.ModifierKeys.Equals(Keys.Shift) Then
            EditPresetMap()
        End If
    End Sub

    Private Sub lstPresetMap_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstPresetMap.KeyPress
        ' The Enter key's character code is compared with Keys.Enter, and the editor opens only
        ' while the Edit button is enabled, which UpdatePresetMaps allows only for exactly one
        ' selected map.
        If Asc(e.KeyChar) = Keys.Enter Then
            If btnEditPresetMap.Enabled = True Then EditPresetMap()
        End If
    End Sub

    Private Sub EditPresetMap()
        ' SelectedIndex is used directly as an index into m_PresetMapList, so the listbox order
        ' must match the list order.
        If lstPresetMap.SelectedIndex < 0 Then Exit Sub
        Dim presetMapInfo As PresetMapList.PresetMapInfo = m_PresetMapList(lstPresetMap.SelectedIndex)
        Try
            Dim pm As PresetMap = PresetMap.GetPresetMap(presetMapInfo.ID, m_ConnectionString)
            Dim pmf As New FormPresetMap(m_PresetMapList)
            pmf.PresetMap = pm
            AddHandler pmf.ALEPresetMapChanged, AddressOf ConfigChanged
            pmf.ShowDialog(Me)
            m_PresetMapList = PresetMapList.GetPresetMapList(m_TransceiverID, m_ConnectionString)
            PopulatePresetMapListGUI(m_PresetMapList, pmf.PresetMap.ID)
            RemoveHandler pmf.ALEPresetMapChanged, AddressOf ConfigChanged
            pmf.Dispose()
            ' The address grid is also reloaded after an edit, because addresses refer to preset
            ' maps through PresetMapID.
            m_AddressList = ALE.Library.AddressList.GetAddressList(m_TransceiverID, m_ConnectionString)
            PopulateAddressListGUI(m_AddressList)
        Catch ex As Exception
            ' A failure in loading, the dialog or the refresh is reported with the full exception
            ' text, and any remaining refresh steps are skipped.
            MsgBox("Error loading preset map" & vbCrLf & ex.ToString)
        End Try
    End Sub

    Private Sub btnDeletePresetMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeletePresetMap.Click
        If lstPresetMap.SelectedIndex < 0 Then Exit Sub

        ' System settings and addresses are read fresh from the store, so the reference checks use
        ' stored data rather than the form's fields.
        Dim objSystemSettings As SystemSettings = SystemSettings.GetSystemSettings(m_TransceiverID, m_ConnectionString)
        Dim objAddressList As AddressList = AddressList.GetAddressList(m_TransceiverID, m_ConnectionString)

        Try
            Dim selectedItems As ListBox.SelectedObjectCollection = lstPresetMap.SelectedItems
            ' Each selected map is checked on its own, so a map that is still referenced is kept
            ' while the other selected maps are deleted.
            For selectedItemNdx As Integer = 0 To selectedItems.Count - 1
                Dim okToDelete As Boolean = True

                ' Selected items are typed as Object, so ID and Alias are resolved at run time. A
                ' map that is the scan table and is also used by two addresses shows three
                ' messages and is not deleted.
                If selectedItems(selectedItemNdx).ID.Equals(objSystemSettings.ScanTable) Then
                    MsgBox(String.Format("Preset Map {0} in use as Scan Table", selectedItems(selectedItemNdx).Alias), MsgBoxStyle.Exclamation, "Cannot Remove Preset Map")
                    okToDelete = False
                End If

                For addressNdx As Integer = 0 To objAddressList.Count - 1
                    Dim obj As ALE.Library.AddressList.AddressInfo = objAddressList(addressNdx)
                    If obj.PresetMapID.Equals(selectedItems(selectedItemNdx).ID) Then
                        MsgBox(String.Format("Preset Map {0} in use by Address {1}", selectedItems(selectedItemNdx).Alias, objAddressList(addressNdx).AddressAlias), MsgBoxStyle.Exclamation, "Cannot Remove Preset Map")
                        okToDelete = False
                    End If
                Next

                If okToDelete Then
                    ' After each successful deletion the list is reloaded and ConfigChanged is
                    ' raised, so deleting two maps raises it twice.
                    ALE.Library.PresetMap.DeletePresetMap(selectedItems(selectedItemNdx).id, m_ConnectionString)
                    m_PresetMapList = ALE.Library.PresetMapList.GetPresetMapList(m_TransceiverID, m_ConnectionString)
                    ConfigChanged(m_TransceiverID)
                End If
            Next
            ' The listbox is rebuilt only once, after the loop, and no selection argument is
            ' passed.
            PopulatePresetMapListGUI(m_PresetMapList)
        Catch ex As Exception
            MsgBox("Error Deleting Preset Map" & vbCrLf & ex.ToString)
        End Try
    End Sub

    Private Sub btnAssignChannelPreset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAssignChannelPreset.Click
        If lstPresetMap.SelectedIndex < 0 Then Exit Sub
        ' Only SelectedItem is used, so if several maps are selected, assignments are added to
        ' just that one.
        Dim obj As Object = lstPresetMap.SelectedItem
        Dim pmInfo As PresetMapList.PresetMapInfo = CType(obj, PresetMapList.PresetMapInfo)
        Dim pm As PresetMap = PresetMap.GetPresetMap(pmInfo.ID, m_ConnectionString)
        ' The entry limit is checked against the map's stored assignments before the dialog opens.
        If pm.Assignments.Count >= MAXPRESETMAPENTRIES Then
            MsgBox(String.Format("Cannot exceed {0} entries", MAXPRESETMAPENTRIES), MsgBoxStyle.Exclamation, "Add New Preset")
        Else
            Dim cpaf As New FormChannelPresetAssign
            cpaf.PresetMap = pm
            AddHandler cpaf.ALEPresetMapChannelAssignmentChanged, AddressOf ConfigChanged
            cpaf.ShowDialog(Me)
            ' The map is read again by ID after the dialog, so the channel list shows what was
            ' saved rather than the dialog's in-memory copy.
            PopulatePresetMapChannelsListGUI(PresetMap.GetPresetMap(cpaf.PresetMap.ID, m_ConnectionString))
            RemoveHandler cpaf.ALEPresetMapChannelAssignmentChanged, AddressOf ConfigChanged
            cpaf.Dispose()
        End If
    End Sub

    Private Sub btnRemoveChannelPresetAssignment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveChannelPresetAssignment.Click
        If lstChannelPresets.SelectedIndex < 0 Then Exit Sub

        Dim tmpSelectedItems As ListBox.SelectedObjectCollection = lstChannelPresets.SelectedItems
        ' The array's upper bound is Count - 1, which gives Count slots. The selection is copied
        ' out first because the loop below changes the map that the listbox displays.
        Dim selectedItems(tmpSelectedItems.Count - 1) As PresetMapChannel
        For selectedItemNdx As Integer = 0 To tmpSelectedItems.Count - 1
            selectedItems(selectedItemNdx) = tmpSelectedItems(selectedItemNdx)
        Next

        ' The map currently shown is taken from the channel listbox's Tag rather than being
        ' reloaded.
        Dim pm As PresetMap = CType(lstChannelPresets.Tag, PresetMap)

        For channelNdx As Integer = 0 To selectedItems.Length - 1
            Dim pmc As PresetMapChannel = selectedItems(channelNdx)
            ' Each assignment is removed from the map's Assignments collection by its ID.
            pm.Assignments.Remove(pmc.ID)
        Next

        ' The map is saved and ConfigChanged is raised only if the removals marked it dirty.
        If pm.IsDirty Then
            pm.Save()
            ConfigChanged(pm.TransceiverID)
        End If

        PopulatePresetMapChannelsListGUI(pm)
    End Sub


    Private Sub TabPresetMap_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPresetMap.Leave
        ' Leaving the preset map tab redraws the system settings controls from m_SystemSettings
        ' after any preset map changes made here.
        PopulateSystemSettingsGUI(m_SystemSettings)
    End Sub

    Private Sub lstPresetMap_SelectedIndexChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPresetMap.SelectedIndexChanged
        UpdatePresetMaps()
    End Sub

    ''' <summary>
    ''' Sets the preset map buttons from the current selection. With exactly one map selected, it
    ''' loads that map from the store and shows its channels with the first assignment selected.
    ''' With zero or several maps selected, the channel list is cleared by passing Nothing.
    ''' </summary>
    Private Sub UpdatePresetMaps()
        Dim selectedItems As ListBox.SelectedObjectCollection = lstPresetMap.SelectedItems

        If lstPresetMap.Items.Count < MAXPRESETMAPS Then
            btnAddPresetMap.Enabled = True
        Else
            btnAddPresetMap.Enabled = False
        End If

        If selectedItems.Count > 0 Then
            btnDeletePresetMap.Enabled = True
        Else
            btnDeletePresetMap.Enabled = False
        End If

        If selectedItems.Count = 1 Then
            btnEditPresetMap.Enabled = True
            ' This relies on the same listbox-to-list index correspondence as EditPresetMap.
            Dim presetMapInfo As PresetMapList.PresetMapInfo = m_PresetMapList(lstPresetMap.SelectedIndex)
            Dim pmID As Guid = presetMapInfo.ID
            Dim pm As PresetMap = PresetMap.GetPresetMap(pmID, m_ConnectionString)
            If pm.Assignments.Count > 0 Then
                PopulatePresetMapChannelsListGUI(pm, pm.Assignments(0).ID)
            Else
                PopulatePresetMapChannelsListGUI(pm)
            End If
        Else
            btnEditPresetMap.Enabled = False
            PopulatePresetMapChannelsListGUI(Nothing)
        End If
    End Sub

    Private Sub lstChannelPresets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstChannelPresets.SelectedIndexChanged
        UpdateChannelPresets()
    End Sub

    Private Sub UpdateChannelPresets()

        Dim selectedItemCount As Integer = lstChannelPresets.SelectedItems.Count

        ' Assigning needs exactly one selected map. The count compared here is the number of
        ' selected channels, while the real entry limit is enforced in
        ' btnAssignChannelPreset_Click.
        If selectedItemCount < MAXPRESETMAPENTRIES AndAlso lstPresetMap.SelectedItems.Count = 1 Then
            btnAssignChannelPreset.Enabled = True
        Else
            btnAssignChannelPreset.Enabled = False
        End If

        If selectedItemCount > 0 Then
            btnRemoveChannelPresetAssignment.Enabled = True
        Else
            btnRemoveChannelPresetAssignment.Enabled = False
        End If

        ' Channel details are shown only for a single selected channel. The channel is looked up
        ' from the store and each field is formatted by Util; any other selection count resets the
        ' labels.
        If selectedItemCount = 1 Then
            Dim pmc As PresetMapChannel = CType(lstChannelPresets.SelectedItem, PresetMapChannel)
            Dim ch As Channel = pmc.GetChannel(m_ConnectionString)
            lblChannelNumber.Text = ch.ChannelNumber
            lblRxFreq.Text = Util.GetChannelFrequency(ch.RxFrequency)
            lblTxFreq.Text = Util.GetChannelFrequency(ch.TxFrequency)
            lblMode.Text = Util.GetChannelMode(ch.Mode)
            lblSelcallType.Text = Util.GetChannelSelcallType(ch.SelcallType)
            lblTxPower.Text = Util.GetChannelTxPower(ch.TxPower)
            lblPreProgrammed.Text = Util.GetChannelPreProgrammed(ch.Preprogrammed)
        Else
            ResetPresetMapChannelInfo()
        End If
    End Sub


    Private Sub btnAddChannelPreset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddChannelPreset.Click
        ' The limit is checked against the cached m_ChannelPresetList count.
        If m_ChannelPresetList.Count >= MAXPRESETS Then
            MsgBox(String.Format("Cannot exceed {0} entries", MAXPRESETS), MsgBoxStyle.Exclamation, "Add New Channel Preset")
        Else
            Dim cp As ChannelPreset = ChannelPreset.NewChannelPreset(m_TransceiverID, m_ConnectionString)
            Dim cpf As New FormChannelPreset(cp, m_TransceiverID, m_ConnectionString)
            AddHandler cpf.ALEChannelChanged, AddressOf ConfigChanged
            cpf.ShowDialog(Me)
            m_ChannelPresetList = ChannelPresetList.GetChannelPresetList(m_TransceiverID, m_ConnectionString)
            ' The new preset and the dialog's ChannelPresetCollection are handed to the repopulate
            ' call along with the reloaded list.
            PopulateChannelPresetListGUI(m_ChannelPresetList, cp, cpf.ChannelPresetCollection)
            RemoveHandler cpf.ALEChannelChanged, AddressOf ConfigChanged
            cpf.Dispose()
        End If
    End Sub
    Private Sub btnEditChannelPreset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditChannelPreset.Click
        EditChannelPreset()
    End Sub
    Private Sub dgChannelPresets_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgChannelPresets.DoubleClick
        ' Only the Ctrl key on its own suppresses the edit here; unlike the preset map list, Shift
        ' does not.
        If Not Control.ModifierKeys.Equals(Keys.Control) Then
            EditChannelPreset()
        End If
    End Sub
    Private Sub dgChannelPresets_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dgChannelPresets.KeyPress
        If Asc(e.KeyChar) = Keys.Enter Then
            If btnEditChannelPreset.Enabled = True Then EditChannelPreset()
        End If
    End Sub
    Private Sub EditChannelPreset()
        ' A negative CurrentRowIndex means the grid has no current row, so there is nothing to
        ' edit.
        If dgChannelPresets.CurrentRowIndex < 0 Then Exit Sub

        Dim tmpChannelPresets As New ArrayList
        Dim returnedChannelPresets() As ChannelPreset
        Dim channelPresetToHighlight As ChannelPreset

        ' Every row index is tested and each selected preset is loaded from the store. The
        ' highlighted preset is the current row when that row is selected; otherwise the last
        ' selected row wins. For example, with rows 1, 3 and 5 selected and current row 3, preset
        ' 3 is highlighted. With current row 2, which is unselected, each selected row overwrites
        ' the choice, so preset 5 is highlighted.
        For cpNdx As Integer = 0 To m_ChannelPresetList.Count - 1
            If dgChannelPresets.IsSelected(cpNdx) Then
                Dim channelPreset As ChannelPreset = ChannelPreset.GetChannelPreset(m_ChannelPresetList(cpNdx).ID, m_ConnectionString)
                tmpChannelPresets.Add(channelPreset)
                'capture the channel preset to highlight in the preset window.
                If cpNdx = dgChannelPresets.CurrentRowIndex Or Not dgChannelPresets.IsSelected(dgChannelPresets.CurrentRowIndex) Then
                    channelPresetToHighlight = channelPreset
                End If
            End If
        Next

        Try
            ' ToArray with a type returns a ChannelPreset() array, so the dialog receives a typed
            ' array of the selected presets.
            returnedChannelPresets = tmpChannelPresets.ToArray(GetType(ChannelPreset))
        Catch ex As Exception

        End Try

        Try
            Dim cpf As New FormChannelPreset(channelPresetToHighlight, returnedChannelPresets, m_TransceiverID, m_ConnectionString)
            AddHandler cpf.ALEChannelChanged, AddressOf ConfigChanged
            cpf.ShowDialog(Me)
            ' Addresses and channel presets are both reloaded after the dialog, and the same
            ' highlight and selection are passed back for repopulation.
            m_AddressList = AddressList.GetAddressList(m_TransceiverID, m_ConnectionString)
            m_ChannelPresetList = ChannelPresetList.GetChannelPresetList(m_TransceiverID, m_ConnectionString)
            PopulateChannelPresetListGUI(m_ChannelPresetList, channelPresetToHighlight, returnedChannelPresets)
            RemoveHandler cpf.ALEChannelChanged, AddressOf ConfigChanged
            cpf.Dispose()
        Catch ex As Exception
            MsgBox("Error Getting Channel Preset" & vbCrLf & ex.ToString)
        End Try
    End Sub

    Private Sub btnDeleteChannelPreset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteChannelPreset.Click
        Dim tmpSelectedItems As New ArrayList
        ' The selected info objects are collected before any deletion, because m_ChannelPresetList
        ' is replaced afterwards and row indexes would no longer match.
        For selectedItemNdx As Integer = 0 To m_ChannelPresetList.Count - 1
            If dgChannelPresets.IsSelected(selectedItemNdx) Then
                tmpSelectedItems.Add(m_ChannelPresetList(selectedItemNdx))
            End If
        Next
        If tmpSelectedItems.Count = 0 Then Exit Sub

        Try
            For Each selectedItem As ChannelPresetList.ChannelPresetInfo In tmpSelectedItems
                ChannelPreset.DeleteChannelPreset(selectedItem.id, m_ConnectionString)
            Next

            m_ChannelPresetList = ChannelPresetList.GetChannelPresetList(m_TransceiverID, m_ConnectionString)
            PopulateChannelPresetListGUI(m_ChannelPresetList)
            ' UpdatePresetMaps reloads the selected map's channel list after the presets are
            ' deleted.
            UpdatePresetMaps()
            ConfigChanged(m_TransceiverID)
        Catch ex As Exception
            MsgBox("Error Deleting Channel Preset" & vbCrLf & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every repaint of the address grid, recomputing button states from row selection.
    ''' Edit is enabled for one or more selected rows, and with a single selection the current row
    ''' is moved onto that row.
    ''' </summary>
    Private Sub dgAddress_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgAddress.Paint
        If m_AddressList.Count < MAXADDRESSES Then
            btnAddAddress.Enabled = True
        Else
            btnAddAddress.Enabled = False
        End If

        Dim selectedItems As New ArrayList
        For selectedItemNdx As Integer = 0 To m_AddressList.Count - 1
            If dgAddress.IsSelected(selectedItemNdx) Then
                selectedItems.Add(selectedItemNdx)
            End If
        Next
        If selectedItems.Count = 1 Then
            btnEditAddress.Enabled = True
            dgAddress.CurrentRowIndex = CType(selectedItems(0), Integer)
        ElseIf selectedItems.Count > 0 Then
            btnEditAddress.Enabled = True
        Else
            btnEditAddress.Enabled = False
        End If

        If selectedItems.Count = 1 Then
            ' Reassigning the self address is offered only when exactly one row is selected and
            ' that address has type Self.
            If m_AddressList(CType(selectedItems(0), Integer)).AddressType = AddressTypeEnum.Self Then
                btnReassignSelfAddress.Enabled = True
            Else
                btnReassignSelfAddress.Enabled = False
            End If
        Else
            btnReassignSelfAddress.Enabled = False
        End If

        If selectedItems.Count > 0 Then
            btnDeleteAddress.Enabled = True
        Else
            btnDeleteAddress.Enabled = False
        End If
    End Sub

    Private Sub dgNetwork_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgNetwork.Paint
        ' Layout of the network group box is suspended while it is updated and resumed at the end
        ' of the handler.
        grpboxNetworkConfiguration.SuspendLayout()
        If m_NetworkList.Count < MAXNETWORKS Then
            btnAddNetwork.Enabled = True
        Else
            btnAddNetwork.Enabled = False
        End If

        Dim selectedItems As New ArrayList
        For selectedItemNdx As Integer = 0 To m_NetworkList.Count - 1
            If dgNetwork.IsSelected(selectedItemNdx) Then
                selectedItems.Add(selectedItemNdx)
            End If
        Next
        If selectedItems.Count = 1 Then
            btnEditNetwork.Enabled = True
            dgNetwork.CurrentRowIndex = CType(selectedItems(0), Integer)
            UpdadeNetworkConfigurationGroupbox(ALE.Library.Network.GetNetwork(m_NetworkList(CType(selectedItems(0), Integer)).ID, m_ConnectionString))

        ElseIf selectedItems.Count > 0 Then
            btnEditNetwork.Enabled = True
            ' With several networks selected, the first selected one is shown, but only if it has
            ' no conflicting slot assignments with the whole selection; otherwise the group box is
            ' cleared.
            Dim networkToHighlight As Network = ALE.Library.Network.GetNetwork(m_NetworkList(CType(selectedItems(0), Integer)).ID, m_ConnectionString)
            Dim tmpNetworkList As New ArrayList
            Dim networkList() As Network
            For Each rowIndex As Integer In selectedItems
                tmpNetworkList.Add(ALE.Library.Network.GetNetwork(m_NetworkList(rowIndex).ID, m_ConnectionString))
            Next
            Try
                networkList = tmpNetworkList.ToArray(GetType(Network))
            Catch ex As Exception
            End Try
            If networkToHighlight.ConflictingSlotAssignments(networkList).Count = 0 Then
                UpdadeNetworkConfigurationGroupbox(networkToHighlight)
            Else
                UpdadeNetworkConfigurationGroupbox(Nothing)
            End If
        Else
            btnEditNetwork.Enabled = False
            UpdadeNetworkConfigurationGroupbox(Nothing)
        End If

        If selectedItems.Count > 0 Then
            btnDeleteNetwork.Enabled = True
        Else
            btnDeleteNetwork.Enabled = False
        End If
        grpboxNetworkConfiguration.ResumeLayout()
    End Sub

    Private Sub dgPresetMessages_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgPresetMessages.Paint
        ' Unlike the other grids, preset messages can be edited only when exactly one row is
        ' selected.
        If m_PresetMessages.Count < MAXMESSAGES Then
            btnAddPresetMessage.Enabled = True
        Else
            btnAddPresetMessage.Enabled = False
        End If

        Dim selectedItems As New ArrayList
        For selectedItemNdx As Integer = 0 To m_PresetMessages.Count - 1
            If dgPresetMessages.IsSelected(selectedItemNdx) Then
                selectedItems.Add(selectedItemNdx)
            End If
        Next
        If selectedItems.Count = 1 Then
            btnEditPresetMessage.Enabled = True
            dgPresetMessages.CurrentRowIndex = CType(selectedItems(0), Integer)
        Else
            btnEditPresetMessage.Enabled = False
        End If

        If selectedItems.Count > 0 Then
            btnDeletePresetMessage.Enabled = True
        Else
            btnDeletePresetMessage.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the address grid: Add is limited by MAXPRESETS, and Edit and
    ''' Delete are enabled for any selection.
    ''' </summary>
    Private Sub dgChannelPresets_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dgChannelPresets.Paint
        If m_ChannelPresetList.Count < MAXPRESETS Then
            btnAddChannelPreset.Enabled = True
        Else
            btnAddChannelPreset.Enabled = False
        End If

        Dim selectedItems As New ArrayList
        For selectedItemNdx As Integer = 0 To m_ChannelPresetList.Count - 1
            If dgChannelPresets.IsSelected(selectedItemNdx) Then
                selectedItems.Add(selectedItemNdx)
            End If
        Next
        If selectedItems.Count = 1 Then
            btnEditChannelPreset.Enabled = True
            dgChannelPresets.CurrentRowIndex = CType(selectedItems(0), Integer)
        ElseIf selectedItems.Count > 0 Then
            btnEditChannelPreset.Enabled = True
        Else
            btnEditChannelPreset.Enabled = False
        End If

        If selectedItems.Count > 0 Then
            btnDeleteChannelPreset.Enabled = True
        Else
            btnDeleteChannelPreset.Enabled = False
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' System and sounding settings are saved first. Each grid's column widths are then stored
        ' under the grid's Name, keyed by column MappingName, and the ini is written once. Hide
        ' keeps the form instance rather than closing it.
        m_SystemSettings.Save()
        m_SoundingSettings.Save()

        'save the column widths.
        For Each column As System.Windows.Forms.DataGridColumnStyle In dgAddress.TableStyles(0).GridColumnStyles
            m_ApplicationIni.SetValue(dgAddress.Name, column.MappingName, column.Width)
        Next
        For Each column As System.Windows.Forms.DataGridColumnStyle In dgChannelPresets.TableStyles(0).GridColumnStyles
            m_ApplicationIni.SetValue(dgChannelPresets.Name, column.MappingName, column.Width)
        Next
        For Each column As System.Windows.Forms.DataGridColumnStyle In dgNetwork.TableStyles(0).GridColumnStyles
            m_ApplicationIni.SetValue(dgNetwork.Name, column.MappingName, column.Width)
        Next
        For Each column As System.Windows.Forms.DataGridColumnStyle In dgPresetMessages.TableStyles(0).GridColumnStyles
            m_ApplicationIni.SetValue(dgPresetMessages.Name, column.MappingName, column.Width)
        Next

        m_ApplicationIni.Save()

        Me.Hide()
    End Sub


End Class
