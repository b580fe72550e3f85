#Region " Imports "

Imports Series2000.Gui.Datagrid.Column
Imports Series2000.Constants
Imports Series2000.Gui.Utilities
Imports Comms
Imports Comms.TranEventArgs
Imports System.ComponentModel
Imports BLL
#End Region

Namespace Gui.FormsNative
Partial Public Class TransceiverConfiguration
    Inherits System.Windows.Forms.Form

#Region "ScanTable List Label"


#Region "Events"

#Region "Double Click"

    Private Sub lstScanTableLabel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstScanTableLabel.DoubleClick

        ' The edit runs first, and the label view is refilled from whatever EditScanTableLabel
        ' returns.
        PopulateScanTableLabelGUI(EditScanTableLabel())

    End Sub

#End Region

#End Region
#End Region

    ''' <summary>
    ''' Setup ScanTable tab
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupScanTableGUI()

        Try
            'Populate the current scan table combobox
            Me.cboCurrentScanTable.DataSource = m_Transceiver.ScanTableLabels
            Me.cboCurrentScanTable.DisplayMember = "ScanTableLabel"
            Me.cboCurrentScanTable.ValueMember = "ID"

            'Select the first item
            If cboCurrentScanTable.Items.Count >= 2 Then
                'Hack to force update selected item
                Me.cboCurrentScanTable.SelectedIndex = 1
                ' Setting index 1 first guarantees that the following switch to 0 is a real
                ' change, so SelectedIndexChanged fires even when index 0 was already selected.
                ' That is why this block needs at least two scan table labels.
                Me.cboCurrentScanTable.SelectedIndex = 0

                'Connect the data update handler
                Dim scanTableNumberLoop As Integer
                ' Scan table lists are indexed from 1 up to ConstSCANTABLE_NUMBER, not from 0. The
                ' handler is attached only when two or more labels exist, so with fewer labels the
                ' entry count is not refreshed by list changes.
                For scanTableNumberLoop = 1 To SharedConstants.Constants.ConstSCANTABLE_NUMBER()
                    AddHandler m_ScanTableListChannelsUnavailable(scanTableNumberLoop).ListChanged, AddressOf UpdateNumberOfScanTableEntriesHandler
                Next

                ' Table 1 matches combo index 0. RebindingScanTableListBoxes uses the same rule of
                ' SelectedIndex + 1.
                PopulateScanTableListboxes(1)

            End If
        Catch ex As Exception
            ' The error is reported but not rethrown, so the entry count below is still refreshed
            ' after a failure part way through setup.
            PrintErrors()
        End Try

        'Update the number of scantable entries
        UpdateNumberOfScanTableEntries()

    End Sub


#Region "Scan rate"
#End Region

#Region "BCD"
#End Region

#Region "Utilities"

    ''' <summary>
    ''' Use for db purposes
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function BoolToLockEnum(ByVal value As Boolean) As Enumerations.LockEnum

        ' The conversion is one-to-one, so LockEnumToBool reverses it: True gives Locked and False
        ' gives Unlocked.
        If value = True Then
            Return Enumerations.LockEnum.Locked
        Else
            Return Enumerations.LockEnum.Unlocked
        End If

    End Function

    ''' <summary>
    ''' Use for db purposes
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function LockEnumToBool(ByVal value As Enumerations.LockEnum) As Boolean

        ' Every LockEnum value other than Locked maps to False.
        If value = Enumerations.LockEnum.Locked Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Function GetSelectedChannel() As Channel.ChannelInfo

        ' Position is -1 when there are no channels, and in that case Nothing is returned instead
        ' of reading Current.
        If m_channelCurrencyManager.Position >= 0 Then
            Return m_channelCurrencyManager.Current
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Get the currently selected channel label
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSelectedChannelLabel() As ChannelLabel.ChannelLabelInfo

        ' Nothing is returned when the list has no selection. A selected item of any other type
        ' makes the CType below throw.
        If lstChannelLabel.SelectedItem Is Nothing Then
            Return Nothing
        End If

        Return CType(lstChannelLabel.SelectedItem, ChannelLabel.ChannelLabelInfo)

    End Function

    ''' <summary>
    ''' Get the currently selected ScanTable Label
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSelectedScanTableLabel() As ScanTableLabel.ScanTableLabelInfo

        If lstScanTableLabel.SelectedItem Is Nothing Then
            Return Nothing
        End If

        Return CType(lstScanTableLabel.SelectedItem, ScanTableLabel.ScanTableLabelInfo)

    End Function


    ''' <summary>
    ''' Get the currently selected Phone book entry
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSelectedPhoneBook() As PhoneBookEntry.PhoneBookEntryInfo

        If lstPhoneBook.SelectedItem Is Nothing Then
            Return Nothing
        End If

        Return CType(lstPhoneBook.SelectedItem, PhoneBookEntry.PhoneBookEntryInfo)

    End Function

    ''' <summary>
    ''' Get the currently selected Exclusion Zone
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSelectedExclusionZone() As ExclusionZoneEntry.ExclusionZoneEntryInfo

        Dim currencyManager As CurrencyManager
        ' Asking the BindingContext with String.Empty as the data member returns the same
        ' CurrencyManager the grid uses. This holds only while the grid's DataMember is also
        ' empty.
        currencyManager = DirectCast(Me.BindingContext(DataGridExclusionZone.DataSource, String.Empty), CurrencyManager)

        ' Position is -1 when the grid has no rows, and in that case Nothing is returned.
        If currencyManager.Position >= 0 Then
            Return CType(currencyManager.Current, ExclusionZoneEntry.ExclusionZoneEntryInfo)
        End If

        Return Nothing
    End Function

#End Region

#Region "SelfID tab"
#End Region

#Region "Load/Save"

#Region "Load"

    ''' <summary>
    ''' The style's MappingName is set to the type name of the bound collection. The DataGrid
    ''' applies a table style to a list only when these names match, so changing the collection type
    ''' drops the styling.
    ''' </summary>
    Private Sub SetupDatagridStyle_SelfID(ByRef transceiver As Transceiver.TransceiverInfo)

        Dim DatagridStyle As New DataGridTableStyle
        Dim column As DataGridColumnStyle
        Dim DG As System.Windows.Forms.DataGrid = DatagridSelfID

        column = New DataGridTextBoxColumnReadOnly()
        column.Width = 71
        column.MappingName = "SelcallID"
        column.HeaderText = "Selcall ID"
        column.Alignment = HorizontalAlignment.Left
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DataGridTextBoxColumnReadOnly()
        column.Width = 92
        column.MappingName = "Label"
        column.HeaderText = "Name"
        column.Alignment = HorizontalAlignment.Left
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DatagridSelfIDTypeColumn()
        column.Width = 85
        column.MappingName = "SelcallType"
        column.HeaderText = "Selcall Type"
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)


        'Add defaults
        DatagridUtil.CopyDefaultTableStyle(DatagridStyle)

        'Add in the mapping name
        DatagridStyle.MappingName = transceiver.SelfIDs.GetType().Name
        ' The style itself is read-only as well as each column, so the grid cannot edit self-ID
        ' rows.
        DatagridStyle.ReadOnly = True

        'Add the table to the datagrid
        DG.TableStyles.Add(DatagridStyle)

        'Load from the inifile
        Dim Col As DataGridColumnStyle
        For Each Col In DatagridStyle.GridColumnStyles
            ' Saved widths are keyed by grid name and column mapping name. Renaming either one
            ' loses the stored width for that column.
            m_ApplicationIni.GetValue(DatagridSelfID.Name, Col.MappingName, Col.Width)
        Next

        ' The table style is added before DataSource is set, so the grid picks it up when it
        ' binds.
        DG.DataSource = transceiver.SelfIDs
        DG.DataMember = String.Empty

    End Sub

    Private Sub SetupDatagridStyle_Channel(ByRef transceiver As Transceiver.TransceiverInfo)

        Dim DatagridStyle As New DataGridTableStyle
        Dim column As DataGridColumnStyle
        Dim DG As System.Windows.Forms.DataGrid = DatagridChannel

        column = New DatagridBcdColumn()
        column.Width = 50
        column.MappingName = "ChannelNumber"
        column.HeaderText = "Channel"
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DatagridFrequencyColumn()
        column.Width = 82
        column.MappingName = "RXFrequency"
        column.HeaderText = "RX Freq (kHz)"
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DatagridFrequencyColumn()
        column.Width = 82
        column.MappingName = "TXFrequency"
        column.HeaderText = "TX Freq (kHz)"
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DatagridModeColumn()
        column.Width = 45
        column.MappingName = "Mode"
        column.HeaderText = "Mode"
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DatagridChannelDescriptionColumn(transceiver.ChannelLabels)
        column.Width = 85
        column.MappingName = "ChannelLabelNumber"
        column.HeaderText = "Label"
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DatagridSelcallColumn()
        column.Width = 75
        column.MappingName = "SelcallType"
        column.HeaderText = "Selcall Type"
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DatagridTxPowerColumn()
        column.Width = 45
        column.MappingName = "PowerSelect"
        column.HeaderText = "Tx Pwr"
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DatagridPreProgrammedColumn()
        column.Width = 100
        column.MappingName = "IsPreprogrammedChannel"
        column.HeaderText = "PreProgrammed"
        column.Alignment = HorizontalAlignment.Center

        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        'Add defaults
        DatagridUtil.CopyDefaultTableStyle(DatagridStyle)

        'Add in the mapping name
        DatagridStyle.MappingName = transceiver.Channels.GetType().Name
        ' The whole channel style is read-only, and this also covers the Tx Pwr and PreProgrammed
        ' columns, which do not set ReadOnly themselves.
        DatagridStyle.ReadOnly = True

        'Add the table to the datagrid
        DG.TableStyles.Add(DatagridStyle)

        'Load from the inifile
        Dim Col As DataGridColumnStyle
        For Each Col In DatagridStyle.GridColumnStyles
            m_ApplicationIni.GetValue(DatagridChannel.Name, Col.MappingName, Col.Width)
        Next

        ' Channels are bound after the style is in place. The style's MappingName must stay equal
        ' to the Channels collection's type name.
        DG.DataSource = transceiver.Channels
        DG.DataMember = String.Empty

    End Sub

    Private Sub SetupDatagridStyle_IDBook(ByRef transceiver As Transceiver.TransceiverInfo)

        Dim DatagridStyle As New DataGridTableStyle
        Dim column As DataGridColumnStyle
        Dim DG As System.Windows.Forms.DataGrid = DatagridIDBook

        column = New DataGridTextBoxColumnReadOnly()
        column.Width = 92
        column.MappingName = "Label"
        column.HeaderText = "Name"
        column.Alignment = HorizontalAlignment.Left
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DataGridTextBoxColumnReadOnly()
        column.Width = 71
        column.MappingName = "SelcallID"
        column.HeaderText = "Selcall ID"
        column.Alignment = HorizontalAlignment.Left
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DatagridSelfIDSelcallColumn(transceiver.SelfIDs)
        column.Width = 85
        column.MappingName = "SelfID"
        column.HeaderText = "Self ID"
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DataGridTextBoxColumnReadOnly()
        column.Width = 85
        column.MappingName = "Fixed"
        column.HeaderText = "Fixed"
        column.Alignment = HorizontalAlignment.Center
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        column = New DataGridTextBoxColumnReadOnly()
        column.Width = 85
        column.MappingName = "PredialledSelcall"
        column.HeaderText = "Predialled"
        column.Alignment = HorizontalAlignment.Center
        column.ReadOnly = True
        'Add the column to the datagrid
        DatagridStyle.GridColumnStyles.Add(column)

        'Add defaults
        DatagridUtil.CopyDefaultTableStyle(DatagridStyle)

        'Add in the mapping name
        DatagridStyle.MappingName = transceiver.IdBookEntries.GetType().Name
        DatagridStyle.ReadOnly = True

        'Add the table to the datagrid
        DG.TableStyles.Add(DatagridStyle)

        'Load from the inifile
        Dim Col As DataGridColumnStyle
        For Each Col In DatagridStyle.GridColumnStyles
            m_ApplicationIni.GetValue(DatagridIDBook.Name, Col.MappingName, Col.Width)
        Next

        ' IdBookEntries are bound after the style is in place, with the same type name matching
        ' rule as the other grids.
        DG.DataSource = transceiver.IdBookEntries
        DG.DataMember = String.Empty

    End Sub

#Region "Events"

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrScanRate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBrScanRate.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            ' Controls are set in code while data loads. Returning here stops those programmatic
            ' changes from writing back into the settings.
            Exit Sub
        End If

        ' All transceiver settings live in the single record at index 0. Every slider and combo
        ' handler writes to that record.
        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        ' Slider positions 0 to 6 map to scan rates of 200 ms up to 5000 ms. A position outside
        ' that range leaves both the stored setting and the label unchanged.
        Select Case TrkBrScanRate.Value
            Case 0
                'Set the value in the lookup
                transceiverSettings.ScanRate = BLL.TransceiverSettings.ScanRateEnum._200
                'Set the screen text
                lblScanRate.Text = "200ms"
            Case 1
                'Set the value in the lookup
                transceiverSettings.ScanRate = BLL.TransceiverSettings.ScanRateEnum._500
                'Set the screen text
                lblScanRate.Text = "500ms"
            Case 2
                'Set the value in the lookup
                transceiverSettings.ScanRate = BLL.TransceiverSettings.ScanRateEnum._700
                'Set the screen text
                lblScanRate.Text = "700ms"
            Case 3
                'Set the value in the lookup
                transceiverSettings.ScanRate = BLL.TransceiverSettings.ScanRateEnum._1000
                'Set the screen text
                lblScanRate.Text = "1000ms"
            Case 4
                'Set the value in the lookup
                transceiverSettings.ScanRate = BLL.TransceiverSettings.ScanRateEnum._1500
                'Set the screen text
                lblScanRate.Text = "1500ms"
            Case 5
                'Set the value in the lookup
                transceiverSettings.ScanRate = BLL.TransceiverSettings.ScanRateEnum._2000
                'Set the screen text
                lblScanRate.Text = "2000ms"
            Case 6
                'Set the value in the lookup
                transceiverSettings.ScanRate = BLL.TransceiverSettings.ScanRateEnum._5000
                'Set the screen text
                lblScanRate.Text = "5000ms"

        End Select


    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrScanDwell_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBrScanDwell.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        'Make sure the data type is as expected
        Select Case TrkBrScanDwell.Value
            ' Positions 0 to 9 are stored as they are. An out-of-range position is not stored, and
            ' the label then shows the previous stored value.
            Case 0 To 9

                'Set the data in the lookup
                transceiverSettings.ScanDwell = TrkBrScanDwell.Value
        End Select

        'Set the screen text
        lblScanDwell.Text = transceiverSettings.ScanDwell + 1 & " sec"

        If transceiverSettings.ScanDwell + 1 > 1 Then
            ' "s" is added for any value above one second, so only stored 0 reads "1 sec".
            lblScanDwell.Text &= "s"
        End If

    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrScanResume_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBrScanResume.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        ' Positions 0 to 8 map to Off and then 1 to 30 minutes. Any other position changes
        ' nothing.
        Select Case TrkBrScanResume.Value
            Case 0
                'Set the value in the lookup
                transceiverSettings.ScanResume = BLL.TransceiverSettings.ScanResumeEnum.Off
                'Set the screen text
                lblScanResume.Text = "Off"
            Case 1
                'Set the value in the lookup
                transceiverSettings.ScanResume = BLL.TransceiverSettings.ScanResumeEnum._1_Min
                'Set the screen text
                lblScanResume.Text = "1 min"
            Case 2
                'Set the value in the lookup
                transceiverSettings.ScanResume = BLL.TransceiverSettings.ScanResumeEnum._2_Min
                'Set the screen text
                lblScanResume.Text = "2 min"
            Case 3
                'Set the value in the lookup
                transceiverSettings.ScanResume = BLL.TransceiverSettings.ScanResumeEnum._3_Min
                'Set the screen text
                lblScanResume.Text = "3 min"
            Case 4
                'Set the value in the lookup
                transceiverSettings.ScanResume = BLL.TransceiverSettings.ScanResumeEnum._5_Min
                'Set the screen text
                lblScanResume.Text = "5 min"
            Case 5
                'Set the value in the lookup
                transceiverSettings.ScanResume = BLL.TransceiverSettings.ScanResumeEnum._10_Min
                'Set the screen text
                lblScanResume.Text = "10 min"
            Case 6
                'Set the value in the lookup
                transceiverSettings.ScanResume = BLL.TransceiverSettings.ScanResumeEnum._15_Min
                'Set the screen text
                lblScanResume.Text = "15 min"
            Case 7
                'Set the value in the lookup
                transceiverSettings.ScanResume = BLL.TransceiverSettings.ScanResumeEnum._20_Min
                'Set the screen text
                lblScanResume.Text = "20 min"
            Case 8
                'Set the value in the lookup
                transceiverSettings.ScanResume = BLL.TransceiverSettings.ScanResumeEnum._30_Min
                'Set the screen text
                lblScanResume.Text = "30 min"
        End Select

    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrSelcallPreamble_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBrSelcallPreamble.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        'Make sure the data type is as expected
        Select Case TrkBrSelcallPreamble.Value
            ' This follows the same rule as scan dwell: 0 to 9 is stored, and the label shows
            ' stored + 1 seconds. For example, stored 2 displays "3 secs".
            Case 0 To 9

                'Set the data in the lookup
                transceiverSettings.SelcallPreamble = TrkBrSelcallPreamble.Value

        End Select

        'Set the screen text
        lblSelcallPreamble.Text = transceiverSettings.SelcallPreamble + 1 & " sec"

        If transceiverSettings.SelcallPreamble + 1 > 1 Then
            ' "s" is added for any value above one second, so only stored 0 reads "1 sec".
            lblSelcallPreamble.Text &= "s"
        End If

    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrClarifierLimit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBrClarifierLimit.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        Select Case TrkBrClarifierLimit.Value
            ' Position 0 fixes the clarifier. Positions 1 to 3 limit it to 50 Hz, 150 Hz or 1 kHz.
            Case 0
                'Set the value in the lookup
                transceiverSettings.ClarifyLimit = BLL.TransceiverSettings.ClarifyLimitEnum.Fixed
                'Set the screen text
                lblClarifierLimit.Text = "Fixed Clarifer"
            Case 1
                'Set the value in the lookup
                transceiverSettings.ClarifyLimit = BLL.TransceiverSettings.ClarifyLimitEnum.LimitTo50hz
                'Set the screen text
                lblClarifierLimit.Text = "Limit To 50 hz"
            Case 2
                'Set the value in the lookup
                transceiverSettings.ClarifyLimit = BLL.TransceiverSettings.ClarifyLimitEnum.LimitTo150hz
                'Set the screen text
                lblClarifierLimit.Text = "Limit To 150 hz"
            Case 3
                'Set the value in the lookup
                transceiverSettings.ClarifyLimit = BLL.TransceiverSettings.ClarifyLimitEnum.LimitTo1kHz
                'Set the screen text
                lblClarifierLimit.Text = "Limit To 1 kHz"
        End Select

    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrAudioBandwidth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBrAudioBandwidth.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        ' Unlike the other sliders, any position outside 0 to 3 is written as 1.5 kHz rather than
        ' being ignored.
        Select Case TrkBrAudioBandwidth.Value
            Case 0
                'Set the value in the lookup
                transceiverSettings.AudioBW = BLL.TransceiverSettings.AudioBWEnum._1K5
                'Set the screen text
                lblAudioBandwidth.Text = "1.5 kHz"
            Case 1
                'Set the value in the lookup
                transceiverSettings.AudioBW = BLL.TransceiverSettings.AudioBWEnum._2K0
                'Set the screen text
                lblAudioBandwidth.Text = "2.0 kHz"
            Case 2
                'Set the value in the lookup
                transceiverSettings.AudioBW = BLL.TransceiverSettings.AudioBWEnum._2K5
                'Set the screen text
                lblAudioBandwidth.Text = "2.5 kHz"
            Case 3
                'Set the value in the lookup
                transceiverSettings.AudioBW = BLL.TransceiverSettings.AudioBWEnum._3K0
                'Set the screen text
                lblAudioBandwidth.Text = "3.0 kHz"
            Case Else
                'Set the value in the lookup
                transceiverSettings.AudioBW = BLL.TransceiverSettings.AudioBWEnum._1K5
                'Set the screen text
                lblAudioBandwidth.Text = "1.5 kHz"
        End Select

    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrLineOutLevel_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBrLineOutLevel.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        ' Positions 0 to 5 step from -6 dBm to +9 dBm in 3 dB increments.
        Select Case TrkBrLineOutLevel.Value
            Case 0
                'Set the value in the lookup
                transceiverSettings.LineOutLevel = BLL.TransceiverSettings.LineOutLevelEnum.Minus_6
                'Set the screen text
                lblLineOutLevel.Text = "-6 dBm"
            Case 1
                'Set the value in the lookup
                transceiverSettings.LineOutLevel = BLL.TransceiverSettings.LineOutLevelEnum.Minus_3
                'Set the screen text
                lblLineOutLevel.Text = "-3 dBm"
            Case 2
                'Set the value in the lookup
                transceiverSettings.LineOutLevel = BLL.TransceiverSettings.LineOutLevelEnum.Zero
                'Set the screen text
                lblLineOutLevel.Text = "0 dBm"
            Case 3
                'Set the value in the lookup
                transceiverSettings.LineOutLevel = BLL.TransceiverSettings.LineOutLevelEnum.Plus_3
                'Set the screen text
                lblLineOutLevel.Text = "+3 dBm"
            Case 4
                'Set the value in the lookup
                transceiverSettings.LineOutLevel = BLL.TransceiverSettings.LineOutLevelEnum.Plus_6
                'Set the screen text
                lblLineOutLevel.Text = "+6 dBm"
            Case 5
                'Set the value in the lookup
                transceiverSettings.LineOutLevel = BLL.TransceiverSettings.LineOutLevelEnum.Plus_9
                'Set the screen text
                lblLineOutLevel.Text = "+9 dBm"
        End Select

    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrLineInLevel_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrkBrLineInLevel.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        ' Positions 0 to 4 step from -24 dBm to 0 dBm in 6 dB increments.
        Select Case TrkBrLineInLevel.Value
            Case 0
                'Set the value in the lookup
                transceiverSettings.LineInLevel = BLL.TransceiverSettings.LineInLevelEnum.Minus_24
                'Set the screen text
                lblLineInLevel.Text = "-24 dBm"
            Case 1
                'Set the value in the lookup
                transceiverSettings.LineInLevel = BLL.TransceiverSettings.LineInLevelEnum.Minus_18
                'Set the screen text
                lblLineInLevel.Text = "-18 dBm"
            Case 2
                'Set the value in the lookup
                transceiverSettings.LineInLevel = BLL.TransceiverSettings.LineInLevelEnum.Minus_12
                'Set the screen text
                lblLineInLevel.Text = "-12 dBm"
            Case 3
                'Set the value in the lookup
                transceiverSettings.LineInLevel = BLL.TransceiverSettings.LineInLevelEnum.Minus_6
                'Set the screen text
                lblLineInLevel.Text = "-6 dBm"
            Case 4
                'Set the value in the lookup
                transceiverSettings.LineInLevel = BLL.TransceiverSettings.LineInLevelEnum.Zero
                'Set the screen text
                lblLineInLevel.Text = "0 dBm"
        End Select

    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrTransmitPower_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBrTransmitPower.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        ' The label below is built from the stored TXPower, not from the slider. An out-of-range
        ' position therefore keeps showing the previous power.
        Select Case TrkBrTransmitPower.Value
            Case 0
                'Set the value in the lookup
                transceiverSettings.TXPower = BLL.TransceiverSettings.TxPowerEnum._10Watt
            Case 1
                'Set the value in the lookup
                transceiverSettings.TXPower = BLL.TransceiverSettings.TxPowerEnum._30Watt
            Case 2
                'Set the value in the lookup
                transceiverSettings.TXPower = BLL.TransceiverSettings.TxPowerEnum._125Watt
        End Select

        'Set the screen text
        lblTransmitPower.Text = transceiverSettings.GetFriendlyTransmitPowerName(transceiverSettings.TXPower)

    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrPttTimeout_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrkBrPttTimeout.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        ' The slider position is stored as the timeout in minutes, with 0 meaning Off. For
        ' example, position 2 stores 2 and displays "2 mins".
        Select Case TrkBrPttTimeout.Value
            Case 0
                'Set the value in the lookup
                transceiverSettings.PTT_Timeout = 0
                'Set the screen text
                lblPttTimeout.Text = "Off"
            Case 1
                'Set the value in the lookup
                transceiverSettings.PTT_Timeout = 1
                'Set the screen text
                lblPttTimeout.Text = "1 min"
            Case 2
                'Set the value in the lookup
                transceiverSettings.PTT_Timeout = 2
                'Set the screen text
                lblPttTimeout.Text = "2 mins"
            Case 3
                'Set the value in the lookup
                transceiverSettings.PTT_Timeout = 3
                'Set the screen text
                lblPttTimeout.Text = "3 mins"
        End Select

    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrBacklightLevel_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrkBrBacklightLevel.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        ' Positions 0 to 2 map to Low, Medium and High. Any other position changes nothing.
        Select Case TrkBrBacklightLevel.Value
            Case 0
                'Set the value in the lookup
                transceiverSettings.BackLightLevel = BLL.TransceiverSettings.BacklightLevelEnum.Low
                'Set the screen text
                lblBacklightLevel.Text = "Low"
            Case 1
                'Set the value in the lookup
                transceiverSettings.BackLightLevel = BLL.TransceiverSettings.BacklightLevelEnum.Medium
                'Set the screen text
                lblBacklightLevel.Text = "Medium"
            Case 2
                'Set the value in the lookup
                transceiverSettings.BackLightLevel = BLL.TransceiverSettings.BacklightLevelEnum.Full
                'Set the screen text
                lblBacklightLevel.Text = "High"
        End Select

    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver tablebar changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TrkBrBacklightTimeout_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrkBrBacklightTimeout.ValueChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        ' Positions 0 to 3 map to Off, Short, Long and Always On.
        Select Case TrkBrBacklightTimeout.Value
            Case 0
                'Set the value in the lookup
                transceiverSettings.BackLightTimeout = BLL.TransceiverSettings.BacklightTimeoutEnum.Off
                'Set the screen text
                lblBacklightTimeout.Text = "Off"

            Case 1
                'Set the value in the lookup
                transceiverSettings.BackLightTimeout = BLL.TransceiverSettings.BacklightTimeoutEnum.Short_Timeout
                'Set the screen text
                lblBacklightTimeout.Text = "Short"

            Case 2
                'Set the value in the lookup
                transceiverSettings.BackLightTimeout = BLL.TransceiverSettings.BacklightTimeoutEnum.Long_Timeout
                'Set the screen text
                lblBacklightTimeout.Text = "Long"

            Case 3
                'Set the value in the lookup
                transceiverSettings.BackLightTimeout = BLL.TransceiverSettings.BacklightTimeoutEnum.AlwaysOn
                'Set the screen text
                lblBacklightTimeout.Text = "Always On"

        End Select

    End Sub

#Region "Comboboxes"

    ''' <summary>
    ''' Update the screen as the transceiver combobox changes value
    ''' Also update the value in the transceivers/transceiver lookup tables
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboAntennaType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAntennaType.SelectedIndexChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        ' This mapping relies on the combo's item order. Inserting or reordering items shifts
        ' every mapping after that point. An index of -1 changes nothing.
        Select Case cboAntennaType.SelectedIndex
            Case 0
                transceiverSettings.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum.BaseStation
            Case 1
                transceiverSettings.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum.Tuner_910_Mobile_Antenna
            Case 2
                transceiverSettings.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum.Tuner_911_Auto_Tuner
            Case 3
                transceiverSettings.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum.LinearAmpFitted
            Case 4
                transceiverSettings.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum._2019_Mobile_Antenna
            Case 5
                transceiverSettings.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum.LoopAntenna
            Case 6
                transceiverSettings.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum.LinearWithATU
            Case 7
                transceiverSettings.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum._2017_Mobile_Antenna
        End Select

    End Sub

    ''' <summary>
    ''' Update the screen as the transceiver combobox changes value
    ''' Also update the value in the transceivers/transceiver lookup tables.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboSecurityLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSecurityLevel.SelectedIndexChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim transceiverSettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

        ' Index 0 is Standard and index 1 is High. Any other index, including -1, leaves the setting
        ' unchanged.
        Select Case cboSecurityLevel.SelectedIndex
            Case 0
                transceiverSettings.SecurityLevel = BLL.TransceiverSettings.SecurityLevelEnum.Standard
            Case 1
                transceiverSettings.SecurityLevel = BLL.TransceiverSettings.SecurityLevelEnum.High
        End Select

    End Sub

#End Region

#End Region

#End Region

#End Region

#Region "Scan Table"


#Region "Scan Table Events"

    ''' <summary>
    ''' As the scantable changes, update the display
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboCurrentScanTable_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCurrentScanTable.SelectedIndexChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            ' During loading the listboxes are not rebuilt. After loading, each selection change
            ' refills both lists for the newly chosen table.
            Exit Sub
        End If

        'As the scantable changes, update the display
        RebindingScanTableListBoxes()

    End Sub

    Private Sub RebindingScanTableListBoxes()

        Dim scanTableNumber As Integer

        ' The combo index is 0-based and scan table numbers are 1-based. For example, index 0 is
        ' table 1 and index 2 is table 3.
        scanTableNumber = cboCurrentScanTable.SelectedIndex + 1

        'Populate the existing listboxes in case i removed or added a channel previously
        'No need to change the selected item
        PopulateScanTableListboxes(scanTableNumber)

    End Sub

    '''<summary>Updates the 2 available/unavailable channel listboxes in the scantable section</summary>
    ''' <param name="ScanTableNumber"></param>
    ''' <param name="ChannelInfo">Optional: Reselect the channel in the listbox</param>
    ''' <remarks></remarks>
    Private Sub PopulateScanTableListboxes(ByVal ScanTableNumber As Integer, Optional ByVal ChannelInfo As Channel.ChannelInfo = Nothing)

        ' The available and unavailable lists share the same 1-based scan table number as their
        ' index.
        Dim scanTableList As ScanTableList = m_ScanTableListChannelsAvailable(ScanTableNumber)
        Dim i As Integer, j As Integer

        'Populate the available channel listbox
        '-------------------------------------
        lstChannelsAvailable.BeginUpdate()

        ' Clear drops any current selection. Reselection relies on the ChannelInfo argument.
        lstChannelsAvailable.Items.Clear()

        ' Items are copied in one at a time rather than bound. Later changes to the scan table
        ' lists show only after this method runs again.
        For i = 0 To scanTableList.Count - 1
            lstChannelsAvailable.Items.Add(scanTableList(i))
        Next

        ''Make sure the property for the listbox that i use to simulate a selected item is correct
        lstChannelsAvailable.DisplayMember = "ChannelNumber"

        ' The channel is reselected by ID, and only the first match is used. It is looked up in
        ' both lists, so it ends up selected in whichever list holds it. If neither list holds it,
        ' nothing is selected.
        If ChannelInfo IsNot Nothing Then
            For i = 0 To scanTableList.Count - 1
                If scanTableList(i).ID.Equals(ChannelInfo.ID) Then
                    ' Setting SelectedIndex raises SelectedIndexChanged, which updates the channel
                    ' display unless m_DataLoading is set.
                    lstChannelsAvailable.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

        lstChannelsAvailable.EndUpdate()

        'Populate the unavailable channel listbox
        '-------------------------------------
        scanTableList = m_ScanTableListChannelsUnavailable(ScanTableNumber)

        lstChannelsUnavailable.BeginUpdate()

        ' Clear drops any current selection. Reselection relies on the ChannelInfo argument.
        lstChannelsUnavailable.Items.Clear()

        For j = 0 To scanTableList.Count - 1
            lstChannelsUnavailable.Items.Add(scanTableList(j))
        Next

        ''Make sure the property for the listbox that i use to simulate a selected item is correct
        lstChannelsUnavailable.DisplayMember = "ChannelNumber"

        ' The same ID search is repeated over the unavailable list, so a channel moved between
        ' lists is still reselected.
        If ChannelInfo IsNot Nothing Then
            For j = 0 To scanTableList.Count - 1
                If scanTableList(j).ID.Equals(ChannelInfo.ID) Then
                    lstChannelsUnavailable.SelectedIndex = j
                    Exit For
                End If
            Next
        End If

        ' After both lists are refilled, the Add and Remove button states are recalculated from
        ' the new selections.
        lstChannelsUnavailable.EndUpdate()

        'The available and unavailable channel listboxes can each have 1 item selected 
        UpdateChannelsAvailable()

    End Sub


    ''' <summary>
    ''' Programmatic selection during loading must not change the buttons or the channel display.
    ''' </summary>
    Private Sub lstChannelsAvailable_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstChannelsAvailable.SelectedIndexChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim channel As Channel.ChannelInfo

        'Remove selected item in the unavailable channels listbox
        UpdateChannelsAvailable()

        ' The call above only enables or disables the Add and Remove buttons. It does not clear
        ' the other listbox's selection. A channel is shown only when exactly one item is
        ' selected. No selection, or several, blanks the display.
        Select Case lstChannelsAvailable.SelectedItems.Count

            Case 1

                channel = lstChannelsAvailable.SelectedItem
                UpdateChannelDisplay(channel)

            Case Else

                ' Passing Nothing clears the channel display when the selection is not exactly one
                ' item.
                UpdateChannelDisplay(Nothing)

        End Select


    End Sub

    ''' <summary>
    ''' If 1 or more channel in the scantable listbox is highlighted then enable the addchannel button
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateChannelsAvailable()

        'Enable if something is selected in the available/removed listboxes
        Select Case lstChannelsAvailable.SelectedItems.Count
            ' The Add button is enabled whenever at least one available channel is selected,
            ' including several.
            Case 0
                btnAddToScanTable.Enabled = False
            Case Else
                btnAddToScanTable.Enabled = True
        End Select

        ' Chaining to UpdateChannelsUnavailable means one call refreshes both the Add and the
        ' Remove buttons.
        UpdateChannelsUnavailable()

    End Sub

    Private Sub lstChannelsAvailable_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstChannelsAvailable.DoubleClick

        ' A double-click with only Ctrl held is ignored, so Ctrl-clicking to build a multiple
        ' selection does not open the channel editor. Ctrl combined with another modifier does not
        ' match this test.
        If Control.ModifierKeys = Keys.Control Then
            Exit Sub
        End If

        Dim channel As Channel.ChannelInfo = lstChannelsAvailable.SelectedItem

        ' With no selection, the editor is not opened and the display is left as it is.
        If channel Is Nothing Then
            Exit Sub
        End If

        ''Use the code in the main form to edit a channel
        EditChannel()

        ' The channel is captured before EditChannel runs, and the display is refreshed for that
        ' same channel afterwards.
        UpdateChannelDisplay(channel)

    End Sub

    Private Sub lstChannelsAvailable_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstChannelsAvailable.KeyPress

        ' Character code 13 is Enter. It opens the editor the same way a double-click does, but
        ' without the Ctrl check.
        If Asc(e.KeyChar) = 13 Then

            Dim channel As Channel.ChannelInfo = lstChannelsAvailable.SelectedItem

            ' An Enter press with no selected channel does nothing.
            If channel Is Nothing Then
                Exit Sub
            End If

            ''Use the code in the main form to edit a channel
            EditChannel()

            UpdateChannelDisplay(channel)

        End If


    End Sub

    Private Sub lstChannelsUnavailable_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstChannelsUnavailable.SelectedIndexChanged

        'Return if the data is loading
        If m_DataLoading = True Then
            Exit Sub
        End If

        Dim channel As Channel.ChannelInfo

        'Remove selected item in the available channels listbox
        UpdateChannelsUnavailable()

        ' As with the available list, the call above only sets the Remove button state. The
        ' display shows a channel only for a single selection.
        Select Case lstChannelsUnavailable.SelectedItems.Count

            Case 1

                channel = lstChannelsUnavailable.SelectedItem
                UpdateChannelDisplay(channel)

            Case Else

                ' Passing Nothing clears the channel display when the selection is not exactly one
                ' item.
                UpdateChannelDisplay(Nothing)

        End Select

    End Sub

    ''' <summary>
    ''' If 1 or more channel in the scantable listbox is highlighted then enable the remove channel button
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateChannelsUnavailable()

        'Enable if something is highlighted in the unavailable listboxes
        Select Case lstChannelsUnavailable.SelectedItems.Count
            ' The Remove button is enabled whenever at least one channel in the unavailable list
            ' is selected.
            Case 0
                btnRemoveFromScanTable.Enabled = False
            Case Else
                btnRemoveFromScanTable.Enabled = True
        End Select

    End Sub

#End Region

#End Region


End Class
End Namespace
