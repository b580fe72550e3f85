' Loads the transceiver's configuration and shows it in the form's tabs. On load, a modal
' OpenALEPackForm fetches the data: its TaskFinished handler copies seven collections into the
' form's m_ fields, and its TaskError handler marks this form Abort. ALEConfig_Load then builds
' the grid column styles, the network slot labels and the sounding combo items. After that it
' binds the m_ fields to the grids and lists and registers per-tab button shortcuts. The Init
' methods must run before the Populate methods, because each Populate call renames table style 0,
' which only the matching Init call adds.
#Region " Imports "

Imports ALE.Library

#End Region


Partial Public Class ALEConfig
    Inherits System.Windows.Forms.Form

#Region " Methods "

    Private Sub ALEConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The pages' layout, suspended in New while the form was scaled, resumes here.
        For Each page As TabPage In TabControl1.TabPages
            page.ResumeLayout()
        Next

        ' Threads in this application domain that read Thread.CurrentPrincipal get a
        ' WindowsPrincipal for the current Windows user. The policy is set before the loading
        ' dialog starts.
        AppDomain.CurrentDomain.SetPrincipalPolicy(System.Security.Principal.PrincipalPolicy.WindowsPrincipal)

        ' start loading config
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Declared outside the Try so the Finally block and the checks after it can still reach
        ' the dialog, or see Nothing if its constructor threw.
        Dim OpenALEPackForm As OpenALEPackForm = Nothing

        Dim ex1 As Exception
        Dim ex2 As Exception

        ' ShowDialog blocks until OpenALEFinished closes the dialog. By then the m_ list fields
        ' have been filled from the dialog's worker, so the populate calls further down read fresh
        ' data.
        Try
            OpenALEPackForm = New OpenALEPackForm(Me.m_TransceiverID, m_ConnectionString)

            AddHandler OpenALEPackForm.TaskFinished, AddressOf OpenALEFinished
            AddHandler OpenALEPackForm.TaskError, AddressOf OpenALEFailed

            OpenALEPackForm.ShowDialog()

        Catch ex As Exception
            ex1 = ex

            ' Marking this form Abort makes the second check below report the failure, if the
            ' first check has not already stopped the load.
            Me.DialogResult = DialogResult.Abort

        Finally
            ' Disposal and handler removal get their own Try, so a failure there cannot escape the
            ' load handler and skip the result checks below. That includes the case where the
            ' constructor failed and the variable is still Nothing.
            Try
                OpenALEPackForm.Dispose()

                RemoveHandler OpenALEPackForm.TaskFinished, AddressOf OpenALEFinished
                RemoveHandler OpenALEPackForm.TaskError, AddressOf OpenALEFailed

            Catch ex As Exception
                ex2 = ex

            End Try

        End Try

        ' Loading continues only when the dialog reports OK. Otherwise the configuration form
        ' disposes itself without showing anything, and the early return also skips setting
        ' m_finishLoading.
        If OpenALEPackForm Is Nothing OrElse OpenALEPackForm.DialogResult <> DialogResult.OK Then
            Me.Dispose()
            Return
        End If

        ' Reaching this line means the loading dialog returned OK. A result other than None on
        ' this form means a failure was recorded, such as the Abort set by OpenALEFailed or by the
        ' Catch above, so the loaded data is not shown.
        If Me.DialogResult <> DialogResult.None Then
            MessageBox.Show("Failed to Open Client", "ALE Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Me.Dispose()
            Return
        End If

        ' tell the datagrid utility which is the default datagrid for right click stuff
        DatagridUtil.DefaultDatagrid = Me.dgAddress

        ' prepare GUI
        Me.InitPresetMessagesListGUI()
        ' Each Init call adds the single table style that the matching Populate call later renames
        ' by index 0, so these calls must stay ahead of the populate block.
        Me.InitAddressListGUI()
        Me.InitNetworkListGUI()
        Me.InitChannelPresetListGUI()
        Call InitSoundingSettingsGUI()


        ' populate gui
        Me.PopulateAddressListGUI(Me.m_AddressList, Nothing, Nothing)
        Me.PopulateNetworkListGUI(Me.m_NetworkList, Nothing, Nothing)
        Me.PopulatePresetMessagesListGUI(Me.m_PresetMessages, Nothing)
        Me.PopulatePresetMapListGUI(Me.m_PresetMapList, Nothing)
        Me.PopulateChannelPresetListGUI(Me.m_ChannelPresetList, Nothing, Nothing)
        Me.PopulateSystemSettingsGUI(Me.m_SystemSettings)
        Me.PopulateSoundingSettingsGUI(Me.m_SoundingSettings)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' master shortcut setup
        ' IMPORTANT - list them in the order of the layout menu

        '' initialize address tab shortcuts
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnAddAddress, Me.TabAddress, Keys.A, True, False, "Add New Address"))
        ' The same letters are reused on every tab, for example A for add, E for edit and Delete
        ' for delete. Each entry is tied to its own tab page, which is what tells apart shortcuts
        ' that share a key.
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnEditAddress, Me.TabAddress, Keys.E, True, False, "Edit Selected Addresses"))
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnDeleteAddress, Me.TabAddress, Keys.Delete, False, True, "Delete Selected Addresses"))

        '' initialize channel presets shortcuts
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnAddChannelPreset, Me.TabChannelPresets, Keys.A, True, False, "Add New Channel Preset"))
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnEditChannelPreset, Me.TabChannelPresets, Keys.E, True, False, "Edit Selected Channel Presets"))
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnDeleteChannelPreset, Me.TabChannelPresets, Keys.Delete, False, True, "Delete Selected Channel Presets"))

        '' initialize preset map shortcuts
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnAddPresetMap, Me.TabPresetMap, Keys.A, True, False, "Add New Preset Map"))
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnEditPresetMap, Me.TabPresetMap, Keys.E, True, False, "Edit Selected Preset Maps"))
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnDeletePresetMap, Me.TabPresetMap, Keys.Delete, False, True, "Delete Selected Preset Maps"))
        ' Both this entry and the Add Preset Map entry use A on the preset map tab. They differ
        ' only in the two Boolean arguments, so those flags are what keep the two buttons apart.
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnAssignChannelPreset, Me.TabPresetMap, Keys.A, True, True, "Add Channel Preset Assignment"))
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnRemoveChannelPresetAssignment, Me.TabPresetMap, Keys.Delete, True, True, "Remove Channel Preset Assignments"))

        '' initialize network shortcuts
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnAddNetwork, Me.TabNetwork, Keys.A, True, False, "Add New Network"))
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnEditNetwork, Me.TabNetwork, Keys.E, True, False, "Edit Selected Networks"))
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnDeleteNetwork, Me.TabNetwork, Keys.Delete, False, True, "Delete Selected Networks"))


        '' initialize preset message shortcuts
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnAddPresetMessage, Me.TabPresetMessages, Keys.A, True, False, "Add New Preset Message"))
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnEditPresetMessage, Me.TabPresetMessages, Keys.E, True, False, "Edit Selected Preset Message"))
        Me.ALEConfigButtonShortcut.Add(New ButtonShortcut(Me.btnDeletePresetMessage, Me.TabPresetMessages, Keys.Delete, False, True, "Delete Selected Preset Messages"))

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' Set only when every step above has run; both early returns leave it unset.
        Me.m_finishLoading = True
    End Sub

    ''' <summary>
    ''' Runs as the TaskFinished handler while ShowDialog in ALEConfig_Load is still blocking. The
    ''' sender is cast to OpenALEPackForm, so any other sender raises InvalidCastException. Closing
    ''' the dialog is what ends that ShowDialog call, and it happens only after all seven fields
    ''' have been assigned.
    ''' </summary>
    Private Sub OpenALEFinished(ByVal sender As Object)
        Dim OpenForm As OpenALEPackForm = CType(sender, OpenALEPackForm)

        Me.m_AddressList = OpenForm.OpenALEPackWorker.m_AddressList
        Me.m_NetworkList = OpenForm.OpenALEPackWorker.m_NetworkList
        Me.m_PresetMessages = OpenForm.OpenALEPackWorker.m_PresetMessages
        Me.m_ChannelPresetList = OpenForm.OpenALEPackWorker.m_ChannelPresetList
        Me.m_PresetMapList = OpenForm.OpenALEPackWorker.m_PresetMapList
        Me.m_SystemSettings = OpenForm.OpenALEPackWorker.m_SystemSettings
        Me.m_SoundingSettings = OpenForm.OpenALEPackWorker.m_SoundingSettings

        OpenForm.Close()
    End Sub

    ''' <summary>
    ''' Only records the failure on this form. The loading dialog is neither closed nor inspected
    ''' here, and ALEConfig_Load checks this result after the dialog has ended.
    ''' </summary>
    Private Sub OpenALEFailed(ByVal sender As Object, ByVal e As Exception)
        Me.DialogResult = DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Builds six read-only columns. Each MappingName must match a property name on the channel
    ''' preset items, or that column stays empty.
    ''' </summary>
    Private Sub InitChannelPresetListGUI()
        Dim tableStyle As DataGridTableStyle = New DataGridTableStyle()
        Dim columnStyle As DataGridColumnStyle

        '' setup the columns
        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "ChannelNumber"
        columnStyle.HeaderText = "Channel"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "Sounding"
        columnStyle.HeaderText = "Sounding"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "SoundingAddress"
        columnStyle.HeaderText = "Sounding Address"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "SoundingIntervalInHHMMSS"
        columnStyle.HeaderText = "Sounding Interval"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "NextSoundInHHMMSS"
        columnStyle.HeaderText = "Sounding Offset"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 130
        columnStyle.MappingName = "AutomaticResponse"
        columnStyle.HeaderText = "Automatic Response"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)


        ' Default columns are merged in, and the style is attached to the grid, before saved
        ' widths are read. Each column is looked up in the application ini under the grid's Name
        ' and its own MappingName, with its current Width passed in.
        DatagridUtil.CopyDefaultTableStyle(tableStyle)
        Me.dgChannelPresets.TableStyles.Add(tableStyle)
        For Each columnStyle In tableStyle.GridColumnStyles
            Me.m_ApplicationIni.GetValue(Me.dgChannelPresets.Name, columnStyle.MappingName, columnStyle.Width)
        Next

    End Sub

    ''' <summary>
    ''' Sets up the network grid's columns and builds a fixed set of slot label pairs in the network
    ''' configuration group box.
    ''' </summary>
    Private Sub InitNetworkListGUI()
        Dim tableStyle As DataGridTableStyle = New DataGridTableStyle()
        Dim columnStyle As DataGridColumnStyle

        '' setup the columns
        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "Alias"
        columnStyle.HeaderText = "Alias"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "Address"
        columnStyle.HeaderText = "Address"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "NetworkSlotPad"
        columnStyle.HeaderText = "Padding"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "PresetMapAlias"
        columnStyle.HeaderText = "Preset Map"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)


        DatagridUtil.CopyDefaultTableStyle(tableStyle)
        Me.dgNetwork.TableStyles.Add(tableStyle)
        For Each columnStyle In tableStyle.GridColumnStyles
            Me.m_ApplicationIni.GetValue(Me.dgNetwork.Name, columnStyle.MappingName, columnStyle.Width)
        Next


        ' The loop creates 15 slot label pairs, numbered 1 to 15 in both their text and their
        ' names. Each row sits 24 pixels below the last, so slot 1 is at y 24 and slot 15 at y 24
        ' + 14 * 24 = 360.
        Dim i As Integer
        Dim NetworkSlotLabel As Label
        Dim NetworkSlotAliasLabel As Label

        'build controls
        For i = 0 To 14

            NetworkSlotLabel = New Label()
            NetworkSlotAliasLabel = New Label()


            'slot label
            NetworkSlotLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
            NetworkSlotLabel.Location = New System.Drawing.Point(8, 24 + (i * 24))
            NetworkSlotLabel.Name = String.Format("{0}{1}", NetworkSlotLabelPrefix, i + 1)
            NetworkSlotLabel.Size = New System.Drawing.Size(56, 16)
            NetworkSlotLabel.Text = String.Format("Slot {0}:", i + 1)


            'slot alias label
            NetworkSlotAliasLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
            NetworkSlotAliasLabel.Location = New System.Drawing.Point(SLOT_ALIAS_BASE_X, 24 + (i * 24))
            NetworkSlotAliasLabel.Name = String.Format("{0}{1}", NetworkSlotAliasPrefix, i + 1)
            NetworkSlotAliasLabel.Size = New System.Drawing.Size(136, 16)
            NetworkSlotAliasLabel.Text = ""


            'add to the list
            Me.NetworkSlotLabelList.Add(NetworkSlotLabel)
            Me.NetworkSlotAliasList.Add(NetworkSlotAliasLabel)

            'add to the form
            Me.grpboxNetworkConfiguration.Controls.Add(NetworkSlotLabel)
            Me.grpboxNetworkConfiguration.Controls.Add(NetworkSlotAliasLabel)

        Next 'i

    End Sub

    ''' <summary>
    ''' Same pattern as the other grid setups: six read-only columns, four 100 wide and two 130
    ''' wide, then merged defaults and saved widths. The address grid is also the DatagridUtil
    ''' default grid for right-click handling.
    ''' </summary>
    Private Sub InitAddressListGUI()
        Dim tableStyle As DataGridTableStyle = New DataGridTableStyle()
        Dim columnStyle As DataGridColumnStyle

        'Alias
        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "AddressAlias"
        columnStyle.HeaderText = "Alias"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        'Address
        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "Address"
        columnStyle.HeaderText = "Address"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        'AddressType
        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "AddressType"
        columnStyle.HeaderText = "Type"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        ' PresetMap
        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "PresetMapAlias"
        columnStyle.HeaderText = "Preset Map"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        'TuneTime
        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 100
        columnStyle.MappingName = "TuneTime"
        columnStyle.HeaderText = "Tune Time (ms)"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        'WaitForReplyTime
        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 130
        columnStyle.MappingName = "WaitForReplyTime"
        columnStyle.HeaderText = "Wait For Reply (ms)"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        'add default columns and sort order
        DatagridUtil.CopyDefaultTableStyle(tableStyle)
        Me.dgAddress.TableStyles.Add(tableStyle)

        For Each columnStyle In tableStyle.GridColumnStyles
            m_ApplicationIni.GetValue(Me.dgAddress.Name, columnStyle.MappingName, columnStyle.Width)
        Next

    End Sub

    ''' <summary>
    ''' The preset message grid has a single 600-wide column. It is still merged with the default
    ''' style, and its width is read from the ini under the column name Message.
    ''' </summary>
    Private Sub InitPresetMessagesListGUI()
        Dim tableStyle As DataGridTableStyle = New DataGridTableStyle()
        Dim columnStyle As DataGridColumnStyle

        '' setup the columns
        columnStyle = New DataGridTextBoxColumnReadOnly()
        columnStyle.Width = 600
        columnStyle.MappingName = "Message"
        columnStyle.HeaderText = "Message"
        columnStyle.ReadOnly = True
        tableStyle.GridColumnStyles.Add(columnStyle)

        DatagridUtil.CopyDefaultTableStyle(tableStyle)
        Me.dgPresetMessages.TableStyles.Add(tableStyle)
        For Each columnStyle In tableStyle.GridColumnStyles
            Me.m_ApplicationIni.GetValue(Me.dgPresetMessages.Name, columnStyle.MappingName, columnStyle.Width)
        Next

    End Sub

    ''' <summary>
    ''' Fills the hour, minute and second combos for the sounding interval and for the next sound
    ''' offset. The items are boxed Integers added in ascending order.
    ''' </summary>
    Private Sub InitSoundingSettingsGUI()


        ''**** Sounding  Interval

        Dim Sounding_IntervalMinTime As ALE.Library.Util.Time
        Dim Sounding_IntervalMaxTime As ALE.Library.Util.Time
        Dim tmpSoundingInterval_hours As Integer
        Dim tmpSoundingInterval_minutes As Integer
        Dim tmpSoundingInterval_seconds As Integer

        Dim MaxHours As Integer = 60
        Dim MaxMinutesOrSeconds As Integer = 60

        Sounding_IntervalMinTime = New ALE.Library.Util.Time(1)
        Sounding_IntervalMaxTime = New ALE.Library.Util.Time(86400)

        ' Every integer between the Hours of the minimum and maximum Time is added, both ends
        ' included. A combo's index therefore equals its hour value minus the minimum's Hours.
        For tmpSoundingInterval_hours = Sounding_IntervalMinTime.Hours To Sounding_IntervalMaxTime.Hours
            'hours
            Me.cboSoundingInterval_hours.Items.Add(tmpSoundingInterval_hours)
        Next

        ' MaxMinutesOrSeconds - 1 gives 59, so the minute and second combos each hold 0 through
        ' 59. Each item's index equals its value.
        For tmpSoundingInterval_minutes = 0 To MaxMinutesOrSeconds - 1
            Me.cboSoundingInterval_minutes.Items.Add(tmpSoundingInterval_minutes)
        Next


        For tmpSoundingInterval_seconds = 0 To MaxMinutesOrSeconds - 1
            Me.cboSoundingInterval_seconds.Items.Add(tmpSoundingInterval_seconds)
        Next


        ''**** Next Sound Offset

        Dim NextSoundOffset_MinTime As ALE.Library.Util.Time
        Dim NextSoundOffset_MaxTime As ALE.Library.Util.Time
        Dim tmpNextSoundOffset_hours As Integer
        Dim tmpNextSoundOffset_minutes As Integer
        Dim tmpNextSoundOffset_seconds As Integer


        ' The offset's hour range uses its own minimum and maximum Time, so its hour combo can
        ' start at a different value than the interval's.
        NextSoundOffset_MinTime = New ALE.Library.Util.Time(0)
        NextSoundOffset_MaxTime = New ALE.Library.Util.Time(86399)

        For tmpNextSoundOffset_hours = NextSoundOffset_MinTime.Hours To NextSoundOffset_MaxTime.Hours
            'hours
            Me.cboNextSound_hours.Items.Add(tmpNextSoundOffset_hours)
        Next

        For tmpNextSoundOffset_minutes = 0 To MaxMinutesOrSeconds - 1
            Me.cboNextSound_minutes.Items.Add(tmpNextSoundOffset_minutes)
        Next


        For tmpNextSoundOffset_seconds = 0 To MaxMinutesOrSeconds - 1
            Me.cboNextSound_seconds.Items.Add(tmpNextSoundOffset_seconds)
        Next


    End Sub


    Private Sub PopulateAddressListGUI(ByVal list As ALE.Library.AddressList, Optional ByRef AddressToPositionCursorAt As ALE.Library.Address = Nothing, Optional ByRef AddressCollection() As ALE.Library.Address = Nothing)
        ' add data to grid
        Me.dgAddress.DataSource = list
        ' With DataMember empty the grid binds to the list itself. The DataGrid applies a table
        ' style to a bound list only when the style's MappingName equals the list's type name,
        ' which is why the style is renamed next.
        Me.dgAddress.DataMember = String.Empty

        ' setup default sort info
        Me.dgAddress.TableStyles.Item(0).MappingName = list.GetType.Name


        ' Rows are positioned and selected only when a collection is passed. A cursor target
        ' alone, with a Nothing collection, moves nothing. At load both arguments are Nothing, so
        ' only the binding happens.
        If Not AddressCollection Is Nothing Then
            'look for it and select it if there
            Dim i As Integer
            Dim tmpAddress As ALE.Library.Address

            For i = 0 To list.Count - 1

                ' Every row is compared by ID, not by reference, against the cursor target and
                ' against each address in the collection. This costs rows times collection size.
                ' Example: rows with IDs A, B and C, target B and collection {A, B} give
                ' CurrentRowIndex 1, with rows 0 and 1 selected.
                If Not AddressToPositionCursorAt Is Nothing Then
                    If list.Item(i).ID.Equals(AddressToPositionCursorAt.ID) Then
                        Me.dgAddress.CurrentRowIndex = i
                    End If
                End If

                ' now highlight it
                For Each tmpAddress In AddressCollection
                    If list.Item(i).ID.Equals(tmpAddress.ID) Then
                        'select it
                        Me.dgAddress.Select(i)
                    End If
                Next 'tmpAddress
            Next 'i
        End If

    End Sub

    ''' <summary>
    ''' Works like PopulateAddressListGUI, but both targets are required arguments, and the load
    ''' call passes Nothing for each.
    ''' </summary>
    Private Sub PopulateNetworkListGUI(ByVal list As ALE.Library.NetworkList, ByRef NetworkToPositionCursorAt As ALE.Library.Network, ByRef NetworkCollection() As ALE.Library.Network)
        ' add data to grid
        Me.dgNetwork.DataSource = list
        Me.dgNetwork.DataMember = String.Empty

        ' setup default sort info
        Me.dgNetwork.TableStyles.Item(0).MappingName = list.GetType.Name

        If Not NetworkCollection Is Nothing Then
            'look for it and select it if there
            Dim i As Integer
            Dim tmpNetwork As ALE.Library.Network

            For i = 0 To list.Count - 1


                If Not NetworkToPositionCursorAt Is Nothing Then
                    If list.Item(i).ID.Equals(NetworkToPositionCursorAt.ID) Then
                        Me.dgNetwork.CurrentRowIndex = i
                    End If
                End If

                ' now highlight it
                For Each tmpNetwork In NetworkCollection
                    If list.Item(i).ID.Equals(tmpNetwork.ID) Then
                        'select it
                        Me.dgNetwork.Select(i)
                    End If
                Next 'tmpNetwork
            Next 'i
        End If

    End Sub


    ''' <summary>
    ''' Unlike the other grids, only the first row whose ID equals MessageID becomes current and
    ''' selected. Exit For stops the search there, and when no row matches the grid is only rebound.
    ''' </summary>
    Private Sub PopulatePresetMessagesListGUI(ByVal list As ALE.Library.PresetMessages, ByVal MessageID As System.Guid)
        ' add data to grid
        Me.dgPresetMessages.DataSource = list
        Me.dgPresetMessages.DataMember = String.Empty

        ' setup default sort info
        Me.dgPresetMessages.TableStyles.Item(0).MappingName = list.GetType.Name


        'highlight it
        Dim i As Integer

        ' now highlight it
        For i = 0 To list.Count - 1
            If list.Item(i).ID.Equals(MessageID) Then
                Me.dgPresetMessages.CurrentRowIndex = i
                'select it
                Me.dgPresetMessages.Select(i)
                Exit For
            End If
        Next 'i

    End Sub

    ''' <summary>
    ''' Same rebinding and ID-based cursor and selection logic as the address grid, applied to the
    ''' channel preset grid.
    ''' </summary>
    Private Sub PopulateChannelPresetListGUI(ByVal list As ALE.Library.ChannelPresetList, Optional ByRef ChannelPresetToPositionCursorAt As ALE.Library.ChannelPreset = Nothing, Optional ByRef ChannelPresetCollection() As ALE.Library.ChannelPreset = Nothing)
        ' add data to grid
        Me.dgChannelPresets.DataSource = list
        Me.dgChannelPresets.DataMember = String.Empty

        ' setup default sort info
        Me.dgChannelPresets.TableStyles.Item(0).MappingName = list.GetType.Name

        If Not ChannelPresetCollection Is Nothing Then
            'look for it and select it if there
            Dim i As Integer
            Dim tmpChannelPreset As ALE.Library.ChannelPreset

            For i = 0 To list.Count - 1

                If Not ChannelPresetToPositionCursorAt Is Nothing Then
                    If list.Item(i).ID.Equals(ChannelPresetToPositionCursorAt.ID) Then
                        Me.dgChannelPresets.CurrentRowIndex = i
                    End If
                End If

                ' now highlight it
                For Each tmpChannelPreset In ChannelPresetCollection
                    If list.Item(i).ID.Equals(tmpChannelPreset.ID) Then
                        'select it
                        Me.dgChannelPresets.Select(i)
                    End If
                Next 'tmpChannelPreset
            Next 'i
        End If


    End Sub


    ''' <summary>
    ''' The preset map tab uses a ListBox rather than a DataGrid. The map objects themselves are
    ''' added as items, and their Alias property is shown as the text.
    ''' </summary>
    Private Sub PopulatePresetMapListGUI(ByVal list As ALE.Library.PresetMapList, Optional ByVal MapID As System.Guid = Nothing)
        ' add data to list
        Me.lstPresetMap.BeginUpdate()
        Me.lstPresetMap.Items.Clear()

        Dim i As Integer
        For i = 0 To list.Count - 1
            Me.lstPresetMap.Items.Add(list.Item(i))
        Next 'i

        lstPresetMap.DisplayMember = "Alias"

        lstPresetMap.EndUpdate()

        ' highlight it
        For i = 0 To list.Count - 1
            ' If a map's ID equals MapID, the list selects it, which raises the ListBox's
            ' SelectedIndexChanged event, and then returns early. UpdatePresetMaps runs only when
            ' no map matched.
            If list.Item(i).ID.Equals(MapID) Then
                Me.lstPresetMap.SelectedIndex = i
                Return
            End If
        Next 'i

        UpdatePresetMaps()

    End Sub

    ''' <summary>
    ''' Shows the channel assignments of one preset map, and keeps that map in the list's Tag for
    ''' later use.
    ''' </summary>
    Private Sub PopulatePresetMapChannelsListGUI(ByVal PresetMap As PresetMap, Optional ByVal ChannelPresetID As System.Guid = Nothing)
        ' Clear the channel info
        ResetPresetMapChannelInfo()

        ' add data to list
        Me.lstChannelPresets.BeginUpdate()
        Me.lstChannelPresets.Items.Clear()

        Dim i As Integer
        ' When PresetMap is Nothing the list ends up empty, no selection is made, and Tag keeps
        ' whatever it held before.
        If Not PresetMap Is Nothing Then
            Me.lstChannelPresets.DisplayMember = "ChannelNumber"
            For i = 0 To PresetMap.Assignments.Count - 1
                Me.lstChannelPresets.Items.Add(PresetMap.Assignments.Item(i))
            Next 'i

            ' store the associated preset map
            Me.lstChannelPresets.Tag = PresetMap

        End If

        Me.lstChannelPresets.EndUpdate()

        ' highlight it
        If Not PresetMap Is Nothing Then

            ' The first assignment whose ID equals ChannelPresetID is selected, and the method
            ' returns without calling UpdateChannelPresets. When nothing matches, or the map is
            ' Nothing, UpdateChannelPresets runs instead.
            For i = 0 To PresetMap.Assignments.Count - 1
                If PresetMap.Assignments.Item(i).ID.Equals(ChannelPresetID) Then
                    Me.lstChannelPresets.SelectedIndex = i
                    Return
                End If
            Next 'i
        End If

        UpdateChannelPresets()

    End Sub

    ''' <summary>
    ''' Blanks the seven channel detail labels. PopulatePresetMapChannelsListGUI calls it first, so
    ''' details from a previous selection do not stay on screen next to a list that no longer holds
    ''' that channel.
    ''' </summary>
    Private Sub ResetPresetMapChannelInfo()
        Me.lblChannelNumber.Text = String.Empty
        Me.lblRxFreq.Text = String.Empty
        Me.lblTxFreq.Text = String.Empty
        Me.lblMode.Text = String.Empty
        Me.lblSelcallType.Text = String.Empty
        Me.lblTxPower.Text = String.Empty
        Me.lblPreProgrammed.Text = String.Empty
    End Sub

#End Region


End Class
