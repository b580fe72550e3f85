' Copies one transceiver's stored settings into the configuration window's controls and exposes a
' few read-only checks on its ID and phone book lists. InitSettingComponents reads settings entry
' 0 of TransceiverSettings and of MenuLockSettings, then sets check boxes, radio buttons, combo
' boxes and track bars with their text labels. Check boxes that gate a feature enable or disable
' the controls below them. It also fills two combo boxes' item lists and adds a two-way data
' binding, so it must run once per form instance. The read-only properties compare list counts
' with their limit functions and test whether a phone book is selected.
Imports System.Windows.Forms
Imports System.Drawing
Imports Series2000.Configuration.FileUtilities
Imports Tools
Imports SharedConstants.Constants
Imports BLL
Imports Series2000.Tree.ChannelsListTree
Imports ALE.ComController
Imports System.Collections.Generic

Namespace Gui.FormsNative
    Partial Public Class TransceiverConfiguration
        Inherits Form

#Region " Private Methods "

        ''' <summary>
        ''' This window is divided into lots of subsections.  In the designer, these sections appear as TabPage elements.
        ''' This method is responsible for initializing the components on each of these tab pages.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub InitSettingComponents()

            'CLI SCHEMA
            With m_Transceiver.TransceiverSettings(0)

                ' This method reads only entry 0 of TransceiverSettings and MenuLockSettings. Each
                ' gating check box is assigned before the If that enables its dependent controls,
                ' because that If reads the box's Checked value and not the stored flag.
                chkSecureMode.Checked = .IsSecureModeEnabled
                chkPinEnabled.Checked = .IsPinEnabled
                chkRs232Out.Checked = .IsRS232OutEnabled
                chkGpsEnabled.Checked = .IsGPSEnabled
                chkPreProgrammedOverwrite.Checked = .IsPreProgrammedEnabled
                ' The narrow and wide radios are enabled only when the optional filter is fitted.
                ' The stored width is still shown on them below even while they are disabled.
                chkOptionalIFFilterFitted.Checked = .IsOptionalIfFilterFitted
                'if we dont have an optional filter we disable the filter selection
                If chkOptionalIFFilterFitted.Checked = True Then
                    ' Only the Enabled state changes here; which radio is checked is decided by
                    ' the Select that follows.
                    radFilterTypeNarrow.Enabled = True
                    radFilterTypeWide.Enabled = True
                Else
                    radFilterTypeNarrow.Enabled = False
                    radFilterTypeWide.Enabled = False
                End If
                ' A Boolean Select covers both values: False checks narrow and True checks wide.
                ' One of the pair is always checked, whatever the fitted flag says.
                Select Case .IsOptionalIfFilterWide
                    Case False : radFilterTypeNarrow.Checked = True
                    Case True : radFilterTypeWide.Checked = True
                End Select

                ' Preamp and ALE are plain flags with no dependent controls, so they are copied
                ' straight across.
                chkPreamp.Checked = .IsPreampEnabled
                chkAleEnabled.Checked = .IsALEEnabled

                ' Unlike the syllabic and selcall boxes below, which apply CBool to their lock
                ' state, this box is checked when LockEnumToBool of SSLMuteLockState returns
                ' False. Keep the Not when editing this group.
                chkSSLEnabled.Checked = Not LockEnumToBool(.SSLMuteLockState)
                'if we dont have an ssl filter we disable
                If chkSSLEnabled.Checked = True Then
                    ' Enabling includes the SSL entry of the shared mute-state radio group. While
                    ' this box is unchecked, the user cannot pick SSL as the mute state.
                    radMuteStateSSLMute.Enabled = True
                    radSSLLow.Enabled = True
                    radSSLMedium.Enabled = True
                    radSSLHigh.Enabled = True
                Else
                    radMuteStateSSLMute.Enabled = False
                    radSSLLow.Enabled = False
                    radSSLMedium.Enabled = False
                    radSSLHigh.Enabled = False
                End If
                ' An SSLMute value other than Low, Medium or High matches no case and leaves the
                ' three level radios as they were.
                Select Case .SSLMute
                    Case TransceiverSettings.SSLMuteEnum.Low : radSSLLow.Checked = True
                    Case TransceiverSettings.SSLMuteEnum.Medium : radSSLMedium.Checked = True
                    Case TransceiverSettings.SSLMuteEnum.High : radSSLHigh.Checked = True
                End Select

                ' CBool turns the numeric lock state into a Boolean: zero gives False and any
                ' non-zero value gives True.
                chkSyllabicMuteEnabled.Checked = CBool(.AudioMuteLockState)
                If chkSyllabicMuteEnabled.Checked = True Then
                    radMuteStateSyllabicMute.Enabled = True
                    radSyllabicMuteLow.Enabled = True
                    radSyllabicMuteMedium.Enabled = True
                    radSyllabicMuteHigh.Enabled = True
                Else
                    radMuteStateSyllabicMute.Enabled = False
                    radSyllabicMuteLow.Enabled = False
                    radSyllabicMuteMedium.Enabled = False
                    radSyllabicMuteHigh.Enabled = False
                End If
                ' Same pattern as the SSL level: an unlisted AudioMute value checks none of the
                ' three radios.
                Select Case .AudioMute
                    Case TransceiverSettings.AudioMuteEnum.Low : radSyllabicMuteLow.Checked = True
                    Case TransceiverSettings.AudioMuteEnum.Medium : radSyllabicMuteMedium.Checked = True
                    Case TransceiverSettings.AudioMuteEnum.High : radSyllabicMuteHigh.Checked = True
                End Select

                ' Selcall has no level radios, so its box gates only the selcall entry of the
                ' mute-state group.
                chkSelcallEnabled.Checked = CBool(.SelcallMuteLockState)
                If chkSelcallEnabled.Checked = True Then
                    radMuteStateSelcallMute.Enabled = True
                Else
                    radMuteStateSelcallMute.Enabled = False
                End If
                ' The stored MuteState is shown even if its radio was just disabled. For example,
                ' SelcallMuteOn with the selcall box unchecked leaves a radio that is checked but
                ' disabled.
                Select Case .MuteState
                    Case TransceiverSettings.MuteStateEnum.MuteOff : radMuteStateNone.Checked = True
                    Case TransceiverSettings.MuteStateEnum.SelcallMuteOn : radMuteStateSelcallMute.Checked = True
                    Case TransceiverSettings.MuteStateEnum.AudioMuteOn : radMuteStateSyllabicMute.Checked = True
                    Case TransceiverSettings.MuteStateEnum.SSLMuteOn : radMuteStateSSLMute.Checked = True
                End Select

                ' The second-antenna flag is copied on its own and does not enable or disable
                ' anything here.
                chkAntenna2Fitted.Checked = .IsAntenna2Enabled

                ' Item order defines the index used by the Select below: index 0 is the first
                ' string and 7 the last. Reordering or inserting a string means renumbering those
                ' cases. Because AddRange appends, a second call would list every type twice.
                cboAntennaType.Items.AddRange(New Object() {"Base Station", "910 Mobile Antenna", _
                                                            "911 Automatic Tuner", "Linear Amplifier", "2019 Mobile Antenna", "Loop Antenna", "Linear with ATU", _
                                                            "2017 Automatic Tuner"})
                ' Maps the stored antenna enum to a list position. A value with no case leaves
                ' SelectedIndex at its initial -1, so the box shows no selection.
                Select Case .AntennaType
                    Case TransceiverSettings.AntennaTypeEnum.BaseStation : cboAntennaType.SelectedIndex = 0
                    Case TransceiverSettings.AntennaTypeEnum.Tuner_910_Mobile_Antenna : cboAntennaType.SelectedIndex = 1
                    Case TransceiverSettings.AntennaTypeEnum.Tuner_911_Auto_Tuner : cboAntennaType.SelectedIndex = 2
                    Case TransceiverSettings.AntennaTypeEnum.LinearAmpFitted : cboAntennaType.SelectedIndex = 3
                    Case TransceiverSettings.AntennaTypeEnum._2019_Mobile_Antenna : cboAntennaType.SelectedIndex = 4
                    Case TransceiverSettings.AntennaTypeEnum.LoopAntenna : cboAntennaType.SelectedIndex = 5
                    Case TransceiverSettings.AntennaTypeEnum.LinearWithATU : cboAntennaType.SelectedIndex = 6
                    Case TransceiverSettings.AntennaTypeEnum._2017_Mobile_Antenna : cboAntennaType.SelectedIndex = 7
                End Select

                ' The two names come from GetFriendlySecurityLevelName in Standard, High order,
                ' which matches indices 0 and 1 in the Select that follows.
                cboSecurityLevel.Items.Add(.GetFriendlySecurityLevelName(TransceiverSettings.SecurityLevelEnum.Standard))
                cboSecurityLevel.Items.Add(.GetFriendlySecurityLevelName(TransceiverSettings.SecurityLevelEnum.High))
                ' As with the antenna list, an unlisted SecurityLevel leaves the box with nothing
                ' selected.
                Select Case .SecurityLevel
                    Case TransceiverSettings.SecurityLevelEnum.Standard : cboSecurityLevel.SelectedIndex = 0
                    Case TransceiverSettings.SecurityLevelEnum.High : cboSecurityLevel.SelectedIndex = 1
                End Select

                chkEmergencyTransceiver.Checked = .IsEmergencySelcallsEnabled
                'CC-1059 - OEM Privacy key is activated when this flag is checked
                chkOEMPrivacyKey.Checked = .IsOEMPrivacyKeyEnabled

                ' Minimum and Maximum are set before Value because a TrackBar throws
                ' ArgumentOutOfRangeException for a Value outside its range. The check below keeps
                ' stored values outside 0 to 9 from reaching it.
                TrkBrSelcallPreamble.Minimum = 0
                TrkBrSelcallPreamble.Maximum = 9
                ' These calls name TransceiverSettings(0) directly, which is the same entry the
                ' enclosing With refers to.
                If (m_Transceiver.TransceiverSettings(0).SelcallPreamble >= 0 AndAlso _
                     m_Transceiver.TransceiverSettings(0).SelcallPreamble <= 9) Then
                    ' The label shows the position plus one, in seconds. For example, a stored 0
                    ' gives "1 sec" and a stored 4 gives "5 secs". An out-of-range value leaves
                    ' both the bar and the label untouched.
                    Dim convertedPreamble As Integer = m_Transceiver.TransceiverSettings(0).SelcallPreamble
                    TrkBrSelcallPreamble.Value = convertedPreamble
                    lblSelcallPreamble.Text = CStr(convertedPreamble + 1) & " sec"
                    ' Only a displayed count above one gets the plural "s", so position 0 is the
                    ' only singular case.
                    If ((convertedPreamble + 1) > 1) Then
                        lblSelcallPreamble.Text &= "s"
                    End If
                End If

                ' The three group-call lock flags are copied directly and gate no other controls.
                chkGroupCallsSubGroup.Checked = .IsSelcallSubGroupLockEnabled
                chkGroupCallsGroup.Checked = .IsSelcallGroupLockEnabled
                chkGroupCallsAllCalls.Checked = .IsSelcallAllLockEnabled

                ' Mic function, beep level and Selcall Tx audio each check one control per enum
                ' value, with no default case.
                Select Case .MicFunction
                    Case TransceiverSettings.MicFunctionEnum.Disabled : radMicFunctionDisabled.Checked = True
                    Case TransceiverSettings.MicFunctionEnum.Channel : radMicFunctionChannelControl.Checked = True
                    Case TransceiverSettings.MicFunctionEnum.Volume : radMicFunctionVolumeControl.Checked = True
                End Select

                Select Case .BeepState
                    Case TransceiverSettings.BeepStateEnum.Off : radBeepLevelOff.Checked = True
                    Case TransceiverSettings.BeepStateEnum.Low : radBeepLevelLow.Checked = True
                    Case TransceiverSettings.BeepStateEnum.High : radBeepLevelHigh.Checked = True
                End Select

                ' These are check boxes rather than radios. Only the box matching the stored value
                ' is set, and the other two keep whatever state they already had.
                Select Case .SelAudioInTx
                    Case TransceiverSettings.SelAudioInTxEnum.Off : chkSelcallTxAudioOff.Checked = True
                    Case TransceiverSettings.SelAudioInTxEnum.Low : chkSelcallTxAudioLow.Checked = True
                    Case TransceiverSettings.SelAudioInTxEnum.High : chkSelcallTxAudioHigh.Checked = True
                End Select

                ' Rx and Tx configuration each map Local and Remote onto a radio pair.
                Select Case .RxConfiguration
                    Case TransceiverSettings.RxConfigurationEnum.Local : radRxConfigIntAudio.Checked = True
                    Case TransceiverSettings.RxConfigurationEnum.Remote : radRxConfigExtAudio.Checked = True
                End Select

                Select Case .TxConfiguration
                    Case TransceiverSettings.TxConfigurationEnum.Local : radTxConfigLocal.Checked = True
                    Case TransceiverSettings.TxConfigurationEnum.Remote : radTxConfigRemote.Checked = True
                End Select

                ' The noise blanker maps False to the Off radio and True to the On radio, so one
                ' of the two is always checked.
                Select Case .NoiseBlanker
                    Case False : radNoiseBlankerOff.Checked = True
                    Case True : radNoiseBlankerOn.Checked = True
                End Select

                ' Only this track bar has a Case Else. An unrecognised AudioBW shows position 0
                ' and "1.5 kHz" instead of leaving the bar where it was. The stored value itself
                ' is not changed here.
                TrkBrAudioBandwidth.Minimum = 0
                TrkBrAudioBandwidth.Maximum = 3
                Select Case .AudioBW
                    Case TransceiverSettings.AudioBWEnum._1K5 : TrkBrAudioBandwidth.Value = 0 : lblAudioBandwidth.Text = "1.5 kHz"
                    Case TransceiverSettings.AudioBWEnum._2K0 : TrkBrAudioBandwidth.Value = 1 : lblAudioBandwidth.Text = "2.0 kHz"
                    Case TransceiverSettings.AudioBWEnum._2K5 : TrkBrAudioBandwidth.Value = 2 : lblAudioBandwidth.Text = "2.5 kHz"
                    Case TransceiverSettings.AudioBWEnum._3K0 : TrkBrAudioBandwidth.Value = 3 : lblAudioBandwidth.Text = "3.0 kHz"
                    Case Else : TrkBrAudioBandwidth.Value = 0 : lblAudioBandwidth.Text = "1.5 kHz"
                End Select

                ' Positions step 3 dB from -6 dBm at 0 to +9 dBm at 5. For example,
                ' LineOutLevelEnum.Zero sits at position 2.
                TrkBrLineOutLevel.Minimum = 0
                TrkBrLineOutLevel.Maximum = 5
                Select Case m_Transceiver.TransceiverSettings(0).LineOutLevel
                    Case TransceiverSettings.LineOutLevelEnum.Minus_6 : TrkBrLineOutLevel.Value = 0 : lblLineOutLevel.Text = "-6 dBm"
                    Case TransceiverSettings.LineOutLevelEnum.Minus_3 : TrkBrLineOutLevel.Value = 1 : lblLineOutLevel.Text = "-3 dBm"
                    Case TransceiverSettings.LineOutLevelEnum.Zero : TrkBrLineOutLevel.Value = 2 : lblLineOutLevel.Text = "0 dBm"
                    Case TransceiverSettings.LineOutLevelEnum.Plus_3 : TrkBrLineOutLevel.Value = 3 : lblLineOutLevel.Text = "+3 dBm"
                    Case TransceiverSettings.LineOutLevelEnum.Plus_6 : TrkBrLineOutLevel.Value = 4 : lblLineOutLevel.Text = "+6 dBm"
                    Case TransceiverSettings.LineOutLevelEnum.Plus_9 : TrkBrLineOutLevel.Value = 5 : lblLineOutLevel.Text = "+9 dBm"
                End Select

                ' Positions step 6 dB from -24 dBm at 0 to 0 dBm at 4. For example, Minus_12 sits
                ' at position 2.
                TrkBrLineInLevel.Minimum = 0
                TrkBrLineInLevel.Maximum = 4
                Select Case m_Transceiver.TransceiverSettings(0).LineInLevel
                    Case TransceiverSettings.LineInLevelEnum.Minus_24 : TrkBrLineInLevel.Value = 0 : lblLineInLevel.Text = "-24 dBm"
                    Case TransceiverSettings.LineInLevelEnum.Minus_18 : TrkBrLineInLevel.Value = 1 : lblLineInLevel.Text = "-18 dBm"
                    Case TransceiverSettings.LineInLevelEnum.Minus_12 : TrkBrLineInLevel.Value = 2 : lblLineInLevel.Text = "-12 dBm"
                    Case TransceiverSettings.LineInLevelEnum.Minus_6 : TrkBrLineInLevel.Value = 3 : lblLineInLevel.Text = "-6 dBm"
                    Case TransceiverSettings.LineInLevelEnum.Zero : TrkBrLineInLevel.Value = 4 : lblLineInLevel.Text = "0 dBm"
                End Select

                ' Scanning is a plain flag; the default scan table combo stays enabled either way.
                chkScanning.Checked = .IsScanningEnabled
                ' The combo lists m_Transceiver.ScanTableLabels. It shows each item's
                ' ScanTableLabel and uses its ScanTableNumber as SelectedValue, so both member
                ' names must match properties on the list items for the binding added next to
                ' resolve.
                cboDefaultScanTable.DataSource = m_Transceiver.ScanTableLabels
                cboDefaultScanTable.DisplayMember = "ScanTableLabel"
                cboDefaultScanTable.ValueMember = "ScanTableNumber"
                ' This is a two-way binding, so choosing a table in the list writes its
                ' ScanTableNumber back into ScanTable on settings entry 0. It is written as the pick
                ' is made (as .NET writes back only a changed value), so an empty box never fails
                ' validation and the form can close. A stored ScanTable that matches no
                ' ScanTableNumber leaves no table selected. Adding a second binding to
                ' SelectedValue throws, so this method must run only once per form.
                cboDefaultScanTable.DataBindings.Add("SelectedValue", m_Transceiver.TransceiverSettings(0), "ScanTable", True, DataSourceUpdateMode.OnPropertyChanged)

                ' The positions are not evenly spaced in time: 3 means 1000ms and 6 means 5000ms.
                ' That is why each label is set per case instead of being computed from the
                ' position.
                TrkBrScanRate.Minimum = 0
                TrkBrScanRate.Maximum = 6
                Select Case .ScanRate
                    Case TransceiverSettings.ScanRateEnum._200 : TrkBrScanRate.Value = 0 : lblScanRate.Text = "200ms"
                    Case TransceiverSettings.ScanRateEnum._500 : TrkBrScanRate.Value = 1 : lblScanRate.Text = "500ms"
                    Case TransceiverSettings.ScanRateEnum._700 : TrkBrScanRate.Value = 2 : lblScanRate.Text = "700ms"
                    Case TransceiverSettings.ScanRateEnum._1000 : TrkBrScanRate.Value = 3 : lblScanRate.Text = "1000ms"
                    Case TransceiverSettings.ScanRateEnum._1500 : TrkBrScanRate.Value = 4 : lblScanRate.Text = "1500ms"
                    Case TransceiverSettings.ScanRateEnum._2000 : TrkBrScanRate.Value = 5 : lblScanRate.Text = "2000ms"
                    Case TransceiverSettings.ScanRateEnum._5000 : TrkBrScanRate.Value = 6 : lblScanRate.Text = "5000ms"
                End Select

                ' Dwell uses the same plus-one display as the preamble. For example, a stored 9
                ' gives position 9 and "10 secs". Values outside 0 to 9 leave the bar and label
                ' unchanged.
                TrkBrScanDwell.Minimum = 0
                TrkBrScanDwell.Maximum = 9
                Dim convertedDwell As Integer
                If (.ScanDwell >= 0 AndAlso .ScanDwell <= 9) Then
                    convertedDwell = .ScanDwell
                    TrkBrScanDwell.Value = convertedDwell
                    lblScanDwell.Text = CStr(convertedDwell + 1) & " sec"
                    If ((convertedDwell + 1) > 1) Then
                        lblScanDwell.Text &= "s"
                    End If
                End If

                ' Position 0 is Off, and positions 1 to 8 map to 1, 2, 3, 5, 10, 15, 20 and 30
                ' minutes. For example, position 4 shows "5 min".
                TrkBrScanResume.Minimum = 0
                TrkBrScanResume.Maximum = 8
                Select Case .ScanResume
                    Case TransceiverSettings.ScanResumeEnum.off : TrkBrScanResume.Value = 0 : lblScanResume.Text = "Off"
                    Case TransceiverSettings.ScanResumeEnum._1_Min : TrkBrScanResume.Value = 1 : lblScanResume.Text = "1 min"
                    Case TransceiverSettings.ScanResumeEnum._2_Min : TrkBrScanResume.Value = 2 : lblScanResume.Text = "2 min"
                    Case TransceiverSettings.ScanResumeEnum._3_Min : TrkBrScanResume.Value = 3 : lblScanResume.Text = "3 min"
                    Case TransceiverSettings.ScanResumeEnum._5_Min : TrkBrScanResume.Value = 4 : lblScanResume.Text = "5 min"
                    Case TransceiverSettings.ScanResumeEnum._10_Min : TrkBrScanResume.Value = 5 : lblScanResume.Text = "10 min"
                    Case TransceiverSettings.ScanResumeEnum._15_Min : TrkBrScanResume.Value = 6 : lblScanResume.Text = "15 min"
                    Case TransceiverSettings.ScanResumeEnum._20_Min : TrkBrScanResume.Value = 7 : lblScanResume.Text = "20 min"
                    Case TransceiverSettings.ScanResumeEnum._30_Min : TrkBrScanResume.Value = 8 : lblScanResume.Text = "30 min"
                End Select

                ' Power uses three positions, 0 to 2, set by case from TXPower. An unlisted value
                ' leaves the bar where it was.
                TrkBrTransmitPower.Minimum = 0
                TrkBrTransmitPower.Maximum = 2
                Select Case .TXPower
                    Case TransceiverSettings.TxPowerEnum._10Watt : TrkBrTransmitPower.Value = 0
                    Case TransceiverSettings.TxPowerEnum._30Watt : TrkBrTransmitPower.Value = 1
                    Case TransceiverSettings.TxPowerEnum._125Watt : TrkBrTransmitPower.Value = 2
                End Select
                ' The label is derived after the Select from the bar's current position, converted
                ' to TxPowerEnum. It therefore follows whatever position the bar holds, including
                ' one left unchanged by an unlisted TXPower.
                lblTransmitPower.Text = .GetFriendlyTransmitPowerName(CType(TrkBrTransmitPower.Value, TransceiverSettings.TxPowerEnum))

                chkPttOverBeep.Checked = .IsPTTOverNoiseEnabled

                ' PTT_Timeout is matched as a plain number from 0 to 3, where 0 means Off. The
                ' label switches to "mins" from 2 upward.
                TrkBrPttTimeout.Minimum = 0
                TrkBrPttTimeout.Maximum = 3
                Select Case .PTT_Timeout
                    Case 0 : TrkBrPttTimeout.Value = 0 : lblPttTimeout.Text = "Off"
                    Case 1 : TrkBrPttTimeout.Value = 1 : lblPttTimeout.Text = "1 min"
                    Case 2 : TrkBrPttTimeout.Value = 2 : lblPttTimeout.Text = "2 mins"
                    Case 3 : TrkBrPttTimeout.Value = 3 : lblPttTimeout.Text = "3 mins"
                End Select

                TrkBrBacklightLevel.Minimum = 0
                TrkBrBacklightLevel.Maximum = 2
                ' The Full enum value is shown with the label text "High".
                Select Case .BackLightLevel
                    Case TransceiverSettings.BacklightLevelEnum.Low : TrkBrBacklightLevel.Value = 0 : lblBacklightLevel.Text = "Low"
                    Case TransceiverSettings.BacklightLevelEnum.Medium : TrkBrBacklightLevel.Value = 1 : lblBacklightLevel.Text = "Medium"
                    Case TransceiverSettings.BacklightLevelEnum.Full : TrkBrBacklightLevel.Value = 2 : lblBacklightLevel.Text = "High"
                End Select

                TrkBrBacklightTimeout.Minimum = 0
                TrkBrBacklightTimeout.Maximum = 3
                ' Position 3 is AlwaysOn; Short and Long sit at 1 and 2.
                Select Case .BackLightTimeout
                    Case TransceiverSettings.BacklightTimeoutEnum.Off : TrkBrBacklightTimeout.Value = 0 : lblBacklightTimeout.Text = "Off"
                    Case TransceiverSettings.BacklightTimeoutEnum.Short_Timeout : TrkBrBacklightTimeout.Value = 1 : lblBacklightTimeout.Text = "Short"
                    Case TransceiverSettings.BacklightTimeoutEnum.Long_Timeout : TrkBrBacklightTimeout.Value = 2 : lblBacklightTimeout.Text = "Long"
                    Case TransceiverSettings.BacklightTimeoutEnum.AlwaysOn : TrkBrBacklightTimeout.Value = 3 : lblBacklightTimeout.Text = "Always On"
                End Select

                ' The alarm type radios are set whether or not the external alarm is fitted;
                ' nothing here disables them.
                chkExternalAlarmFitted.Checked = .IsExternalAlarmEnabled
                Select Case .ExternalAlarmType
                    Case TransceiverSettings.ExternalAlarmTypeEnum.Intermittent : radExternalAlarmTypeIntermittent.Checked = True
                    Case TransceiverSettings.ExternalAlarmTypeEnum.Latched : radExternalAlarmTypeLatched.Checked = True
                End Select

                TrkBrClarifierLimit.Minimum = 0
                TrkBrClarifierLimit.Maximum = 3
                ' Positions widen the limit in order: 0 is fixed, then 50 Hz, 150 Hz and 1 kHz at
                ' position 3.
                Select Case .ClarifyLimit
                    Case TransceiverSettings.ClarifyLimitEnum.Fixed : TrkBrClarifierLimit.Value = 0 : lblClarifierLimit.Text = "Fixed Clarifer"
                    Case TransceiverSettings.ClarifyLimitEnum.LimitTo50hz : TrkBrClarifierLimit.Value = 1 : lblClarifierLimit.Text = "Limit To 50 hz"
                    Case TransceiverSettings.ClarifyLimitEnum.LimitTo150hz : TrkBrClarifierLimit.Value = 2 : lblClarifierLimit.Text = "Limit To 150 hz"
                    Case TransceiverSettings.ClarifyLimitEnum.LimitTo1kHz : TrkBrClarifierLimit.Value = 3 : lblClarifierLimit.Text = "Limit To 1 kHz"
                End Select

                ' Same gating pattern as the mute groups: the level radios can be changed only
                ' while noise reduction is checked.
                chkNoiseReductionEnabled.Checked = .IsNoiseReductionEnabled
                If chkNoiseReductionEnabled.Checked = True Then
                    radNoiseReductionWeak.Enabled = True
                    radNoiseReductionMedium.Enabled = True
                    radNoiseReductionStrong.Enabled = True
                Else
                    radNoiseReductionWeak.Enabled = False
                    radNoiseReductionMedium.Enabled = False
                    radNoiseReductionStrong.Enabled = False
                End If
                Select Case .NoiseReductionLevel
                    Case TransceiverSettings.NoiseReductionLevelEnum.Weak : radNoiseReductionWeak.Checked = True
                    Case TransceiverSettings.NoiseReductionLevelEnum.Medium : radNoiseReductionMedium.Checked = True
                    Case TransceiverSettings.NoiseReductionLevelEnum.Strong : radNoiseReductionStrong.Checked = True
                End Select
                ' Both branches check a radio, so one of the two line-audio radios is always
                ' checked after loading.
                If .IsLineAudioFollowsMute = True Then
                    radLineAudioFollowsMute.Checked = True
                Else
                    radLineAudioUnmuted.Checked = True
                End If

            End With

            'CLI MenuLock
            With m_Transceiver.MenuLockSettings(0)

                'Lock Settings Mapping
                chkGeneralLockMicUpDownKeys.Checked = LockEnumToBool(.ProtectedMenu_General_MicKeysLockState)
                ' Each menu-lock box mirrors one lock state on menu-lock entry 0 through
                ' LockEnumToBool. The groups run General, scan tables, scan, audio, mute, selcall,
                ' RF, IO, Program and Standard.
                chkGeneralLockTxOverBeep.Checked = LockEnumToBool(.ProtectedMenu_General_TxOverBeepLockState)
                chkGeneralLockTransmitTimeout.Checked = LockEnumToBool(.ProtectedMenu_General_TransmitTimeoutLockState)
                chkGeneralLockChannelLabels.Checked = LockEnumToBool(.ProtectedMenu_General_ChannelLabelsLockState)
                chkGeneralLockBiteTest.Checked = LockEnumToBool(.ProtectedMenu_General_BiteTestLockState)
                chkGeneralLockOptionInstallation.Checked = LockEnumToBool(.ProtectedMenu_General_OptionInstallationLockState)
                chkGeneralLockHoppingPin.Checked = LockEnumToBool(.ProtectedMenu_General_HoppingPinLockState)
                chkGeneralLockUploadPack.Checked = LockEnumToBool(.ProtectedMenu_General_UploadPackLockState)

                ' The eight table locks map one to one by number: box N reads Table N's lock
                ' state.
                chkScanTableLockScanTable1.Checked = LockEnumToBool(.ProtectedMenu_ScanTables_Table1LockState)
                chkScanTableLockScanTable2.Checked = LockEnumToBool(.ProtectedMenu_ScanTables_Table2LockState)
                chkScanTableLockScanTable3.Checked = LockEnumToBool(.ProtectedMenu_ScanTables_Table3LockState)
                chkScanTableLockScanTable4.Checked = LockEnumToBool(.ProtectedMenu_ScanTables_Table4LockState)
                chkScanTableLockScanTable5.Checked = LockEnumToBool(.ProtectedMenu_ScanTables_Table5LockState)
                chkScanTableLockScanTable6.Checked = LockEnumToBool(.ProtectedMenu_ScanTables_Table6LockState)
                chkScanTableLockScanTable7.Checked = LockEnumToBool(.ProtectedMenu_ScanTables_Table7LockState)
                chkScanTableLockScanTable8.Checked = LockEnumToBool(.ProtectedMenu_ScanTables_Table8LockState)
                chkScanTableLockAddEntry.Checked = LockEnumToBool(.ProtectedMenu_ScanTables_AddEntryLockState)
                chkScanTableLockChangeLabel.Checked = LockEnumToBool(.ProtectedMenu_ScanTables_ChangedLabelLockState)
                ' Runs after every scan-table lock box is assigned and before the scan-settings
                ' lock boxes are set.
                UpdateScanTableLabelsOnLocksPage()

                chkScanLockScanRate.Checked = LockEnumToBool(.ProtectedMenu_ScanSettings_ScanRateLockState)
                chkScanLockScanDwell.Checked = LockEnumToBool(.ProtectedMenu_ScanSettings_ScanDwellLockState)
                chkScanLockScanResumeTime.Checked = LockEnumToBool(.ProtectedMenu_ScanSettings_ScanResumeLockState)
                chkScanLockScanSelect.Checked = LockEnumToBool(.ProtectedMenu_ScanSettings_ScanSelectLockState)

                chkAudioLockScramblerCode.Checked = LockEnumToBool(.ProtectedMenu_AudioSettings_ScramblerCodeLockState)
                chkAudioLockAudioBandwidth.Checked = LockEnumToBool(.ProtectedMenu_AudioSettings_AudioBandwidthLockState)
                chkAudioLockBeepLevel.Checked = LockEnumToBool(.ProtectedMenu_AudioSettings_BeepLevelLockState)
                chkAudioLockRxConfig.Checked = LockEnumToBool(.ProtectedMenu_AudioSettings_RxConfigLockState)
                chkAudioLockTxConfig.Checked = LockEnumToBool(.ProtectedMenu_AudioSettings_TxConfigLockState)
                chkAudioLockLineAudio.Checked = LockEnumToBool(.ProtectedMenu_AudioSettings_LineAudioLockState)
                chkAudioLockNoiseReduction.Checked = LockEnumToBool(.ProtectedMenu_AudioSettings_NoiseReductionLockState)

                chkMuteLockSyllabicMuteSensitivity.Checked = LockEnumToBool(.ProtectedMenu_MuteSettings_SMSLockState)
                chkMuteLockSignalStrengthMuteLevel.Checked = LockEnumToBool(.ProtectedMenu_MuteSettings_SSMLLockState)

                chkSelcallLockSelcallMMSI.Checked = LockEnumToBool(.ProtectedMenu_SelcallSettings_MMSILockState)
                chkSelcallLockAlarm.Checked = LockEnumToBool(.ProtectedMenu_SelcallSettings_AlarmLockState)
                chkSelcallLockSelAudioInTx.Checked = LockEnumToBool(.ProtectedMenu_SelcallSettings_SelAudioInTxLockState)
                chkSelcallLockPreamble.Checked = LockEnumToBool(.ProtectedMenu_SelcallSettings_PreambleLockState)
                chkSelcallLockTxcvr.Checked = LockEnumToBool(.ProtectedMenu_SelcallSettings_TxcvrLockState)
                ' This OEM privacy key lock belongs to the selcall group, separate from the
                ' chkOEMPrivacyKey flag set from TransceiverSettings.
                chkSelcallLockOEMPrivacyKey.Checked = LockEnumToBool(.ProtectedMenu_SelcallSettings_OEMPrivacyKeyState)

                chkRfLockRxPreamp.Checked = LockEnumToBool(.ProtectedMenu_RFSettings_RxPreampLockState)
                chkRfLockClarifyRange.Checked = LockEnumToBool(.ProtectedMenu_RFSettings_ClarifyRangeLockState)
                chkRfLockNoiseBlanker.Checked = LockEnumToBool(.ProtectedMenu_RFSettings_NoiseBlankerLockState)
                chkRfLockPowerLevel.Checked = LockEnumToBool(.ProtectedMenu_RFSettings_PowerLevelLockState)

                chkIOLockRs232Out.Checked = LockEnumToBool(.ProtectedMenu_IOSettings_RS232OutLockState)
                chkIOLockExtAlarmType.Checked = LockEnumToBool(.ProtectedMenu_IOSettings_ExtAlarmTypeLockState)
                chkIOLockAntennaType.Checked = LockEnumToBool(.ProtectedMenu_IOSettings_AntennaTypeLockState)
                chkIOLockGps.Checked = LockEnumToBool(.ProtectedMenu_IOSettings_GpsLockState)
                chkIOLockLineOutLevel.Checked = LockEnumToBool(.ProtectedMenu_IOSettings_LineOutLevelLockState)
                chkIOLockLineInLevel.Checked = LockEnumToBool(.ProtectedMenu_IOSettings_LineInLevelLockState)

                ' The Program and Standard menu locks use properties without the ProtectedMenu
                ' prefix but convert the same way through LockEnumToBool.
                chkProgramLockRxFreq.Checked = LockEnumToBool(.ProgramMenuRxFreqLockState)
                chkProgramLockTxFreq.Checked = LockEnumToBool(.ProgramMenuTxFreqLockState)
                chkProgramLockChannelLabel.Checked = LockEnumToBool(.ProgramMenuChannelLabelLockState)
                chkProgramLockOperatingMode.Checked = LockEnumToBool(.ProgramMenuOperatingModeLockState)
                chkProgramLockPowerSetting.Checked = LockEnumToBool(.ProgramMenuPowerSettingLockState)
                chkProgramLockAntennaSocket.Checked = LockEnumToBool(.ProgramMenuAntennaSocketLockState)
                chkProgramLockSelcallFormat.Checked = LockEnumToBool(.ProgramMenuSelcallFormatLockState)

                chkStandardLockDisplayOptions.Checked = LockEnumToBool(.StandardMenuDisplayOptionsLockState)
                chkStandardLockCallHistory.Checked = LockEnumToBool(.StandardMenuCallHistoryLockState)
                chkStandardLockAddressBooks.Checked = LockEnumToBool(.StandardMenuAddressBooksLockState)

            End With

            'CLI Mode
            With m_Transceiver.TransceiverSettings(0)

                ' Mode and front-panel key locks live on settings entry 0, not on the menu-lock
                ' entry. That is why a second With on TransceiverSettings(0) follows the menu-lock
                ' block.
                chkModeLockUSB.Checked = LockEnumToBool(.USBLockState)
                chkModeLockLSB.Checked = LockEnumToBool(.LSBLockState)
                chkModeLockAM.Checked = LockEnumToBool(.AMLockState)
                chkModeLockCW.Checked = LockEnumToBool(.CWLockState)
                chkModeLockFSK.Checked = LockEnumToBool(.FSKLockState)

                ' Key locks also pass through LockEnumToBool, including the Rx scroll lock at the
                ' end of this group.
                chkKeyLockChannel.Checked = LockEnumToBool(.ChannelKeyLockState)
                chkKeyLockMode.Checked = LockEnumToBool(.ModeKeyLockState)
                chkKeyLockMute.Checked = LockEnumToBool(.MuteKeyLockState)
                chkKeyLockScan.Checked = LockEnumToBool(.ScanKeyLockState)
                chkKeyLockAlarm.Checked = LockEnumToBool(.AlarmKeyLockState)
                chkKeyLockRxScroll.Checked = LockEnumToBool(.RxScrollLockState)

            End With

        End Sub

        ''' <summary>
        ''' Calls PopulatePhoneBookGUI with an entry variable that is never assigned, so it always
        ''' passes Nothing.
        ''' </summary>
        Private Sub SetupPhoneBookGUI()
            Dim newphonebook As BLL.PhoneBookEntry.PhoneBookEntryInfo = Nothing
            PopulatePhoneBookGUI(newphonebook)
        End Sub


#End Region


#Region " Interfaced Methods "


        ''' <summary>
        ''' Returns True while IdBookEntries holds fewer entries than ConstIDLIST_NUMBER(), and
        ''' False once the count reaches or exceeds it. For example, with a limit of N, N-1 entries
        ''' give True and N entries give False.
        ''' </summary>
        Public ReadOnly Property IsMaxIdBookEntries() As Boolean
            Get
                If m_Transceiver.IdBookEntries.Count < ConstIDLIST_NUMBER() Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' True when GetSelectedPhoneBook returns an object and False when it returns Nothing. The
        ''' method is called again on every read, so the result is never cached.
        ''' </summary>
        Public ReadOnly Property IsPhoneBookSelected() As Boolean
            Get
                If GetSelectedPhoneBook() Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same comparison as IsMaxIdBookEntries, applied to PhoneBookEntries and
        ''' ConstPHONELIST_NUMBER(). It gives True only while the count is below the limit.
        ''' </summary>
        Public ReadOnly Property IsMaxPhoneBookEntries() As Boolean
            Get
                If m_Transceiver.PhoneBookEntries.Count < ConstPHONELIST_NUMBER() Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property


#End Region


    End Class


End Namespace
