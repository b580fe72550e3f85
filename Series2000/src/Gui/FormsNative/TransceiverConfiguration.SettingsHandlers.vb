' Keeps an in-memory transceiver in step with the configuration form. The checkbox and
' radio-button handlers write straight into element 0 of the transceiver's TransceiverSettings or
' MenuLockSettings collection, and the lock checkboxes pass their state through BoolToLockEnum
' first. None of those handlers touches storage. OnOkPressed, reached from the OK button, calls
' Update on the settings, menu-lock, scan-table and transceiver data in turn, then records the
' column widths of four grids in the application ini file and closes the form. The Closed handler
' then unhooks list-change handlers and sets the transceiver's child collections to Nothing. A
' KeyDown handler on the tab control sends Escape to the Cancel button and other keys to per-tab
' button shortcuts.
#Region " Imports "


Imports BLL
Imports Series2000.Constants
Imports SharedConstants
Imports Series2000.DB
Imports Series2000.Gui.FormsNative

Imports ALE.Library.Helper.Ini
Imports CustomDataGrid.CustomDataGrid

#End Region

Namespace Gui.FormsNative
    Partial Public Class TransceiverConfiguration
        Inherits System.Windows.Forms.Form

#Region " Event Handlers "

#Region " Audio Tab RadioButtons "

        ''' <summary>
        ''' Each Audio-tab handler in this region writes a fixed enum or Boolean value and never
        ''' reads Checked. CheckedChanged is raised when a button loses its check as well as when it
        ''' gains it. Moving the selection within a group therefore runs two handlers that write
        ''' different values, and the setting keeps whatever the last-raised handler wrote. The new
        ''' value stays in memory until OnOkPressed calls Update on the settings row's Parent.
        ''' </summary>
        Private Sub radNoiseReductionStrong_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radNoiseReductionStrong.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).NoiseReductionLevel = TransceiverSettings.NoiseReductionLevelEnum.Strong
        End Sub

        ''' <summary>
        ''' radSSLLow, radSSLMedium and radSSLHigh all write the single SSLMute property, so one
        ''' level is held at a time. Picking Medium after Low replaces Low with SSLMuteEnum.Medium
        ''' rather than adding to it.
        ''' </summary>
        Private Sub radSSLLow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSSLLow.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).SSLMute = TransceiverSettings.SSLMuteEnum.Low
        End Sub

        Private Sub radSSLMedium_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSSLMedium.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).SSLMute = TransceiverSettings.SSLMuteEnum.Medium
        End Sub

        Private Sub radSSLHigh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSSLHigh.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).SSLMute = TransceiverSettings.SSLMuteEnum.High
        End Sub

        ''' <summary>
        ''' The three syllabic-mute buttons store their level in AudioMute using AudioMuteEnum. No
        ''' property here carries the syllabic name, so search for AudioMute when tracing this
        ''' setting through the data layer.
        ''' </summary>
        Private Sub radSyllabicMuteLow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSyllabicMuteLow.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).AudioMute = TransceiverSettings.AudioMuteEnum.Low
        End Sub

        Private Sub radSyllabicMuteMedium_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSyllabicMuteMedium.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).AudioMute = TransceiverSettings.AudioMuteEnum.Medium
        End Sub

        Private Sub radSyllabicMuteHigh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSyllabicMuteHigh.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).AudioMute = TransceiverSettings.AudioMuteEnum.High
        End Sub

        ''' <summary>
        ''' Four buttons share MuteState: None gives MuteOff, SSLMute gives SSLMuteOn, SyllabicMute
        ''' gives AudioMuteOn and SelcallMute gives SelcallMuteOn. This choice is stored separately
        ''' from the SSLMute and AudioMute levels set above, and none of these handlers changes
        ''' those levels.
        ''' </summary>
        Private Sub radMuteStateNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radMuteStateNone.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).MuteState = TransceiverSettings.MuteStateEnum.MuteOff
        End Sub

        Private Sub radMuteStateSSLMute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radMuteStateSSLMute.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).MuteState = TransceiverSettings.MuteStateEnum.SSLMuteOn
        End Sub

        ''' <summary>
        ''' The syllabic choice maps to AudioMuteOn, keeping the AudioMute naming used for the
        ''' syllabic level handlers.
        ''' </summary>
        Private Sub radMuteStateSyllabicMute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radMuteStateSyllabicMute.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).MuteState = TransceiverSettings.MuteStateEnum.AudioMuteOn
        End Sub

        Private Sub radMuteStateSelcallMute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radMuteStateSelcallMute.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).MuteState = TransceiverSettings.MuteStateEnum.SelcallMuteOn
        End Sub

        ''' <summary>
        ''' The two line-audio buttons share one Boolean: Unmuted stores False and FollowsMute
        ''' stores True. No third state can be stored from this pair.
        ''' </summary>
        Private Sub radLineAudioUnmuted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radLineAudioUnmuted.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsLineAudioFollowsMute = False
        End Sub

        Private Sub radLineAudioFollowsMute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radLineAudioFollowsMute.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsLineAudioFollowsMute = True
        End Sub

#End Region

#Region " RF Tab Checkboxes and RadioButtons "

        ''' <summary>
        ''' Checkbox handlers such as this one copy Checked itself rather than a constant, so the
        ''' stored flag follows the box in both directions. Unlike the radio handlers, an uncheck
        ''' writes False here.
        ''' </summary>
        Private Sub chkPreamp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPreamp.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsPreampEnabled = chkPreamp.Checked
        End Sub

        ''' <summary>
        ''' This is the only handler in this file that tests m_DataLoading. While loading is under
        ''' way it returns before doing anything, so setting the box during load neither changes the
        ''' Enabled state of the filter-type buttons nor writes IsOptionalIfFilterFitted back into
        ''' the settings row. The filter-type buttons keep whatever Enabled state they already had.
        ''' </summary>
        Private Sub chkOptionalIFFilterFitted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOptionalIFFilterFitted.CheckedChanged
            If Me.m_DataLoading Then
                Return
            End If
            'Here is where the Data Change goes
            If chkOptionalIFFilterFitted.Checked Then
                Me.radFilterTypeNarrow.Enabled = True
                Me.radFilterTypeWide.Enabled = True
            Else
                Me.radFilterTypeNarrow.Enabled = False
                Me.radFilterTypeWide.Enabled = False
            End If

            ' The flag is written after the Enabled updates and from the box's current Checked
            ' value, so the stored value matches what the form shows.
            Me.m_Transceiver.TransceiverSettings(0).IsOptionalIfFilterFitted = chkOptionalIFFilterFitted.Checked
        End Sub

        ''' <summary>
        ''' Narrow and Wide share IsOptionalIfFilterWide: Narrow stores False and Wide stores True.
        ''' Like the Audio-tab pairs, both run on a selection change, and the last handler raised
        ''' decides the value.
        ''' </summary>
        Private Sub radFilterTypeNarrow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFilterTypeNarrow.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsOptionalIfFilterWide = False
        End Sub

        Private Sub radFilterTypeWide_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFilterTypeWide.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsOptionalIfFilterWide = True
        End Sub

#End Region

#Region " Options Tab Checkboxes "

        ''' <summary>
        ''' The control is named for a beep, but the flag written is IsPTTOverNoiseEnabled. Use the
        ''' property name when following this setting into the data layer.
        ''' </summary>
        Private Sub chkPttOverBeep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPttOverBeep.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsPTTOverNoiseEnabled = chkPttOverBeep.Checked
        End Sub

        ''' <summary>
        ''' The stored flag is IsAntenna2Enabled, taken directly from the box's Checked state.
        ''' </summary>
        Private Sub chkAntenna2Fitted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAntenna2Fitted.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsAntenna2Enabled = chkAntenna2Fitted.Checked
        End Sub

        ''' <summary>
        ''' chkEmergencyTransceiver writes IsEmergencySelcallsEnabled. The control name and the
        ''' property name do not match.
        ''' </summary>
        Private Sub chkEmergencyTransceiver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmergencyTransceiver.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsEmergencySelcallsEnabled = chkEmergencyTransceiver.Checked
        End Sub

        ''' <summary>
        ''' This sets the feature flag on the settings row. Locking its menu entry is a separate
        ''' value, ProtectedMenu_SelcallSettings_OEMPrivacyKeyState in MenuLockSettings, written by
        ''' chkSelcallLockOEMPrivacyKey.
        ''' </summary>
        Private Sub chkOEMPrivacyKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOEMPrivacyKey.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsOEMPrivacyKeyEnabled = chkOEMPrivacyKey.Checked
        End Sub

#End Region

#Region " Options Tab Group Call RadioButtons "

        ''' <summary>
        ''' Although the region is named for radio buttons, these three handlers copy Checked as
        ''' checkboxes do. The sub-group, group and all-call locks are therefore independent flags,
        ''' and any combination of the three may be stored.
        ''' </summary>
        Private Sub chkGroupCallsSubGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGroupCallsSubGroup.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsSelcallSubGroupLockEnabled = chkGroupCallsSubGroup.Checked
        End Sub

        Private Sub chkGroupCallsGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGroupCallsGroup.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsSelcallGroupLockEnabled = chkGroupCallsGroup.Checked
        End Sub

        Private Sub chkGroupCallsAllCalls_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGroupCallsAllCalls.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsSelcallAllLockEnabled = chkGroupCallsAllCalls.Checked
        End Sub

#End Region

#Region " Options Tab SELCALL TX Radiobuttons "

        ''' <summary>
        ''' The three SelAudioInTx handlers each assign a fixed value and never read Checked: Off,
        ''' Low or High. An uncheck writes the same value as a check, so when the selection moves
        ''' the stored value is the one from the handler raised last.
        ''' </summary>
        Private Sub chkSelcallTxAudioOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelcallTxAudioOff.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).SelAudioInTx = TransceiverSettings.SelAudioInTxEnum.Off
        End Sub

        Private Sub chkSelcallTxAudioLow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelcallTxAudioLow.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).SelAudioInTx = TransceiverSettings.SelAudioInTxEnum.Low
        End Sub

        Private Sub chkSelcallTxAudioHigh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelcallTxAudioHigh.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).SelAudioInTx = TransceiverSettings.SelAudioInTxEnum.High
        End Sub

#End Region

#Region " Options Tab External Alarm "

        ''' <summary>
        ''' The fitted flag and the alarm type are stored independently. Nothing in these handlers
        ''' disables the type buttons when the box is cleared, so ExternalAlarmType can still be
        ''' changed while IsExternalAlarmEnabled is False.
        ''' </summary>
        Private Sub chkExternalAlarmFitted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExternalAlarmFitted.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).IsExternalAlarmEnabled = chkExternalAlarmFitted.Checked
        End Sub

        ''' <summary>
        ''' Intermittent and Latched share ExternalAlarmType, and each writes its own enum value on
        ''' both check and uncheck.
        ''' </summary>
        Private Sub radExternalAlarmTypeIntermittent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radExternalAlarmTypeIntermittent.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).ExternalAlarmType = TransceiverSettings.ExternalAlarmTypeEnum.Intermittent
        End Sub

        Private Sub radExternalAlarmTypeLatched_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radExternalAlarmTypeLatched.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).ExternalAlarmType = TransceiverSettings.ExternalAlarmTypeEnum.Latched
        End Sub

#End Region

#Region " Options Tab radiobuttons "

        ''' <summary>
        ''' NoiseBlanker is a Boolean: the Off button stores False and the On button stores True,
        ''' following the same two-handler pattern as the other radio pairs.
        ''' </summary>
        Private Sub radNoiseBlankerOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radNoiseBlankerOff.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).NoiseBlanker = False
        End Sub

        Private Sub radNoiseBlankerOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radNoiseBlankerOn.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).NoiseBlanker = True
        End Sub

#End Region

#Region " Menu Lock Checkboxes "

#Region " MenuLock General tab "

        ''' <summary>
        ''' Every menu-lock handler converts the box's Checked state with BoolToLockEnum and stores
        ''' the result in element 0 of MenuLockSettings. That collection is separate from
        ''' TransceiverSettings and is saved by its own Parent.Update call in OnOkPressed, second in
        ''' the save order. The General-tab properties all carry the ProtectedMenu_General_ prefix.
        ''' </summary>
        Private Sub chkGeneralLockMicUpDownKeys_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneralLockMicUpDownKeys.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_General_MicKeysLockState = Me.BoolToLockEnum(Me.chkGeneralLockMicUpDownKeys.Checked)
        End Sub

        Private Sub chkGeneralLockTxOverBeep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneralLockTxOverBeep.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_General_TxOverBeepLockState = Me.BoolToLockEnum(Me.chkGeneralLockTxOverBeep.Checked)
        End Sub

        Private Sub chkGeneralLockTransmitTimeout_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneralLockTransmitTimeout.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_General_TransmitTimeoutLockState = Me.BoolToLockEnum(Me.chkGeneralLockTransmitTimeout.Checked)
        End Sub


        ''' <summary>
        ''' Channel-label editing has two locks: this General-tab entry here, and
        ''' ProgramMenuChannelLabelLockState on the Program tab. They are separate properties, and
        ''' neither handler changes the other.
        ''' </summary>
        Private Sub chkGeneralLockChannelLabels_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneralLockChannelLabels.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_General_ChannelLabelsLockState = Me.BoolToLockEnum(Me.chkGeneralLockChannelLabels.Checked)
        End Sub

        Private Sub chkGeneralLockBiteTest_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneralLockBiteTest.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_General_BiteTestLockState = Me.BoolToLockEnum(Me.chkGeneralLockBiteTest.Checked)
        End Sub

        Private Sub chkGeneralLockOptionInstallation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneralLockOptionInstallation.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_General_OptionInstallationLockState = Me.BoolToLockEnum(Me.chkGeneralLockOptionInstallation.Checked)
        End Sub

        Private Sub chkGeneralLockHoppingPin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneralLockHoppingPin.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_General_HoppingPinLockState = Me.BoolToLockEnum(Me.chkGeneralLockHoppingPin.Checked)
        End Sub

        Private Sub chkGeneralLockUploadPack_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneralLockUploadPack.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_General_UploadPackLockState = Me.BoolToLockEnum(Me.chkGeneralLockUploadPack.Checked)
        End Sub

#End Region

#Region " MenuLock ScanTables tab "

        ''' <summary>
        ''' Scan tables 1 to 8 each have their own checkbox and property, from
        ''' ProtectedMenu_ScanTables_Table1LockState to Table8LockState. The add-entry and
        ''' change-label locks follow them in the same group.
        ''' </summary>
        Private Sub chkScanTableLockScanTable1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanTableLockScanTable1.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanTables_Table1LockState = Me.BoolToLockEnum(Me.chkScanTableLockScanTable1.Checked)
        End Sub

        Private Sub chkScanTableLockScanTable2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanTableLockScanTable2.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanTables_Table2LockState = Me.BoolToLockEnum(Me.chkScanTableLockScanTable2.Checked)
        End Sub

        Private Sub chkScanTableLockScanTable3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanTableLockScanTable3.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanTables_Table3LockState = Me.BoolToLockEnum(Me.chkScanTableLockScanTable3.Checked)
        End Sub

        Private Sub chkScanTableLockScanTable4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanTableLockScanTable4.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanTables_Table4LockState = Me.BoolToLockEnum(Me.chkScanTableLockScanTable4.Checked)
        End Sub

        Private Sub chkScanTableLockScanTable5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanTableLockScanTable5.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanTables_Table5LockState = Me.BoolToLockEnum(Me.chkScanTableLockScanTable5.Checked)
        End Sub

        Private Sub chkScanTableLockScanTable6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanTableLockScanTable6.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanTables_Table6LockState = Me.BoolToLockEnum(Me.chkScanTableLockScanTable6.Checked)
        End Sub

        Private Sub chkScanTableLockScanTable7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanTableLockScanTable7.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanTables_Table7LockState = Me.BoolToLockEnum(Me.chkScanTableLockScanTable7.Checked)
        End Sub

        Private Sub chkScanTableLockScanTable8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanTableLockScanTable8.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanTables_Table8LockState = Me.BoolToLockEnum(Me.chkScanTableLockScanTable8.Checked)
        End Sub

        Private Sub chkScanTableLockAddEntry_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanTableLockAddEntry.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanTables_AddEntryLockState = Me.BoolToLockEnum(Me.chkScanTableLockAddEntry.Checked)
        End Sub

        ''' <summary>
        ''' The property written is ProtectedMenu_ScanTables_ChangedLabelLockState, spelled Changed,
        ''' although the control is named ChangeLabel.
        ''' </summary>
        Private Sub chkScanTableLockChangeLabel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanTableLockChangeLabel.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanTables_ChangedLabelLockState = Me.BoolToLockEnum(Me.chkScanTableLockChangeLabel.Checked)
        End Sub

#End Region

#Region " MenuLock Scan tab "

        ''' <summary>
        ''' Scan-settings locks use the ProtectedMenu_ScanSettings_ prefix. The resume-time checkbox
        ''' writes ScanResumeLockState, without the word Time.
        ''' </summary>
        Private Sub chkScanLockScanRate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanLockScanRate.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanSettings_ScanRateLockState = Me.BoolToLockEnum(Me.chkScanLockScanRate.Checked)
        End Sub

        Private Sub chkScanLockScanDwell_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanLockScanDwell.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanSettings_ScanDwellLockState = Me.BoolToLockEnum(Me.chkScanLockScanDwell.Checked)
        End Sub

        Private Sub chkScanLockScanResumeTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanLockScanResumeTime.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanSettings_ScanResumeLockState = Me.BoolToLockEnum(Me.chkScanLockScanResumeTime.Checked)
        End Sub

        Private Sub chkScanLockScanSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanLockScanSelect.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_ScanSettings_ScanSelectLockState = Me.BoolToLockEnum(Me.chkScanLockScanSelect.Checked)
        End Sub

#End Region

#Region " MenuLock Mute tab "

        ''' <summary>
        ''' Mute-tab properties are abbreviated: the syllabic-mute-sensitivity box writes
        ''' ProtectedMenu_MuteSettings_SMSLockState, and the signal-strength-mute-level box writes
        ''' SSMLLockState.
        ''' </summary>
        Private Sub chkMuteLockSyllabicMuteSensitivity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMuteLockSyllabicMuteSensitivity.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_MuteSettings_SMSLockState = Me.BoolToLockEnum(Me.chkMuteLockSyllabicMuteSensitivity.Checked)
        End Sub

        Private Sub chkMuteLockSignalStrengthMuteLevel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMuteLockSignalStrengthMuteLevel.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_MuteSettings_SSMLLockState = Me.BoolToLockEnum(Me.chkMuteLockSignalStrengthMuteLevel.Checked)
        End Sub

#End Region

#Region " MenuLock SELCALL tab "

        ''' <summary>
        ''' SELCALL-tab locks use the ProtectedMenu_SelcallSettings_ prefix. Each box maps to one
        ''' property, starting with MMSILockState here.
        ''' </summary>
        Private Sub chkSelcallLockSelcallMMSI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelcallLockSelcallMMSI.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_SelcallSettings_MMSILockState = Me.BoolToLockEnum(Me.chkSelcallLockSelcallMMSI.Checked)
        End Sub

        Private Sub chkSelcallLockAlarm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelcallLockAlarm.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_SelcallSettings_AlarmLockState = Me.BoolToLockEnum(Me.chkSelcallLockAlarm.Checked)
        End Sub

        Private Sub chkSelcallLockSelAudioInTx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelcallLockSelAudioInTx.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_SelcallSettings_SelAudioInTxLockState = Me.BoolToLockEnum(Me.chkSelcallLockSelAudioInTx.Checked)
        End Sub

        Private Sub chkSelcallLockPreamble_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelcallLockPreamble.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_SelcallSettings_PreambleLockState = Me.BoolToLockEnum(Me.chkSelcallLockPreamble.Checked)
        End Sub

        Private Sub chkSelcallLockTxcvr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelcallLockTxcvr.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_SelcallSettings_TxcvrLockState = Me.BoolToLockEnum(Me.chkSelcallLockTxcvr.Checked)
        End Sub

        ''' <summary>
        ''' This property ends in KeyState rather than LockState, but it is filled from
        ''' BoolToLockEnum like every other lock in this group.
        ''' </summary>
        Private Sub chkSelcallLockOEMPrivacyKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelcallLockOEMPrivacyKey.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_SelcallSettings_OEMPrivacyKeyState = Me.BoolToLockEnum(Me.chkSelcallLockOEMPrivacyKey.Checked)
        End Sub

#End Region

#Region " MenuLock Audio tab "
        ''' <summary>
        ''' Audio-tab locks use the ProtectedMenu_AudioSettings_ prefix. Each of the seven boxes
        ''' maps to exactly one property.
        ''' </summary>
        Private Sub chkAudioLockScramblerCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAudioLockScramblerCode.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_AudioSettings_ScramblerCodeLockState = Me.BoolToLockEnum(Me.chkAudioLockScramblerCode.Checked)
        End Sub

        Private Sub chkAudioLockAudioBandwidth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAudioLockAudioBandwidth.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_AudioSettings_AudioBandwidthLockState = Me.BoolToLockEnum(Me.chkAudioLockAudioBandwidth.Checked)
        End Sub

        Private Sub chkAudioLockBeepLevel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAudioLockBeepLevel.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_AudioSettings_BeepLevelLockState = Me.BoolToLockEnum(Me.chkAudioLockBeepLevel.Checked)
        End Sub

        Private Sub chkAudioLockRxConfig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAudioLockRxConfig.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_AudioSettings_RxConfigLockState = Me.BoolToLockEnum(Me.chkAudioLockRxConfig.Checked)
        End Sub

        Private Sub chkAudioLockTxConfig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAudioLockTxConfig.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_AudioSettings_TxConfigLockState = Me.BoolToLockEnum(Me.chkAudioLockTxConfig.Checked)
        End Sub

        ''' <summary>
        ''' Locking the line-audio menu is separate from the line-audio behaviour chosen on the
        ''' Audio tab, which is stored in IsLineAudioFollowsMute on TransceiverSettings.
        ''' </summary>
        Private Sub chkAudioLockLineAudio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAudioLockLineAudio.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_AudioSettings_LineAudioLockState = Me.BoolToLockEnum(Me.chkAudioLockLineAudio.Checked)
        End Sub

        Private Sub chkAudioLockNoiseReduction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAudioLockNoiseReduction.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_AudioSettings_NoiseReductionLockState = Me.BoolToLockEnum(Me.chkAudioLockNoiseReduction.Checked)
        End Sub

#End Region

#Region " MenuLock RF tab "

        ''' <summary>
        ''' RF-tab locks use the ProtectedMenu_RFSettings_ prefix, one per box.
        ''' </summary>
        Private Sub chkRfLockRxPreamp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRfLockRxPreamp.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_RFSettings_RxPreampLockState = Me.BoolToLockEnum(Me.chkRfLockRxPreamp.Checked)
        End Sub

        Private Sub chkRfLockClarifyRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRfLockClarifyRange.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_RFSettings_ClarifyRangeLockState = Me.BoolToLockEnum(Me.chkRfLockClarifyRange.Checked)
        End Sub

        Private Sub chkRfLockNoiseBlanker_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRfLockNoiseBlanker.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_RFSettings_NoiseBlankerLockState = Me.BoolToLockEnum(Me.chkRfLockNoiseBlanker.Checked)
        End Sub

        Private Sub chkRfLockPowerLevel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRfLockPowerLevel.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_RFSettings_PowerLevelLockState = Me.BoolToLockEnum(Me.chkRfLockPowerLevel.Checked)
        End Sub

#End Region

#Region " MenuLock IO tab "

        ''' <summary>
        ''' IO-tab locks use the ProtectedMenu_IOSettings_ prefix. The RS232 box writes
        ''' RS232OutLockState, with the capitalisation differing from the control name.
        ''' </summary>
        Private Sub chkIOLockRs232Out_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIOLockRs232Out.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_IOSettings_RS232OutLockState = Me.BoolToLockEnum(Me.chkIOLockRs232Out.Checked)
        End Sub

        Private Sub chkIOLockExtAlarmType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIOLockExtAlarmType.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_IOSettings_ExtAlarmTypeLockState = Me.BoolToLockEnum(Me.chkIOLockExtAlarmType.Checked)
        End Sub

        Private Sub chkIOLockAntennaType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIOLockAntennaType.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_IOSettings_AntennaTypeLockState = Me.BoolToLockEnum(Me.chkIOLockAntennaType.Checked)
        End Sub

        Private Sub chkIOLockGps_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIOLockGps.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_IOSettings_GpsLockState = Me.BoolToLockEnum(Me.chkIOLockGps.Checked)
        End Sub

        Private Sub chkIOLockLineOutLevel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIOLockLineOutLevel.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_IOSettings_LineOutLevelLockState = Me.BoolToLockEnum(Me.chkIOLockLineOutLevel.Checked)
        End Sub

        Private Sub chkIOLockLineInLevel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIOLockLineInLevel.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProtectedMenu_IOSettings_LineInLevelLockState = Me.BoolToLockEnum(Me.chkIOLockLineInLevel.Checked)
        End Sub

#End Region

#Region " MenuLock Program tab "

        ''' <summary>
        ''' Program-tab locks are named ProgramMenu...LockState, with no ProtectedMenu_ prefix or
        ''' underscores. They are still stored in MenuLockSettings element 0 and saved with the
        ''' other menu locks.
        ''' </summary>
        Private Sub chkProgramLockRxFreq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProgramLockRxFreq.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProgramMenuRxFreqLockState = Me.BoolToLockEnum(Me.chkProgramLockRxFreq.Checked)
        End Sub

        Private Sub chkProgramLockTxFreq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProgramLockTxFreq.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProgramMenuTxFreqLockState = Me.BoolToLockEnum(Me.chkProgramLockTxFreq.Checked)
        End Sub

        Private Sub chkProgramLockChannelLabel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProgramLockChannelLabel.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProgramMenuChannelLabelLockState = Me.BoolToLockEnum(Me.chkProgramLockChannelLabel.Checked)
        End Sub

        Private Sub chkProgramLockOperatingMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProgramLockOperatingMode.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProgramMenuOperatingModeLockState = Me.BoolToLockEnum(Me.chkProgramLockOperatingMode.Checked)
        End Sub

        Private Sub chkProgramLockPowerSetting_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProgramLockPowerSetting.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProgramMenuPowerSettingLockState = Me.BoolToLockEnum(Me.chkProgramLockPowerSetting.Checked)
        End Sub

        Private Sub chkProgramLockAntennaSocket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProgramLockAntennaSocket.CheckedChanged
            'Here is where Data Change goes
            Me.m_Transceiver.MenuLockSettings(0).ProgramMenuAntennaSocketLockState = Me.BoolToLockEnum(Me.chkProgramLockAntennaSocket.Checked)
        End Sub

        Private Sub chkProgramLockSelcallFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProgramLockSelcallFormat.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).ProgramMenuSelcallFormatLockState = Me.BoolToLockEnum(Me.chkProgramLockSelcallFormat.Checked)
        End Sub

#End Region

#Region " MenuLock Standard tab "

        ''' <summary>
        ''' Standard-tab locks follow the same pattern with a StandardMenu prefix, and also live in
        ''' MenuLockSettings element 0.
        ''' </summary>
        Private Sub chkStandardLockDisplayOptions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStandardLockDisplayOptions.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).StandardMenuDisplayOptionsLockState = Me.BoolToLockEnum(Me.chkStandardLockDisplayOptions.Checked)
        End Sub

        Private Sub chkStandardLockCallHistory_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStandardLockCallHistory.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).StandardMenuCallHistoryLockState = Me.BoolToLockEnum(Me.chkStandardLockCallHistory.Checked)
        End Sub

        Private Sub chkStandardLockAddressBooks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStandardLockAddressBooks.CheckedChanged
            'Here is where the data changes go
            Me.m_Transceiver.MenuLockSettings(0).StandardMenuAddressBooksLockState = Me.BoolToLockEnum(Me.chkStandardLockAddressBooks.Checked)
        End Sub

#End Region

#End Region

#Region " KeyLock Checkboxes "

        ''' <summary>
        ''' Key locks are converted with BoolToLockEnum but stored in TransceiverSettings element 0,
        ''' not MenuLockSettings. They are therefore saved by the first Update call in OnOkPressed,
        ''' together with the Audio, RF and Options values.
        ''' </summary>
        Private Sub chkKeyLockChannel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeyLockChannel.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).ChannelKeyLockState = Me.BoolToLockEnum(Me.chkKeyLockChannel.Checked)
        End Sub

        Private Sub chkKeyLockMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeyLockMode.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).ModeKeyLockState = Me.BoolToLockEnum(Me.chkKeyLockMode.Checked)
        End Sub

        Private Sub chkKeyLockMute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeyLockMute.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).MuteKeyLockState = Me.BoolToLockEnum(Me.chkKeyLockMute.Checked)
        End Sub

        Private Sub chkKeyLockScan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeyLockScan.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).ScanKeyLockState = Me.BoolToLockEnum(Me.chkKeyLockScan.Checked)
        End Sub

        Private Sub chkKeyLockAlarm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeyLockAlarm.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).AlarmKeyLockState = Me.BoolToLockEnum(Me.chkKeyLockAlarm.Checked)
        End Sub

        ''' <summary>
        ''' The property is RxScrollLockState, without the word Key used by the other key locks.
        ''' </summary>
        Private Sub chkKeyLockRxScroll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeyLockRxScroll.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).RxScrollLockState = Me.BoolToLockEnum(Me.chkKeyLockRxScroll.Checked)
        End Sub

#End Region

#Region " ModeLock Checkboxes "

        ''' <summary>
        ''' Mode locks, one per operating mode, are stored in TransceiverSettings element 0 through
        ''' BoolToLockEnum. Each box is independent, so any set of modes can be locked at once.
        ''' </summary>
        Private Sub chkModeLockUSB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModeLockUSB.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).USBLockState = Me.BoolToLockEnum(Me.chkModeLockUSB.Checked)
        End Sub

        Private Sub chkModeLockLSB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModeLockLSB.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).LSBLockState = Me.BoolToLockEnum(Me.chkModeLockLSB.Checked)
        End Sub

        Private Sub chkModeLockAM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModeLockAM.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).AMLockState = Me.BoolToLockEnum(Me.chkModeLockAM.Checked)
        End Sub

        Private Sub chkModeLockCW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModeLockCW.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).CWLockState = Me.BoolToLockEnum(Me.chkModeLockCW.Checked)
        End Sub

        Private Sub chkModeLockFSK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModeLockFSK.CheckedChanged
            'Here is where the Data Change goes
            Me.m_Transceiver.TransceiverSettings(0).FSKLockState = Me.BoolToLockEnum(Me.chkModeLockFSK.Checked)
        End Sub

#End Region

        ''' <summary>
        ''' The OK button hands off to OnOkPressed. That is the one place in this file that writes
        ''' data to storage or to the ini file.
        ''' </summary>
        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Me.OnOkPressed()
        End Sub

        ''' <summary>
        ''' Saves in a fixed order and closes the form only if every save succeeds. On any exception
        ''' it shows the message and returns, so the ini widths are not written and the form stays
        ''' open with its edits still in memory.
        ''' </summary>
        Private Sub OnOkPressed()
            'save the data
            Try
                ' Update is called on the Parent of the settings row first, then on the menu-lock
                ' row's Parent and on ScanTables. If a later call throws, the earlier Updates have
                ' already run and are not undone here.
                Me.m_Transceiver.TransceiverSettings(0).Parent.Update()
                Me.m_Transceiver.MenuLockSettings(0).Parent.Update()
                Me.m_Transceiver.ScanTables.Update()
                ' The timestamp is set before the transceiver's own Parent.Update, so the record
                ' saved by that call carries the new modification time.
                Me.m_Transceiver.DateModified = Date.Now
                Me.m_Transceiver.Parent.Update()
            Catch ex As Exception
                'report the error and keep the form open so the changes are not lost
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Leaving here skips the column-width writes, the ini Save and Close. Grid widths
                ' are therefore recorded only together with a successful data save.
                Exit Sub
            End Try

            ' Runs only after every save above succeeded, so the in-memory transceiver carries
            ' the new timestamp.
            Me.m_Transceiver.DateModified = Date.Now

            ' The four variables are declared up front and used as the loop variables of the For
            ' Each loops below, one per grid.
            Dim DatagridSelfIDcolumn As DataGridColumnStyle
            Dim DatagridChannelcolumn As DataGridColumnStyle
            Dim DatagridZonescolumn As DataGridColumnStyle
            Dim DatagridIDBookcolumn As DataGridColumnStyle

            ' DirectCast to DataGrid gives access to TableStyles, and it throws
            ' InvalidCastException if the control is not a DataGrid. Only TableStyles(0) is
            ' walked, and that index needs at least one table style to exist. Each column is
            ' stored under the grid's Name as section and the column's MappingName as key, with
            ' its Width as value. For example, a grid whose Name is DatagridSelfID with a column
            ' mapped to Label that is 120 pixels wide stores 120 under section DatagridSelfID, key
            ' Label.
            For Each DatagridSelfIDcolumn In DirectCast(Me.DatagridSelfID, System.Windows.Forms.DataGrid).TableStyles(0).GridColumnStyles
                m_ApplicationIni.SetValue(Me.DatagridSelfID.Name, DatagridSelfIDcolumn.MappingName, DatagridSelfIDcolumn.Width)
            Next

            ' The channel grid's widths go under its own Name. If the control's Name changes,
            ' widths saved under the old section are no longer matched by this key.
            For Each DatagridChannelcolumn In DirectCast(Me.DatagridChannel, System.Windows.Forms.DataGrid).TableStyles(0).GridColumnStyles
                m_ApplicationIni.SetValue(Me.DatagridChannel.Name, DatagridChannelcolumn.MappingName, DatagridChannelcolumn.Width)
            Next

            ' The exclusion-zone grid uses the same section and key scheme. Columns without their
            ' own MappingName would share one key in this section.
            For Each DatagridZonescolumn In DirectCast(Me.DataGridExclusionZone, System.Windows.Forms.DataGrid).TableStyles(0).GridColumnStyles
                m_ApplicationIni.SetValue(Me.DataGridExclusionZone.Name, DatagridZonescolumn.MappingName, DatagridZonescolumn.Width)
            Next

            ' The ID-book grid follows the same scheme. All four grids are written into
            ' m_ApplicationIni before the single Save below commits them.
            For Each DatagridIDBookcolumn In DirectCast(Me.DatagridIDBook, System.Windows.Forms.DataGrid).TableStyles(0).GridColumnStyles
                m_ApplicationIni.SetValue(Me.DatagridIDBook.Name, DatagridIDBookcolumn.MappingName, DatagridIDBookcolumn.Width)
            Next

            'Save all values in the passed data to the ini file. 
            m_ApplicationIni.Save()

            'all done
            Me.Close()
        End Sub

        ''' <summary>
        ''' Closed is raised however the form closes, after OK or otherwise. Handlers are removed
        ''' first because the collections they hang on are set to Nothing further down, and
        ''' RemoveHandler on a Nothing collection would throw a NullReferenceException.
        ''' </summary>
        Private Sub TransceiverConfig_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
            'unhook handlers 
            RemoveHandler Me.m_Transceiver.Channels.ListChanged, AddressOf Me.ChannelChanged

            'remove handler from the scan table lists
            For n As Integer = 1 To SharedConstants.Constants.ConstSCANTABLE_NUMBER()
                ' The loop runs from 1 to ConstSCANTABLE_NUMBER inclusive. For a count of N,
                ' elements 1 through N of m_ScanTableListChannelsUnavailable must exist, and
                ' element 0 is never touched.
                RemoveHandler m_ScanTableListChannelsUnavailable(n).ListChanged, AddressOf Me.UpdateNumberOfScanTableEntriesHandler
            Next

            ' After these assignments the transceiver keeps its own fields but none of its child
            ' collections. Any later code that reads, for example, TransceiverSettings(0) on this
            ' object must reload the collections first.
            Me.m_Transceiver.Channels = Nothing
            Me.m_Transceiver.ChannelLabels = Nothing
            Me.m_Transceiver.IdBookEntries = Nothing
            Me.m_Transceiver.PhoneBookEntries = Nothing
            Me.m_Transceiver.ScanTables = Nothing
            Me.m_Transceiver.ScanTableLabels = Nothing
            Me.m_Transceiver.TransceiverSettings = Nothing
            Me.m_Transceiver.MenuLockSettings = Nothing
        End Sub

        ''' <summary>
        ''' Escape clicks btnCancel whatever tab is selected. Exit Sub then stops Escape from also
        ''' being matched against the shortcut table below.
        ''' </summary>
        Private Sub TabControl1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TabControl1.KeyDown
            If e.KeyCode.Equals(Keys.Escape) Then
                Me.btnCancel.PerformClick()
                Exit Sub
            End If

            ' A shortcut fires only when its ButtonOwner is the selected tab, its button is
            ' enabled and its KeyCode equals the pressed key. The loop has no early exit, so every
            ' matching definition fires. Alt is not compared. For example, a definition with key S
            ' that requires Control but not Shift fires on Ctrl+S but not on Ctrl+Shift+S.
            For Each buttondefinition As TransceiverConfiguration.ButtonShortcut In Me.TransceiverConfigurationButtonShortcut
                If (Me.TabControl1.SelectedTab Is buttondefinition.ButtonOwner) AndAlso buttondefinition.ButtonObject.Enabled AndAlso buttondefinition.KeyCode.Equals(e.KeyCode) Then
                    ' The modifier states are compared for exact equality in both directions. A
                    ' definition that requires neither Control nor Shift fires only when both are
                    ' released, so holding Ctrl blocks it.
                    If e.Control.Equals(buttondefinition.ControlKeyModifierRequired) Then
                        If e.Shift.Equals(buttondefinition.ShiftKeyModifierRequired) Then
                            buttondefinition.ButtonObject.PerformClick()
                        End If
                    End If
                End If
            Next
        End Sub

#End Region

    End Class
End Namespace
