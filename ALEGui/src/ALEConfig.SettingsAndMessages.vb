' Links the System Settings, Sounding Settings, Preset Messages and Networks controls of the ALE
' configuration form to their library objects. PopulateSystemSettingsGUI and
' PopulateSoundingSettingsGUI copy a settings object into the controls, giving each enum member a
' fixed combo index. The change and Validating handlers map the controls back into
' m_SystemSettings and m_SoundingSettings using the same index order, so both directions must be
' edited together. Most of those handlers do nothing until m_finishLoading is set, which keeps the
' populate step from writing back into the settings. Settings are saved when focus leaves their
' tab page; preset messages and networks are edited in modal dialogs, after which the list is
' reloaded through the connection string and the grid is refilled.
#Region " Imports "

Imports ALE.Library

#End Region

Partial Public Class ALEConfig
    Inherits System.Windows.Forms.Form

#Region " System Settings GUI Event Handlers "

    ''' <summary>
    '''   Displays System Settings info on GUI
    ''' </summary>
    Private Sub PopulateSystemSettingsGUI(ByVal info As SystemSettings)

        ' Each enum member selects one combo index, and cboScanRate_SelectedIndexChanged maps the
        ' indexes back in the same order, so reordering the combo items means changing both. A
        ' value that matches no Case leaves the current selection as it was.
        Select Case info.ScanRate
            Case SystemSettings.AleScanRateEnum._2_ScansPerSecond
                cboScanRate.SelectedIndex = 0

            Case SystemSettings.AleScanRateEnum._5_ScansPerSecond
                cboScanRate.SelectedIndex = 1

        End Select

        ' "Other ALE Networks"
        cboScanTable.Items.Clear()
        ' Clearing the items first resets the selection, so if no preset map matches the stored
        ' scan table, the combo is left with nothing selected.
        cboScanTable.SuspendLayout()
        Dim i As Integer

        ' Items are added in list order, so combo index i is list index i, and the entry whose ID
        ' equals the stored scan table is selected by that same index.
        For i = 0 To m_PresetMapList.Count - 1
            cboScanTable.Items.Add(m_PresetMapList(i))
            Dim m As PresetMapList.PresetMapInfo = m_PresetMapList(i)
            If m.ID.Equals(m_SystemSettings.ScanTable) Then cboScanTable.SelectedIndex = i
        Next
        ' Setting DisplayMember after the items are added still applies to all of them, so each
        ' entry is shown by its Alias property and not by its ToString.
        cboScanTable.DisplayMember = "Alias"
        cboScanTable.ResumeLayout()

        ' "Timeouts and Retries"
        Select Case info.ActivityTimeout
            ' Zero is the stored "no timeout" value. The box is disabled but preset to 180, so if
            ' the user later chooses a specific timeout,
            ' radActivityTimeout_SpecifyTimeout_CheckedChanged stores 180 instead of 0.
            Case 0
                numActivityTimeout.Enabled = False
                radActivityTimeout_NoTimeout.Checked = True
                numActivityTimeout.Value = 180

            ' A stored timeout outside 0 to 600 matches neither Case, so the radios and the box
            ' keep whatever state they had before.
            Case 1 To 600
                numActivityTimeout.Enabled = True
                radActivityTimeout_SpecifyTimeout.Checked = True
                numActivityTimeout.Value = info.ActivityTimeout

        End Select

        ' The range check keeps out-of-range stored values from being written into the box; such a
        ' value leaves the box's previous Value on screen.
        Select Case info.RetriesPerScanField
            Case 0 To 99
                numRetriesPerScanField.Value = info.RetriesPerScanField
        End Select

        Select Case info.CallRetryLimit
            Case 0 To 99
                numCallRetryLimit.Value = info.CallRetryLimit
        End Select

        ' "Scan and Auto Transmit"
        Select Case info.AutomaticTransmit
            Case SystemSettings.AutomaticTransmitEnum.Disable
                cboAutoTransmit.SelectedIndex = 0

            Case SystemSettings.AutomaticTransmitEnum.Enable
                cboAutoTransmit.SelectedIndex = 1

        End Select

        ' "Two Way Fast Exchange"
        Select Case info.ListenTime
            Case 0 To 99
                numListenTime.Value = info.ListenTime
        End Select

        ' "Call Filters"
        chkAcceptAnycall.Checked = AleUtility.StateEnumToBoolean(info.AcceptAnycall)
        chkAcceptAllcall.Checked = AleUtility.StateEnumToBoolean(info.AcceptAllcall)
        chkAcceptWildcardCall.Checked = AleUtility.StateEnumToBoolean(info.AcceptWildcardCall)

        ' "Scanning"
        Select Case info.ScanningCallLength
            ' Zero stands for automatic call length. As with the activity timeout, the disabled
            ' box is preset to 20, which becomes the stored length if Manual is chosen later.
            Case 0
                radScanningCallLength_Auto.Checked = True
                numScanningCallLength.Enabled = False
                numScanningCallLength.Value = 20

            Case 1 To 99
                numScanningCallLength.Enabled = True
                radScanningCallLength_Manual.Checked = True
                numScanningCallLength.Value = info.ScanningCallLength

        End Select

        ' "LQA"
        chkLQAExchangeEnabled.Checked = AleUtility.StateEnumToBoolean(info.LQAExchange)

        ' The combo item order must follow this mapping, which
        ' cboLQAExchangeMode_SelectedIndexChanged reverses.
        Select Case info.LQAExchangeMode
            Case SystemSettings.LQAExchangeModeEnum.ImmediateMeasurement
                cboLQAExchangeMode.SelectedIndex = 0

            Case SystemSettings.LQAExchangeModeEnum.LQAMemory
                cboLQAExchangeMode.SelectedIndex = 1

        End Select

        ' Seven decay rates map to indexes 0 to 6 in ascending order of hours, with Disable first;
        ' cboLQADecayRate_SelectedIndexChanged uses the same table.
        Select Case info.LQADecayRate
            Case SystemSettings.LQADecayRateEnum.Disable
                cboLQADecayRate.SelectedIndex = 0

            Case SystemSettings.LQADecayRateEnum._1_hr
                cboLQADecayRate.SelectedIndex = 1

            Case SystemSettings.LQADecayRateEnum._2_hr
                cboLQADecayRate.SelectedIndex = 2

            Case SystemSettings.LQADecayRateEnum._4_hr
                cboLQADecayRate.SelectedIndex = 3

            Case SystemSettings.LQADecayRateEnum._8_hr
                cboLQADecayRate.SelectedIndex = 4

            Case SystemSettings.LQADecayRateEnum._24_hr
                cboLQADecayRate.SelectedIndex = 5

            Case SystemSettings.LQADecayRateEnum._48_hr
                cboLQADecayRate.SelectedIndex = 6

        End Select

        ' Indexes 0 to 3 run from Disable through StdAvg and OldDominant to OldVeryDominant, the
        ' order that cboLQAAveraging_SelectedIndexChanged reverses.
        Select Case info.LQAAveraging
            Case SystemSettings.LQAAveragingEnum.Disable
                cboLQAAveraging.SelectedIndex = 0

            Case SystemSettings.LQAAveragingEnum.StdAvg
                cboLQAAveraging.SelectedIndex = 1

            Case SystemSettings.LQAAveragingEnum.OldDominant
                cboLQAAveraging.SelectedIndex = 2

            Case SystemSettings.LQAAveragingEnum.OldVeryDominant
                cboLQAAveraging.SelectedIndex = 3

        End Select

        Select Case info.BERThreshold
            Case 0 To 99
                numBERThreshold.Value = info.BERThreshold
        End Select

        ' The SINAD threshold accepts only 0 to 30, unlike the 0 to 99 range used for the other
        ' number boxes.
        Select Case info.SinadThreshold
            Case 0 To 30
                numSinadThreshold.Value = info.SinadThreshold
        End Select

        ' None, BER, SINAD and Both take indexes 0 to 3; cboSinadVsBER_SelectedIndexChanged maps
        ' them back.
        Select Case info.SINADVsBER
            Case SystemSettings.SINADVsBEREnum.None
                cboSinadVsBER.SelectedIndex = 0

            Case SystemSettings.SINADVsBEREnum.BER
                cboSinadVsBER.SelectedIndex = 1

            Case SystemSettings.SINADVsBEREnum.SINAD
                cboSinadVsBER.SelectedIndex = 2

            Case SystemSettings.SINADVsBEREnum.Both
                cboSinadVsBER.SelectedIndex = 3

        End Select

        ' "Global Auto Response"
        Select Case info.GlobalAutoResponse
            ' Disable, Enable and IndividualPreset take indexes 0 to 2, matching
            ' cboGlobalAutoResponse_SelectedIndexChanged.
            Case SystemSettings.GlobalAutomaticResponseEnum.Disable
                cboGlobalAutoResponse.SelectedIndex = 0

            Case SystemSettings.GlobalAutomaticResponseEnum.Enable
                cboGlobalAutoResponse.SelectedIndex = 1

            Case SystemSettings.GlobalAutomaticResponseEnum.IndividualPreset
                cboGlobalAutoResponse.SelectedIndex = 2

        End Select

    End Sub

    Private Sub cboScanRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboScanRate.SelectedIndexChanged
        ' Setting SelectedIndex inside PopulateSystemSettingsGUI raises this event; the guard
        ' keeps those programmatic selections from being written back as user edits.
        If Not m_finishLoading Then Return

        Select Case cboScanRate.SelectedIndex
            Case 0
                m_SystemSettings.ScanRate = SystemSettings.AleScanRateEnum._2_ScansPerSecond

            Case 1
                m_SystemSettings.ScanRate = SystemSettings.AleScanRateEnum._5_ScansPerSecond

        End Select

    End Sub

    ''' <summary>
    ''' Only the Specify radio is handled. Checking No Timeout unchecks it, which also raises this
    ''' event, so both directions arrive here; the Else branch stores 0, the same "no timeout" value
    ''' that the populate step reads.
    ''' </summary>
    Private Sub radActivityTimeout_SpecifyTimeout_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles radActivityTimeout_SpecifyTimeout.CheckedChanged
        If Not m_finishLoading Then Return

        If radActivityTimeout_SpecifyTimeout.Checked Then
            m_SystemSettings.ActivityTimeout = numActivityTimeout.Value
            numActivityTimeout.Enabled = True
        Else
            m_SystemSettings.ActivityTimeout = 0
            numActivityTimeout.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The box's Value is stored when it validates, normally as focus leaves it. Nothing sets
    ''' e.Cancel, so validation never holds the focus in the box.
    ''' </summary>
    Private Sub numActivityTimeout_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles numActivityTimeout.Validating
        If Not m_finishLoading Then Return

        m_SystemSettings.ActivityTimeout = numActivityTimeout.Value
    End Sub

    Private Sub SystemSettingsNumber_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles numActivityTimeout.Enter, numRetriesPerScanField.Enter, numCallRetryLimit.Enter, numListenTime.Enter, _
    numScanningCallLength.Enter, numBERThreshold.Enter, numSinadThreshold.Enter
        ' The text of the box's inner edit box is blanked and restored: once Mono's box has written
        ' its own text unchanged (as at its EndInit, or on losing the focus), it takes the next
        ' change of its text as its own, so a number then typed would not become its Value.
        Dim box As NumericUpDown = CType(sender, NumericUpDown)
        Dim i_val As Integer
        ' The inner edit box is reached through the Controls collection because NumericUpDown
        ' offers no public property for it, and every TextBox child that is found gets the reset.
        For i_val = 0 To box.Controls.Count - 1
            If TypeOf box.Controls(i_val) Is TextBox Then
                box.Controls(i_val).Text = String.Empty
                box.Controls(i_val).Text = CType(box.Value, String)
            End If
        Next
    End Sub

    Private Sub SettingsNumber_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles numActivityTimeout.ValueChanged, numRetriesPerScanField.ValueChanged, numCallRetryLimit.ValueChanged, _
    numListenTime.ValueChanged, numScanningCallLength.ValueChanged, numBERThreshold.ValueChanged, _
    numSinadThreshold.ValueChanged, numTxSoundLength.ValueChanged
        ' During population, setting a box's Value raises ValueChanged; the guard stops that from
        ' moving the focus while the form loads.
        If Not m_finishLoading Then Return

        ' A click on the arrows of Mono's box does not give it the focus, as it does on Windows, so
        ' the box would never be validated. The focus is brought to it, so its Validating saves it.
        ' A box that holds the focus or is the active control (typed, arrow keys, or being validated
        ' as the focus leaves it) is left as it is.
        Dim box As NumericUpDown = CType(sender, NumericUpDown)
        If Not box.ContainsFocus AndAlso Me.ActiveControl IsNot box Then box.Focus()
    End Sub

    Private Sub numRetriesPerScanField_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles numRetriesPerScanField.Validating
        If Not m_finishLoading Then Return

        ' Like the other Validating handlers, this copies the box's Value into the settings only
        ' once loading has finished.
        m_SystemSettings.RetriesPerScanField = numRetriesPerScanField.Value
    End Sub

    Private Sub numCallRetryLimit_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles numCallRetryLimit.Validating
        If Not m_finishLoading Then Return

        m_SystemSettings.CallRetryLimit = numCallRetryLimit.Value
    End Sub

    Private Sub cboAutoTransmit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboAutoTransmit.SelectedIndexChanged
        If Not m_finishLoading Then Return

        Select Case cboAutoTransmit.SelectedIndex
            Case 0
                m_SystemSettings.AutomaticTransmit = SystemSettings.AutomaticTransmitEnum.Disable

            Case 1
                m_SystemSettings.AutomaticTransmit = SystemSettings.AutomaticTransmitEnum.Enable

        End Select

    End Sub

    Private Sub numListenTime_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles numListenTime.Validating
        If Not m_finishLoading Then Return

        m_SystemSettings.ListenTime = numListenTime.Value
    End Sub

    Private Sub chkAcceptAnycall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkAcceptAnycall.CheckedChanged
        If Not m_finishLoading Then Return

        ' Each call-filter checkbox writes its state straight into the matching m_SystemSettings
        ' property as it changes.
        m_SystemSettings.AcceptAnycall = AleUtility.BooleanToStateEnum(chkAcceptAnycall.Checked)
    End Sub

    Private Sub chkAcceptAllcall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkAcceptAllcall.CheckedChanged
        If Not m_finishLoading Then Return

        m_SystemSettings.AcceptAllcall = AleUtility.BooleanToStateEnum(chkAcceptAllcall.Checked)
    End Sub

    Private Sub chkAcceptWildcardCall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkAcceptWildcardCall.CheckedChanged
        If Not m_finishLoading Then Return

        m_SystemSettings.AcceptWildcardCall = AleUtility.BooleanToStateEnum(chkAcceptWildcardCall.Checked)
    End Sub

    Private Sub radScanningCallLength_Manual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles radScanningCallLength_Manual.CheckedChanged
        If Not m_finishLoading Then Return

        ' Only the Manual radio is handled. Choosing Auto unchecks it, so the Else branch stores
        ' 0, the automatic value that PopulateSystemSettingsGUI treats as Auto.
        If radScanningCallLength_Manual.Checked Then
            m_SystemSettings.ScanningCallLength = numScanningCallLength.Value
            numScanningCallLength.Enabled = True
        Else
            m_SystemSettings.ScanningCallLength = 0
            numScanningCallLength.Enabled = False
        End If

    End Sub

    Private Sub numScanningCallLength_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles numScanningCallLength.Validating
        If Not m_finishLoading Then Return

        m_SystemSettings.ScanningCallLength = numScanningCallLength.Value
    End Sub

    Private Sub chkLQAExchangeEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkLQAExchangeEnabled.CheckedChanged
        ' Converts the check mark into the library state value stored as LQAExchange.
        m_SystemSettings.LQAExchange = AleUtility.BooleanToStateEnum(chkLQAExchangeEnabled.Checked)
    End Sub

    Private Sub cboLQAExchangeMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboLQAExchangeMode.SelectedIndexChanged
        If Not m_finishLoading Then Return

        Select Case cboLQAExchangeMode.SelectedIndex
            Case 0
                m_SystemSettings.LQAExchangeMode = SystemSettings.LQAExchangeModeEnum.ImmediateMeasurement

            Case 1
                m_SystemSettings.LQAExchangeMode = SystemSettings.LQAExchangeModeEnum.LQAMemory

        End Select

    End Sub

    Private Sub cboLQADecayRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboLQADecayRate.SelectedIndexChanged
        If Not m_finishLoading Then Return

        ' The Case order here must stay the reverse of the decay-rate mapping in
        ' PopulateSystemSettingsGUI, or a saved rate would come back as a different one.
        Select Case cboLQADecayRate.SelectedIndex
            Case 0
                m_SystemSettings.LQADecayRate = SystemSettings.LQADecayRateEnum.Disable

            Case 1
                m_SystemSettings.LQADecayRate = SystemSettings.LQADecayRateEnum._1_hr

            Case 2
                m_SystemSettings.LQADecayRate = SystemSettings.LQADecayRateEnum._2_hr

            Case 3
                m_SystemSettings.LQADecayRate = SystemSettings.LQADecayRateEnum._4_hr

            Case 4
                m_SystemSettings.LQADecayRate = SystemSettings.LQADecayRateEnum._8_hr

            Case 5
                m_SystemSettings.LQADecayRate = SystemSettings.LQADecayRateEnum._24_hr

            Case 6
                m_SystemSettings.LQADecayRate = SystemSettings.LQADecayRateEnum._48_hr

        End Select

    End Sub

    Private Sub cboLQAAveraging_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboLQAAveraging.SelectedIndexChanged
        If Not m_finishLoading Then Return

        Select Case cboLQAAveraging.SelectedIndex
            Case 0
                m_SystemSettings.LQAAveraging = SystemSettings.LQAAveragingEnum.Disable

            Case 1
                m_SystemSettings.LQAAveraging = SystemSettings.LQAAveragingEnum.StdAvg

            Case 2
                m_SystemSettings.LQAAveraging = SystemSettings.LQAAveragingEnum.OldDominant

            Case 3
                m_SystemSettings.LQAAveraging = SystemSettings.LQAAveragingEnum.OldVeryDominant

        End Select

    End Sub

    Private Sub cboSinadVsBER_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboSinadVsBER.SelectedIndexChanged
        If Not m_finishLoading Then Return

        Select Case cboSinadVsBER.SelectedIndex
            Case 0
                m_SystemSettings.SINADVsBER = SystemSettings.SINADVsBEREnum.None

            Case 1
                m_SystemSettings.SINADVsBER = SystemSettings.SINADVsBEREnum.BER

            Case 2
                m_SystemSettings.SINADVsBER = SystemSettings.SINADVsBEREnum.SINAD

            Case 3
                m_SystemSettings.SINADVsBER = SystemSettings.SINADVsBEREnum.Both

        End Select

    End Sub

    Private Sub numBERThreshold_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles numBERThreshold.Validating
        If Not m_finishLoading Then Return

        m_SystemSettings.BERThreshold = numBERThreshold.Value
    End Sub

    Private Sub numSinadThreshold_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles numSinadThreshold.Validating
        If Not m_finishLoading Then Return

        m_SystemSettings.SinadThreshold = numSinadThreshold.Value
    End Sub

    Private Sub cboGlobalAutoResponse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboGlobalAutoResponse.SelectedIndexChanged
        If Not m_finishLoading Then Return

        Select Case cboGlobalAutoResponse.SelectedIndex
            Case 0
                m_SystemSettings.GlobalAutoResponse = SystemSettings.GlobalAutomaticResponseEnum.Disable

            Case 1
                m_SystemSettings.GlobalAutoResponse = SystemSettings.GlobalAutomaticResponseEnum.Enable

            Case 2
                m_SystemSettings.GlobalAutoResponse = SystemSettings.GlobalAutomaticResponseEnum.IndividualPreset

        End Select

    End Sub

    Private Sub cboScanTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboScanTable.SelectedIndexChanged
        If Not m_finishLoading Then Return

        ' The selected item is a PresetMapInfo because the combo was filled only with entries from
        ' m_PresetMapList; its ID is stored, not its alias or index.
        Dim m As PresetMapList.PresetMapInfo = cboScanTable.SelectedItem
        m_SystemSettings.ScanTable = m.ID
    End Sub

    Private Sub TabSystemSettings_Leave(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles TabSystemSettings.Leave
        ' Persists everything the handlers above have collected into m_SystemSettings whenever the
        ' focus leaves the System Settings tab page.
        m_SystemSettings.Save()
    End Sub

#End Region

#Region " Sounding Settings GUI Event Handlers "

    ''' <summary>
    ''' Hours, minutes and seconds are used directly as combo indexes. For 1 h 2 min 5 s, the combos
    ''' get indexes 1, 2 and 5, so item i of each combo must stand for the number i.
    ''' </summary>
    Private Sub PopulateSoundingInterval(ByVal SoundingInterval As ALE.Library.Util.Time)
        cboSoundingInterval_hours.SelectedIndex = SoundingInterval.Hours
        cboSoundingInterval_minutes.SelectedIndex = SoundingInterval.Minutes
        cboSoundingInterval_seconds.SelectedIndex = SoundingInterval.Seconds
    End Sub

    Private Sub PopulateNextSound(ByVal NextSound As ALE.Library.Util.Time)
        cboNextSound_hours.SelectedIndex = NextSound.Hours
        cboNextSound_minutes.SelectedIndex = NextSound.Minutes
        cboNextSound_seconds.SelectedIndex = NextSound.Seconds
    End Sub

    ''' <summary>
    '''   "Sounding Settings"
    ''' </summary>
    Private Sub PopulateSoundingSettingsGUI(ByVal info As SoundingSettings)
        ' "Sounding Control"
        Select Case info.SoundingControl
            Case SoundingSettings.SoundingControlEnum.Disable
                cboSoundingControl.SelectedIndex = 0

            Case SoundingSettings.SoundingControlEnum.Enable
                cboSoundingControl.SelectedIndex = 1

            Case SoundingSettings.SoundingControlEnum.IndividualPreset
                cboSoundingControl.SelectedIndex = 2

        End Select


        ' "Tx Sound Length"
        numTxSoundLength.Minimum = 5
        numTxSoundLength.Maximum = 99

        Select Case info.TxSoundLength
            ' The text is assigned rather than Value; the integer is converted to its string form,
            ' for example 5 becomes "5".
            Case 100
                radTxSoundLengthAuto.Checked = True
                numTxSoundLength.Enabled = False
                numTxSoundLength.Text = 5

            Case 5 To 99
                radTxSoundLengthSelectLength.Checked = True
                numTxSoundLength.Enabled = True
                numTxSoundLength.Text = info.TxSoundLength
        End Select

        ' "Sounding Address"
        cboSoundingAddress.SuspendLayout()
        ' The address list is fetched anew on every populate, for this transceiver and connection
        ' string.
        cboSoundingAddress.Items.Clear()
        Dim l As AddressList = AddressList.GetAddressList(m_TransceiverID, m_ConnectionString)
        Dim a As AddressList.AddressInfo
        For Each a In l
            ' Only addresses of type Self are offered as sounding addresses. The one whose ID
            ' equals the stored SoundingAddressID is selected; if none matches, nothing is
            ' selected.
            If a.AddressType = AddressTypeEnum.Self Then
                cboSoundingAddress.Items.Add(a)
                If info.SoundingAddressID.Equals(a.ID) Then cboSoundingAddress.SelectedItem = a
            End If
        Next
        cboSoundingAddress.DisplayMember = "AddressAlias"
        cboSoundingAddress.ResumeLayout()

        ' The interval and the next-sound time are stored as whole seconds and wrapped in Time
        ' only to split them across the three combos each.
        PopulateSoundingInterval(New ALE.Library.Util.Time(info.SoundingInterval))
        PopulateNextSound(New ALE.Library.Util.Time(info.NextSound))
    End Sub

    Private Sub cboSoundingControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboSoundingControl.SelectedIndexChanged
        If Not m_finishLoading Then Return

        Select Case cboSoundingControl.SelectedIndex
            Case 0
                m_SoundingSettings.SoundingControl = SoundingSettings.SoundingControlEnum.Disable

            Case 1
                m_SoundingSettings.SoundingControl = SoundingSettings.SoundingControlEnum.Enable

            Case 2
                m_SoundingSettings.SoundingControl = SoundingSettings.SoundingControlEnum.IndividualPreset

        End Select
    End Sub

    Private Sub radTxSoundLengthAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles radTxSoundLengthAuto.CheckedChanged
        If Not m_finishLoading Then Return

        ' Auto stores the sentinel 100, the same value PopulateSoundingSettingsGUI reads as Auto.
        ' Choosing a length stores the box's current text converted to a number.
        If radTxSoundLengthAuto.Checked Then
            numTxSoundLength.Enabled = False
            m_SoundingSettings.TxSoundLength = 100
        Else
            numTxSoundLength.Enabled = True
            m_SoundingSettings.TxSoundLength = numTxSoundLength.Text
        End If

    End Sub

    Private Sub numTxSoundLength_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles numTxSoundLength.Validating
        If Not m_finishLoading Then Return

        ' The value is clamped to 5 to 99 only when a length is selected; in Auto mode the stored
        ' 100 is left alone. For example, 120 would be stored as 99 and 3 as 5.
        If radTxSoundLengthSelectLength.Checked Then
            If numTxSoundLength.Value > 99 Then
                m_SoundingSettings.TxSoundLength = 99
            ElseIf numTxSoundLength.Value < 5 Then
                m_SoundingSettings.TxSoundLength = 5
            Else
                m_SoundingSettings.TxSoundLength = numTxSoundLength.Value
            End If

        End If

    End Sub

    Private Sub cboSoundingAddress_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboSoundingAddress.SelectedIndexChanged
        If Not m_finishLoading Then Return

        Dim a As AddressList.AddressInfo = cboSoundingAddress.SelectedItem
        m_SoundingSettings.SoundingAddressID = a.ID
    End Sub

    ''' <summary>
    ''' The interval is clamped to 1 second through one full day, both ends included. A zero entry
    ''' such as 0 h 0 min 0 s becomes 1 second, and anything beyond a day becomes exactly a day.
    ''' </summary>
    Private Function CropSoundingInterval(ByVal SoundingInterval As ALE.Library.Util.Time) As ALE.Library.Util.Time
        Dim SecondsPastMidnight As Integer = SoundingInterval.ToSecondsPastMidnight

        If SecondsPastMidnight > ALE.Library.Util.Time.SecondsInADay Then
            SecondsPastMidnight = ALE.Library.Util.Time.SecondsInADay
        ElseIf SecondsPastMidnight < 1 Then
            SecondsPastMidnight = 1
        End If

        Return New ALE.Library.Util.Time(SecondsPastMidnight)
    End Function

    ''' <summary>
    ''' The next sound is a time of day, so it is clamped to 0 through one second short of a day;
    ''' unlike the interval, 0 is allowed here.
    ''' </summary>
    Private Function CropNextSound(ByVal NextSound As ALE.Library.Util.Time) As ALE.Library.Util.Time
        Dim SecondsPastMidnight As Integer = NextSound.ToSecondsPastMidnight

        If SecondsPastMidnight > (ALE.Library.Util.Time.SecondsInADay - 1) Then
            SecondsPastMidnight = ALE.Library.Util.Time.SecondsInADay - 1
        ElseIf SecondsPastMidnight < 0 Then
            SecondsPastMidnight = 0
        End If

        Return New ALE.Library.Util.Time(SecondsPastMidnight)
    End Function

    Private Sub ValidateSoundingInterval()
        ' The interval is built from the three combos' Text, not their indexes, so a typed value
        ' counts even when it matches no list item.
        Dim SoundingInterval As ALE.Library.Util.Time = CropSoundingInterval(New ALE.Library.Util.Time(cboSoundingInterval_hours.Text, cboSoundingInterval_minutes.Text, cboSoundingInterval_seconds.Text))

        ' The clamped time is written back to the combos before it is stored, so what is shown
        ' always matches the saved number of seconds.
        PopulateSoundingInterval(SoundingInterval)
        m_SoundingSettings.SoundingInterval = SoundingInterval.ToSecondsPastMidnight
    End Sub

    Private Sub ValidateNextSound()
        Dim NextSound As ALE.Library.Util.Time = CropNextSound(New ALE.Library.Util.Time(cboNextSound_hours.Text, cboNextSound_minutes.Text, cboNextSound_seconds.Text))

        PopulateNextSound(NextSound)
        m_SoundingSettings.NextSound = NextSound.ToSecondsPastMidnight
    End Sub

    ''' <summary>
    ''' All three interval combos call the same routine, so editing any one part re-clamps and saves
    ''' the whole interval.
    ''' </summary>
    Private Sub cboSoundingInterval_hours_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles cboSoundingInterval_hours.Validating
        If Not m_finishLoading Then Return

        ValidateSoundingInterval()
    End Sub

    Private Sub cboSoundingInterval_minutes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles cboSoundingInterval_minutes.Validating
        If Not m_finishLoading Then Return

        ValidateSoundingInterval()
    End Sub

    Private Sub cboSoundingInterval_seconds_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles cboSoundingInterval_seconds.Validating
        If Not m_finishLoading Then Return

        ValidateSoundingInterval()
    End Sub

    ''' <summary>
    ''' The three next-sound combos likewise share ValidateNextSound.
    ''' </summary>
    Private Sub cboNextSound_hours_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles cboNextSound_hours.Validating
        If Not m_finishLoading Then Return

        ValidateNextSound()
    End Sub

    Private Sub cboNextSound_minutes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles cboNextSound_minutes.Validating
        If Not m_finishLoading Then Return

        ValidateNextSound()
    End Sub

    Private Sub cboNextSound_seconds_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles cboNextSound_seconds.Validating
        If Not m_finishLoading Then Return

        ValidateNextSound()
    End Sub

    Private Sub TabSoundingSettings_Leave(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles TabSoundingSettings.Leave
        ' Saves m_SoundingSettings whenever the focus leaves the Sounding Settings tab page.
        m_SoundingSettings.Save()
    End Sub

#End Region

#Region " Preset Messages GUI Event Handlers "

    Private Sub btnAddPresetMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnAddPresetMessage.Click
        ' The limit is checked before anything is created, so a full list shows the message and
        ' adds nothing.
        If m_PresetMessages.Count >= MAXMESSAGES Then
            MsgBox(String.Format("Cannot exceed {0} entries", MAXMESSAGES), MsgBoxStyle.Exclamation, "Add New Preset Message")
            Return
        End If

        ' The new message is added to the collection before the dialog opens, so the dialog edits
        ' an entry that already belongs to m_PresetMessages.
        Dim message As PresetMessage = m_PresetMessages.Add

        Dim form As New FormPresetMessage(m_PresetMessages)
        form.PresetMessage = message
        ' The handler is attached only while the dialog is open, so ConfigChanged hears changes
        ' made in it, and it is detached before the form is disposed.
        AddHandler form.ALEPresetMessageChanged, AddressOf ConfigChanged
        form.ShowDialog(Me)
        ' A Result left unset compares equal to Nothing, that is zero; in that case, or on Cancel,
        ' the placeholder message is taken out again.
        If form.Result = Nothing Or form.Result = MsgBoxResult.Cancel Then m_PresetMessages.Remove(message)
        ' The list is always reloaded and the grid refilled, with the new message's ID picking the
        ' row to select.
        m_PresetMessages = PresetMessages.GetPresetMessages(m_TransceiverID, m_ConnectionString)
        PopulatePresetMessagesListGUI(m_PresetMessages, form.PresetMessage.ID)
        RemoveHandler form.ALEPresetMessageChanged, AddressOf ConfigChanged
        form.Dispose()
    End Sub

    Private Sub dgPresetMessages_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles dgPresetMessages.DoubleClick
        ' Open for edit only on double-click without Control key press
        If Not Windows.Forms.Control.ModifierKeys.Equals(Keys.Control) Then
            EditMessage()
        End If
    End Sub

    Private Sub dgPresetMessages_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles dgPresetMessages.KeyPress
        ' Asc of the Enter key's character is 13, the same value as Keys.Enter. Tying this to the
        ' Edit button's Enabled state makes the keyboard follow the same rule as the button.
        If Asc(e.KeyChar) = Keys.Enter AndAlso btnEditPresetMessage.Enabled Then
            ' Open message for editing
            EditMessage()
        End If
    End Sub

    Private Sub btnEditPresetMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnEditPresetMessage.Click
        EditMessage()
    End Sub

    Private Sub EditMessage()
        ' CurrentRowIndex is negative when the grid has no current row, so there is nothing to
        ' edit.
        If dgPresetMessages.CurrentRowIndex < 0 Then Return

        ' The grid row index is used directly as the collection index, which depends on the grid
        ' listing m_PresetMessages in collection order.
        Dim message As PresetMessage = m_PresetMessages(dgPresetMessages.CurrentRowIndex)

        Try
            Dim form As New FormPresetMessage(m_PresetMessages)
            form.PresetMessage = message
            AddHandler form.ALEPresetMessageChanged, AddressOf ConfigChanged
            form.ShowDialog(Me)
            ' After the dialog the list is reloaded and the grid refilled, keeping the edited
            ' message selected by its ID; any exception from this point back to the form's
            ' creation is shown in a message box.
            m_PresetMessages = PresetMessages.GetPresetMessages(m_TransceiverID, m_ConnectionString)
            PopulatePresetMessagesListGUI(m_PresetMessages, form.PresetMessage.ID)
            RemoveHandler form.ALEPresetMessageChanged, AddressOf ConfigChanged
            form.Dispose()
        Catch ex As Exception
            MsgBox("Error loading preset message" & vbCrLf & ex.ToString)
        End Try
    End Sub

    Private Sub btnDeletePresetMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnDeletePresetMessage.Click
        Dim selectedMessages As New ArrayList

        ' The selected messages are gathered before any removal, so removing one does not shift
        ' the indexes that IsSelected is still being asked about.
        For i As Integer = 0 To m_PresetMessages.Count - 1
            If dgPresetMessages.IsSelected(i) Then selectedMessages.Add(m_PresetMessages(i))
        Next

        If selectedMessages.Count = 0 Then Return

        For Each message As PresetMessage In selectedMessages
            m_PresetMessages.Remove(message)
            ' ConfigChanged is raised once for each removed message, with the collection's
            ' transceiver ID.
            ConfigChanged(m_PresetMessages.TransceiverID)
        Next

        ' One Save after all removals writes the shortened collection.
        m_PresetMessages.Save()
    End Sub

#End Region

#Region " Networks GUI Event Handlers "

    Private Sub btnAddNetwork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNetwork.Click
        ' As with preset messages, a full list shows the message and nothing is created.
        If m_NetworkList.Count >= MAXNETWORKS Then
            MsgBox(String.Format("Cannot exceed {0} entries", MAXNETWORKS), MsgBoxStyle.Exclamation, "Add New Network")
            Return
        End If

        ' The new network is created through the transceiver ID and connection string before the
        ' dialog opens, and the dialog receives it together with the address and network lists.
        Dim addedNetwork As Network = Network.NewNetwork(m_TransceiverID, m_ConnectionString)

        Dim form As New FormNetwork(m_AddressList, m_NetworkList, addedNetwork, m_TransceiverID, m_ConnectionString)
        AddHandler form.ALENetworkChanged, AddressOf ConfigChanged
        form.ShowDialog(Me)
        ' The network list is reloaded after the dialog and the grid refilled, using the added
        ' network and the dialog's NetworkCollection; ConfigChanged hears the dialog's changes
        ' only while it is open.
        m_NetworkList = NetworkList.GetNetworkList(m_TransceiverID, m_ConnectionString)
        PopulateNetworkListGUI(m_NetworkList, addedNetwork, form.NetworkCollection)
        RemoveHandler form.ALENetworkChanged, AddressOf ConfigChanged
        form.Dispose()
    End Sub

    Private Sub btnEditNetwork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditNetwork.Click
        EditNetwork()
    End Sub


#End Region

End Class
