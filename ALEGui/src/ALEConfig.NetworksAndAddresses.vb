' Runs the Networks and Addresses tabs of the configuration form: editing and deleting networks,
' adding, editing and deleting addresses, and moving the Self role from one address to another.
' Each edit gathers the selected grid rows, loads full business objects and opens a modal
' FormNetwork or FormAddress with ConfigChanged attached to its change event. After the dialog
' closes it reloads the list from the database and repopulates the grid. The cached m_NetworkList,
' m_AddressList, m_ChannelPresetList and m_SoundingSettings are re-fetched after every change,
' because the grid loops assume row i matches list item i. Deleting an address and reassigning the
' Self address both check channel presets, sounding settings and network slot assignments first,
' and stop before any save when a conflict is found.
Option Explicit On

Imports System.Resources
Imports ALE.Library
Imports Constants
Imports CSLA

Partial Public Class ALEConfig
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Member Variables "
#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Ctrl-clicking builds a multi-row selection in the grid, so a double-click while Ctrl is held
    ''' opens nothing. The check is exact, so Ctrl+Shift still opens the editor.
    ''' </summary>
    Private Sub dgNetwork_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgNetwork.DoubleClick
        If Not Control.ModifierKeys.Equals(Keys.Control) Then
            EditNetwork()
        End If
    End Sub

    Private Sub dgNetwork_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dgNetwork.KeyPress
        ' Enter (character code 13) opens the editor only while the Edit button is enabled, so the
        ' keyboard path follows the same rule as the button.
        If Asc(e.KeyChar) = 13 AndAlso btnEditNetwork.Enabled Then
            EditNetwork()
        End If
    End Sub


    ''' <summary>
    ''' Loads a full Network for every selected row, picks one as the current network and opens
    ''' FormNetwork over all of them. It then reloads the network list so the grid shows whatever
    ''' the dialog saved.
    ''' </summary>
    Private Sub EditNetwork()
        ' CurrentRowIndex is negative when the grid has no current row, so nothing is opened.
        If dgNetwork.CurrentRowIndex < 0 Then Exit Sub
        Dim networkItem As Network
        Dim networks As New ArrayList
        Dim currentNetwork As Network

        ' Assumes grid row x and m_NetworkList(x) are the same network, which holds because the
        ' grid is always repopulated from this list.
        For x As Int32 = 0 To m_NetworkList.Count - 1
            If dgNetwork.IsSelected(x) Then
                networkItem = Network.GetNetwork(m_NetworkList(x).ID, m_ConnectionString)

                networks.Add(networkItem)

                ' The focused row wins when it is selected. Otherwise the condition is true for
                ' every selected row, so the last selected row wins. Example: rows 1 and 3
                ' selected with focus on 1 keeps row 1. With focus on unselected row 0, row 1 and
                ' then row 3 are assigned, leaving row 3.
                If x = dgNetwork.CurrentRowIndex Or Not dgNetwork.IsSelected(dgNetwork.CurrentRowIndex) Then
                    currentNetwork = networkItem
                End If

            End If
        Next

        If networks.Count = 0 Then Exit Sub

        Dim netArray() As Network

        Try
            ' The dialog constructor takes a typed Network array, so the ArrayList of objects is
            ' converted here.
            netArray = CType(networks.ToArray(GetType(Network)), Network())
        Catch ex As Exception
        End Try
        Try
            Dim frmNetwork As FormNetwork = New FormNetwork(m_AddressList, m_NetworkList, currentNetwork, netArray, m_TransceiverID, m_ConnectionString)

            ' The handler is attached only while the dialog is shown, so changes saved inside it
            ' reach ConfigChanged. It is removed before Dispose.
            AddHandler frmNetwork.ALENetworkChanged, AddressOf ConfigChanged
            frmNetwork.ShowDialog(Me)
            ' The list is reloaded whatever the dialog result was, because the dialog may already
            ' have saved changes before it closed.
            m_NetworkList = NetworkList.GetNetworkList(m_TransceiverID, m_ConnectionString)
            PopulateNetworkListGUI(m_NetworkList, currentNetwork, frmNetwork.NetworkCollection)
            RemoveHandler frmNetwork.ALENetworkChanged, AddressOf ConfigChanged
            frmNetwork.Dispose()
        Catch ex As Exception
            MsgBox("Error Getting Channel Preset" & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Captures the selected NetworkInfo entries before any delete, because the reload below
    ''' replaces m_NetworkList and would shift the row indexes. Networks are deleted without the
    ''' reference checks used for addresses.
    ''' </summary>
    Private Sub btnDeleteNetwork_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteNetwork.Click
        Dim networks As New ArrayList
        Dim networkEntry As NetworkList.NetworkInfo


        For x As Int32 = 0 To m_NetworkList.Count - 1
            If dgNetwork.IsSelected(x) Then
                networks.Add(m_NetworkList(x))
            End If
        Next

        If networks.Count = 0 Then Exit Sub

        Try
            For Each networkEntry In networks
                ' Deletes run one at a time. If one throws, the earlier ones have already run and
                ' the reload and ConfigChanged below are skipped.
                Network.DeleteNetwork(networkEntry.ID, m_ConnectionString)
            Next

            m_NetworkList = NetworkList.GetNetworkList(m_TransceiverID, m_ConnectionString)
            PopulateNetworkListGUI(m_NetworkList, Nothing, Nothing)
            ' ConfigChanged is called directly here because no dialog raises the change event for
            ' a delete.
            ConfigChanged(m_TransceiverID)
        Catch ex As Exception
            MsgBox("Error Deleting Network" & vbCrLf & ex.ToString)
        End Try


    End Sub


    ''' <summary>
    ''' Hides every control in the group box, then shows one slot label and one alias label for each
    ''' assignment of the given network. Passing Nothing leaves the whole box hidden.
    ''' </summary>
    Private Sub UpdadeNetworkConfigurationGroupbox(ByVal obj As ALE.Library.Network)
        Dim lblSlot As Windows.Forms.Label
        Dim lblAlias As Windows.Forms.Label


        For Each ctrl As Control In grpboxNetworkConfiguration.Controls
            ctrl.Visible = False
        Next

        If obj Is Nothing Then Exit Sub

        For Each assignment As NetworkAddress In obj.Assignments
            Dim index As Int32
            ' SlotPosition counts from 1 while the label lists count from 0, so slot 3 uses label
            ' index 2.
            index = assignment.SlotPosition - 1
            lblSlot = CType(Me.NetworkSlotLabelList.Item(index), Windows.Forms.Label)

            lblSlot.Visible = True

            lblAlias = CType(Me.NetworkSlotAliasList.Item(index), Windows.Forms.Label)

            ' The alias comes from the cached m_AddressList. If no ID matches, the label keeps
            ' whatever text it had before but is still made visible.
            For Each addressinfo As AddressList.AddressInfo In m_AddressList
                If addressinfo.ID.Equals(assignment.AddressID) Then
                    lblAlias.Text = addressinfo.AddressAlias
                    Exit For
                End If
            Next

            lblAlias.Visible = True
        Next

    End Sub

    Private Sub btnAddAddress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddAddress.Click

        ' The cap applies to the cached list, so with MAXADDRESSES entries already present, adding
        ' is refused before any object is created.
        If m_AddressList.Count >= MAXADDRESSES Then
            MsgBox(String.Format("Cannot exceed {0} entries", MAXADDRESSES), MsgBoxStyle.Exclamation, "Add New Address")
            Exit Sub
        End If

        ' A new Address object for this transceiver is handed to the dialog. It is also used as
        ' the current item when the grid is repopulated after the dialog closes.
        Dim newAddress As Address = ALE.Library.Address.NewAddress(m_TransceiverID, m_ConnectionString)
        Dim frmAddress As FormAddress = New FormAddress(m_AddressList, newAddress, m_ChannelPresetList, m_NetworkList, m_TransceiverID, m_ConnectionString)

        AddHandler frmAddress.ALEAddressChanged, AddressOf ConfigChanged

        frmAddress.ShowDialog(Me)

        m_AddressList = AddressList.GetAddressList(m_TransceiverID, m_ConnectionString)
        PopulateAddressListGUI(m_AddressList, newAddress, frmAddress.AddressCollection)

        RemoveHandler frmAddress.ALEAddressChanged, AddressOf ConfigChanged
        frmAddress.Dispose()
    End Sub

    Private Sub btnEditAddress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditAddress.Click
        EditAddress()
    End Sub

    Private Sub dgAddress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dgAddress.KeyPress
        If Asc(e.KeyChar) = 13 AndAlso btnEditAddress.Enabled Then
            EditAddress()
        End If
    End Sub

    Private Sub dgAddress_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgAddress.DoubleClick

        If Not Control.ModifierKeys.Equals(Keys.Control) Then
            EditAddress()
        End If

    End Sub

    ''' <summary>
    ''' Works like EditNetwork, but also collects the selected channel presets. After the dialog
    ''' closes it reloads and repopulates both the address grid and the channel preset grid.
    ''' </summary>
    Private Sub EditAddress()
        If dgAddress.CurrentRowIndex < 0 Then Exit Sub
        Dim addresses As New ArrayList
        Dim addressArray As Address()
        Dim channelPresets As ArrayList
        Dim channelPresetArray As ChannelPreset()
        Dim preset As ChannelPreset
        Dim currentPreset As ChannelPreset
        Dim selectedAddress, currentAddress As Address
        Dim x As Int32

        For x = 0 To m_AddressList.Count - 1
            If dgAddress.IsSelected(x) Then
                selectedAddress = Address.GetAddress(m_AddressList(x).ID, m_ConnectionString)
                addresses.Add(selectedAddress)

                ' Same current-row rule as EditNetwork: the focused selected row wins, otherwise
                ' the last selected row does.
                If x = dgAddress.CurrentRowIndex Or Not dgAddress.IsSelected(dgAddress.CurrentRowIndex) Then
                    currentAddress = selectedAddress
                End If

            End If
        Next

        If addresses.Count = 0 Then Exit Sub

        Try
            ' Unlike EditNetwork, a failed conversion here is reported and the dialog is not
            ' opened.
            addressArray = CType(addresses.ToArray(GetType(Address)), Address())
        Catch ex As Exception
            MsgBox("Invalid Address Selected")
            Exit Sub
        End Try

        channelPresets = New ArrayList

        For x = 0 To m_ChannelPresetList.Count - 1
            If dgChannelPresets.IsSelected(x) Then
                preset = ALE.Library.ChannelPreset.GetChannelPreset(m_ChannelPresetList(x).ID, m_ConnectionString)
                channelPresets.Add(preset)

                ' A preset becomes current only when the focused preset row is itself selected.
                ' Otherwise currentPreset stays Nothing.
                If x = dgChannelPresets.CurrentRowIndex Then
                    currentPreset = preset
                End If

            End If
        Next

        Try
            channelPresetArray = CType(channelPresets.ToArray(GetType(ChannelPreset)), ChannelPreset())
        Catch ex As Exception
        End Try

        Try
            Dim frmAddress As FormAddress = New FormAddress(m_AddressList, currentAddress, addressArray, m_ChannelPresetList, m_NetworkList, m_TransceiverID, m_ConnectionString)

            AddHandler frmAddress.ALEAddressChanged, AddressOf ConfigChanged
            frmAddress.ShowDialog(Me)
            m_AddressList = AddressList.GetAddressList(m_TransceiverID, m_ConnectionString)
            m_ChannelPresetList = ChannelPresetList.GetChannelPresetList(m_TransceiverID, m_ConnectionString)
            ' The channel preset grid is refreshed together with the address grid, using the
            ' preset selection captured before the dialog opened.
            PopulateChannelPresetListGUI(m_ChannelPresetList, currentPreset, channelPresetArray)
            PopulateAddressListGUI(m_AddressList, currentAddress, frmAddress.AddressCollection)
            RemoveHandler frmAddress.ALEAddressChanged, AddressOf ConfigChanged
            frmAddress.Dispose()
        Catch ex As Exception
            MsgBox("Error Getting Address" & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Collects every reason the selected addresses cannot be removed, and deletes nothing if there
    ''' is even one. A Self address is blocked by a channel preset or by the sounding settings that
    ''' use it for sounding. Any address is blocked by a network slot that holds it. The alert list
    ''' is capped at 20 lines.
    ''' </summary>
    Private Sub btnDeleteAddress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteAddress.Click
        Dim addresses As New ArrayList
        Dim addressInfo As AddressList.AddressInfo
        Dim affectedNetwork As Network
        Dim systemChannelPresetArray As ChannelPreset()
        Dim settings As SoundingSettings
        Dim preset As ChannelPreset
        Dim i As Int32
        Dim a As Int32
        Dim alert As String
        Dim x As Int32

        For i = 0 To m_AddressList.Count - 1
            If dgAddress.IsSelected(i) Then
                addresses.Add(m_AddressList(i))
            End If
        Next

        If addresses.Count = 0 Then Exit Sub

        Dim blockingConditions As New ArrayList

        For Each addressInfo In addresses
            If addressInfo.AddressType = AddressTypeEnum.Self Then

                ' Presets and sounding settings are loaded again for each Self address being
                ' checked, not once for the whole delete.
                systemChannelPresetArray = ChannelPreset.GetChannelPresets(m_TransceiverID, m_ConnectionString)

                If systemChannelPresetArray IsNot Nothing Then

                    For Each preset In systemChannelPresetArray

                        If preset.SoundingAddressID.Equals(addressInfo.ID) Then
                            ' Both branches leave the loop on the first matching preset, so each
                            ' address adds at most one preset line, however many presets use it.
                            If blockingConditions.Count < 20 Then
                                blockingConditions.Add(String.Format(" - Address {0} in use by Channel Preset(s)" + vbCrLf, addressInfo.AddressAlias))
                                Exit For
                            Else
                                Exit For
                            End If
                        End If

                    Next

                End If

                settings = SoundingSettings.GetSoundingSettings(m_TransceiverID, m_ConnectionString)

                If settings.SoundingAddressID.Equals(addressInfo.ID) Then
                    If blockingConditions.Count < 20 Then
                        blockingConditions.Add(String.Format(" - Address {0} in use as a Sounding Address" + vbCrLf, addressInfo.AddressAlias))
                    End If
                End If

            End If

            ' Every network is loaded in full for each address. A network that holds the address
            ' in two slots adds two lines.
            For x = 0 To m_NetworkList.Count - 1
                affectedNetwork = Network.GetNetwork(m_NetworkList(x).ID, m_ConnectionString)

                For a = 0 To affectedNetwork.Assignments.Count - 1
                    If affectedNetwork.Assignments(a).AddressID.Equals(addressInfo.ID) Then
                        If blockingConditions.Count < 20 Then
                            blockingConditions.Add(String.Format(" - Address {0} in use within Network {1}" + vbCrLf, addressInfo.AddressAlias, affectedNetwork.Alias))
                        End If
                    End If
                Next
            Next
        Next

        If blockingConditions.Count > 0 Then
            For x = 0 To blockingConditions.Count - 1
                ' alert starts as Nothing, and VB string concatenation treats Nothing as an empty
                ' string, so the first append works.
                alert &= blockingConditions(x)
            Next
            MsgBox(alert, MsgBoxStyle.Exclamation, "Cannot Remove Address")
            Exit Sub
        End If

        Try
            For Each addressInfo In addresses
                ' Deleting happens only after every selected address has passed the checks above.
                Address.DeleteAddress(addressInfo.ID, m_ConnectionString)
            Next
            m_AddressList = AddressList.GetAddressList(m_TransceiverID, m_ConnectionString)
            PopulateAddressListGUI(m_AddressList, Nothing, Nothing)
            ConfigChanged(m_TransceiverID)
        Catch ex As Exception
            MsgBox("Error Deleting Address" & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Predicts an address's type after the swap. The current Self address takes the type of the
    ''' chosen address, the chosen address takes the Self type, and every other address keeps its
    ''' own type. Example: with S as Self and O as Other, S yields Other and O yields Self. IDs are
    ''' compared by their string form. The ByRef parameters are only read.
    ''' </summary>
    Private Function ReassignedAddressType(ByRef AddressInfo As AddressList.AddressInfo, ByRef SelfAddress As Address, ByRef OtherAddress As AddressList.AddressInfo) As AddressTypeEnum
        If AddressInfo.ID.ToString = SelfAddress.ID.ToString Then
            Return OtherAddress.AddressType
        ElseIf AddressInfo.ID.ToString = OtherAddress.ID.ToString Then
            Return SelfAddress.AddressType
        End If

        Return AddressInfo.AddressType
    End Function

    ''' <summary>
    ''' Swaps the Self role from the single selected address to an address the user picks from the
    ''' Other-type addresses. It first checks every network, then warns about sounding references,
    ''' then saves.
    ''' </summary>
    Private Sub btnReassignSelfAddress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReassignSelfAddress.Click

        Dim addresses As New ArrayList
        Dim selfAddress As Address
        Dim otherAddresses As New ArrayList

        For i As Int32 = 0 To m_AddressList.Count - 1
            Dim addressinfo As AddressList.AddressInfo
            addressinfo = m_AddressList(i)

            ' Only Other-type addresses are offered as replacements. Every row is scanned for
            ' this, not only the selected ones.
            If addressinfo.AddressType = AddressTypeEnum.Other Then
                otherAddresses.Add(m_AddressList(i))
            End If

            If dgAddress.IsSelected(i) Then
                addresses.Add(m_AddressList(i))
            End If
        Next

        'Verifies only one address is selected
        If Not addresses.Count = 1 Then
            Exit Sub
        End If

        Try
            ' addresses holds plain Objects, so .ID is resolved by late binding before it is
            ' converted to a Guid.
            selfAddress = Address.GetAddress(CType(addresses(0).ID, Guid), m_ConnectionString)
        Catch ex As Exception
            MsgBox(String.Format("Self Address Not Found"), MsgBoxStyle.Exclamation, "Cannot Reassign Address")
            Exit Sub
        End Try

        Dim maxAlerts As Int32
        Dim selfAddressIndex, networkIndex, assignmentIndex As Int32
        Dim otherArray As AddressList.AddressInfo()
        Dim selectAddressDialog As frmSelectAddress
        Dim affectedNetwork As Network
        Dim answer As DialogResult
        Dim alert As String
        Dim message As String
        Dim selectedNetworkSlot As Int32


        Try
            ' maxAlerts counts down from 20, so at most 20 problem lines are added to the alert.
            maxAlerts = 20
            ' With no Other addresses, ReDim with -1 makes an empty array, and the dialog gets
            ' nothing to choose from.
            ReDim otherArray(otherAddresses.Count - 1)

            For selfAddressIndex = 0 To otherAddresses.Count - 1
                otherArray(selfAddressIndex) = CType(otherAddresses(selfAddressIndex), AddressList.AddressInfo)
            Next

            selectAddressDialog = New frmSelectAddress("Select Replacement Address", otherArray)
            selectAddressDialog.ShowDialog()

            If selectAddressDialog.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim otherAddress As AddressList.AddressInfo
                Dim addressHashTable As Hashtable

                addressHashTable = New Hashtable

                'Create hash table of addresses
                For Each otherAddress In m_AddressList
                    ' Maps each address ID to its info, so network slot assignments can be typed
                    ' without more database reads. Hashtable.Add throws on a duplicate ID, and the
                    ' outer Catch reports it.
                    addressHashTable.Add(otherAddress.ID, otherAddress)
                Next

                'Checking for networks containing more than one self address assigned
                For networkIndex = 0 To m_NetworkList.Count - 1
                    ' Simulates the swap for each network. The first slot whose address would be
                    ' Self is recorded, and a second one raises an alert. Example: a network with
                    ' S in slot 2 and O in slot 5 ends with O as Self in slot 5 and passes. A
                    ' network holding only S ends with no Self address and is flagged.
                    affectedNetwork = Network.GetNetwork(CType(m_NetworkList(networkIndex).ID, Guid), m_ConnectionString)
                    selectedNetworkSlot = -1
                    For assignmentIndex = 0 To affectedNetwork.Assignments.Count - 1
                        If ReassignedAddressType(CType(addressHashTable(affectedNetwork.Assignments(assignmentIndex).AddressID), AddressList.AddressInfo), selfAddress, selectAddressDialog.SelectedAddress) = AddressTypeEnum.Self Then
                            If selectedNetworkSlot <> -1 Then
                                If maxAlerts > 0 Then
                                    alert &= String.Format(" - More than one self address found in Network {0}, slots {1} and {2}", m_NetworkList(networkIndex).Alias, selectedNetworkSlot, affectedNetwork.Assignments(assignmentIndex).SlotPosition) & vbCrLf
                                    maxAlerts -= 1
                                    Exit For
                                End If
                            Else
                                selectedNetworkSlot = affectedNetwork.Assignments(assignmentIndex).SlotPosition
                            End If
                        End If
                    Next

                    If selectedNetworkSlot = -1 Then
                        If maxAlerts > 0 Then
                            alert &= String.Format(" - No self address found in Network {0}", m_NetworkList(networkIndex).Alias) & vbCrLf
                            maxAlerts -= 1
                        End If
                    End If
                Next

                ' Any network problem stops the reassignment here, before anything is saved.
                If Not alert Is Nothing Then
                    message = "Reassigning addresses will result in: " & vbCrLf & vbCrLf
                    message &= alert
                    MsgBox(message, MsgBoxStyle.Exclamation, "Configuration Error")
                    Return
                End If


                ' message is still Nothing at this point, because the alert branch returned. Only
                ' the two sounding warnings below can fill it.
                Dim channelPresetsArray As ChannelPreset()
                Dim channelPresetsAffected As New ArrayList
                Dim preset As ChannelPreset
                Dim settings As SoundingSettings
                Dim soundingSettingsAffected As Boolean

                'Gets the channel presets that use the self address for sounding
                channelPresetsArray = ChannelPreset.GetChannelPresets(m_TransceiverID, m_ConnectionString)

                If channelPresetsArray IsNot Nothing Then
                    For Each preset In channelPresetsArray
                        If preset.SoundingAddressID.Equals(selfAddress.ID) Then
                            channelPresetsAffected.Add(preset)
                        End If
                    Next
                End If

                settings = SoundingSettings.GetSoundingSettings(m_TransceiverID, m_ConnectionString)

                If settings.SoundingAddressID.Equals(selfAddress.ID) Then
                    soundingSettingsAffected = True
                End If

                If channelPresetsAffected.Count > 0 Then
                    message &= " - Sounding Address assignments (located under the Channel Presets tab) will need to be automatically reassigned" & vbCrLf
                End If

                If soundingSettingsAffected Then
                    message &= " - Sounding Address (located under the Sounding Settings tab) will need to be automatically reassigned" & vbCrLf
                End If

                ' The user is asked only when sounding references will be rewritten. Casting the
                ' MsgBox result works because MsgBoxResult.Ok and DialogResult.OK both have the
                ' value 1.
                If message Is Nothing Then
                    answer = Windows.Forms.DialogResult.OK
                Else
                    answer = CType(MsgBox(message, vbOKCancel, "Warning!"), DialogResult)
                End If

                If answer = Windows.Forms.DialogResult.OK Then

                    ' The old Self address is demoted and saved first, then the chosen address is
                    ' promoted with TuneTime and WaitForReplyTime set to 0 and saved.
                    selfAddress.AddressType = AddressTypeEnum.Other
                    selfAddress.Save()

                    Dim otherSelfAddress As Address = ALE.Library.Address.GetAddress(selectAddressDialog.SelectedAddress.ID, m_ConnectionString)

                    otherSelfAddress.AddressType = AddressTypeEnum.Self
                    otherSelfAddress.TuneTime = 0
                    otherSelfAddress.WaitForReplyTime = 0

                    otherSelfAddress.Save()

                    ' A one-element array makes the new Self address the collection passed to
                    ' PopulateAddressListGUI along with it as the current item.
                    Dim addressArray As Address() = New Address() {otherSelfAddress}

                    m_AddressList = AddressList.GetAddressList(m_TransceiverID, m_ConnectionString)
                    PopulateAddressListGUI(m_AddressList, otherSelfAddress, addressArray)

                    ' Reuses the settings object loaded for the warning, saves it through the CSLA
                    ' BusinessBase, then re-fetches it so m_SoundingSettings and its controls
                    ' match the database.
                    If settings.SoundingAddressID.Equals(selfAddress.ID) Then
                        settings.SoundingAddressID = selectAddressDialog.SelectedAddress.ID
                        CType(settings, BusinessBase).Save()
                        m_SoundingSettings = SoundingSettings.GetSoundingSettings(m_TransceiverID, m_ConnectionString)
                        PopulateSoundingSettingsGUI(m_SoundingSettings)
                    End If

                    Dim channelPresetChanged As Boolean
                    Dim channelPresetInfo As ChannelPresetList.ChannelPresetInfo
                    Dim channelPresetListChanged As ChannelPreset

                    ' Each preset in the cached list is reloaded and saved only if it still points
                    ' at the old Self address. channelPresetsAffected is used only for the warning
                    ' text.
                    For Each channelPresetInfo In m_ChannelPresetList

                        channelPresetListChanged = ChannelPreset.GetChannelPreset(channelPresetInfo.ID, m_ConnectionString)

                        If channelPresetListChanged.SoundingAddressID.Equals(selfAddress.ID) Then
                            channelPresetListChanged.SoundingAddressID = selectAddressDialog.SelectedAddress.ID
                            channelPresetListChanged.Save()
                            channelPresetChanged = True
                        End If

                    Next

                    ' The preset list and grid are refreshed only when at least one preset was
                    ' saved.
                    If channelPresetChanged Then
                        m_ChannelPresetList = ChannelPresetList.GetChannelPresetList(m_TransceiverID, m_ConnectionString)
                        PopulateChannelPresetListGUI(m_ChannelPresetList, Nothing, Nothing)
                    End If


                    ' A single ConfigChanged call covers all the saves above.
                    ConfigChanged(m_TransceiverID)
                End If
            End If

        Catch ex As Exception
            MsgBox("Error Reassigning Address" & vbCrLf & ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Redraws the sounding settings controls from the cached m_SoundingSettings whenever focus
    ''' leaves the address tab.
    ''' </summary>
    Private Sub TabAddress_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabAddress.Leave
        PopulateSoundingSettingsGUI(m_SoundingSettings)
    End Sub

#End Region

    ''' <summary>
    ''' Builds a table that maps each ChannelPreset of this transceiver to the Address its
    ''' SoundingAddressID points at, loading one Address per preset. Keys are the preset objects
    ''' themselves, so a lookup needs a key that compares equal to one of those instances.
    ''' </summary>
    Private Function GetSelfAddressInChannelPresets() As Hashtable

        Dim channelPresets() As ChannelPreset
        Dim lookupTable As New Hashtable
        Dim soundingAddress As Address

        channelPresets = ChannelPreset.GetChannelPresets(m_TransceiverID, m_ConnectionString)

        For Each preset As ChannelPreset In channelPresets
            soundingAddress = Address.GetAddress(preset.SoundingAddressID, m_ConnectionString)
            lookupTable.Add(preset, soundingAddress)
        Next

        Return lookupTable

    End Function

End Class
