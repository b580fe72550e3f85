Namespace Gui.FormsNative
Partial Class TransceiverConfiguration
    Inherits System.Windows.Forms.Form

    Friend WithEvents radSyllabicMuteMedium As System.Windows.Forms.RadioButton
    Friend WithEvents radSyllabicMuteLow As System.Windows.Forms.RadioButton
    Friend WithEvents chkSSLEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents radSSLHigh As System.Windows.Forms.RadioButton
    Friend WithEvents radSSLMedium As System.Windows.Forms.RadioButton
    Friend WithEvents radSSLLow As System.Windows.Forms.RadioButton
    Friend WithEvents chkNoiseReductionEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents radNoiseReductionMedium As System.Windows.Forms.RadioButton
    Friend WithEvents lblLineInLevel As System.Windows.Forms.Label
    Friend WithEvents lblLineOutLevel As System.Windows.Forms.Label
    Friend WithEvents lblAudioBandwidth As System.Windows.Forms.Label
    Friend WithEvents radMicFunctionVolumeControl As System.Windows.Forms.RadioButton
    Friend WithEvents radMicFunctionChannelControl As System.Windows.Forms.RadioButton
    Friend WithEvents radMicFunctionDisabled As System.Windows.Forms.RadioButton
    Friend WithEvents TrkBrClarifierLimit As System.Windows.Forms.TrackBar
    Friend WithEvents chkPreamp As System.Windows.Forms.CheckBox
    Friend WithEvents lblPttTimeout As System.Windows.Forms.Label
    Friend WithEvents TrkBrPttTimeout As System.Windows.Forms.TrackBar
    Friend WithEvents chkPttOverBeep As System.Windows.Forms.CheckBox
    Friend WithEvents lblTransmitPower As System.Windows.Forms.Label
    Friend WithEvents TrkBrTransmitPower As System.Windows.Forms.TrackBar
    Friend WithEvents radExternalAlarmTypeLatched As System.Windows.Forms.RadioButton
    Friend WithEvents radExternalAlarmTypeIntermittent As System.Windows.Forms.RadioButton
    Friend WithEvents chkExternalAlarmFitted As System.Windows.Forms.CheckBox
    Friend WithEvents lblBacklightTimeout As System.Windows.Forms.Label
    Friend WithEvents TrkBrBacklightTimeout As System.Windows.Forms.TrackBar
    Friend WithEvents lblBacklightLevel As System.Windows.Forms.Label
    Friend WithEvents TrkBrBacklightLevel As System.Windows.Forms.TrackBar
    Friend WithEvents cboAntennaType As System.Windows.Forms.ComboBox
    Friend WithEvents chkAntenna2Fitted As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelcallTxAudioHigh As System.Windows.Forms.RadioButton
    Friend WithEvents chkSelcallTxAudioLow As System.Windows.Forms.RadioButton
    Friend WithEvents chkSelcallTxAudioOff As System.Windows.Forms.RadioButton
    Friend WithEvents chkGroupCallsGroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkGroupCallsAllCalls As System.Windows.Forms.CheckBox
    Friend WithEvents chkGroupCallsSubGroup As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelcallPreamble As System.Windows.Forms.Label
    Friend WithEvents TrkBrSelcallPreamble As System.Windows.Forms.TrackBar
    Friend WithEvents chkEmergencyTransceiver As System.Windows.Forms.CheckBox
    Friend WithEvents chkRfLockPowerLevel As System.Windows.Forms.CheckBox
    Friend WithEvents chkRfLockNoiseBlanker As System.Windows.Forms.CheckBox
    Friend WithEvents chkRfLockClarifyRange As System.Windows.Forms.CheckBox
    Friend WithEvents chkRfLockRxPreamp As System.Windows.Forms.CheckBox
    Friend WithEvents chkMuteLockSignalStrengthMuteLevel As System.Windows.Forms.CheckBox
    Friend WithEvents chkMuteLockSyllabicMuteSensitivity As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanLockScanSelect As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanLockScanResumeTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanLockScanDwell As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanLockScanRate As System.Windows.Forms.CheckBox
    Friend WithEvents chkIOLockLineInLevel As System.Windows.Forms.CheckBox
    Friend WithEvents chkIOLockLineOutLevel As System.Windows.Forms.CheckBox
End Class
End Namespace
