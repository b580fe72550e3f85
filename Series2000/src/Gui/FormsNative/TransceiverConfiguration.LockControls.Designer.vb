Namespace Gui.FormsNative
Partial Class TransceiverConfiguration
    Inherits System.Windows.Forms.Form

#Region "IO Lock"

    Friend WithEvents chkIOLockGps As System.Windows.Forms.CheckBox
    Friend WithEvents chkIOLockAntennaType As System.Windows.Forms.CheckBox
    Friend WithEvents chkIOLockExtAlarmType As System.Windows.Forms.CheckBox
    Friend WithEvents chkIOLockRs232Out As System.Windows.Forms.CheckBox
#End Region

#Region "Audio Lock"

    Friend WithEvents chkAudioLockNoiseReduction As System.Windows.Forms.CheckBox
    Friend WithEvents chkAudioLockLineAudio As System.Windows.Forms.CheckBox
    Friend WithEvents chkAudioLockTxConfig As System.Windows.Forms.CheckBox
    Friend WithEvents chkAudioLockRxConfig As System.Windows.Forms.CheckBox
    Friend WithEvents chkAudioLockBeepLevel As System.Windows.Forms.CheckBox
    Friend WithEvents chkAudioLockAudioBandwidth As System.Windows.Forms.CheckBox
    Friend WithEvents chkAudioLockScramblerCode As System.Windows.Forms.CheckBox
#End Region

#Region "Selcall Lock"

    Friend WithEvents chkSelcallLockTxcvr As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelcallLockPreamble As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelcallLockSelAudioInTx As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelcallLockAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelcallLockSelcallMMSI As System.Windows.Forms.CheckBox
#End Region

#Region "Scan Table Lock"

    Friend WithEvents chkScanTableLockChangeLabel As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTableLockAddEntry As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTableLockScanTable8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTableLockScanTable7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTableLockScanTable6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTableLockScanTable5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTableLockScanTable4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTableLockScanTable3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTableLockScanTable2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTableLockScanTable1 As System.Windows.Forms.CheckBox
#End Region

#Region "General Lock"

    Friend WithEvents chkGeneralLockUploadPack As System.Windows.Forms.CheckBox
    Friend WithEvents chkGeneralLockHoppingPin As System.Windows.Forms.CheckBox
    Friend WithEvents chkGeneralLockOptionInstallation As System.Windows.Forms.CheckBox
    Friend WithEvents chkGeneralLockBiteTest As System.Windows.Forms.CheckBox
    Friend WithEvents chkGeneralLockChannelLabels As System.Windows.Forms.CheckBox
    Friend WithEvents chkGeneralLockTransmitTimeout As System.Windows.Forms.CheckBox
    Friend WithEvents chkGeneralLockTxOverBeep As System.Windows.Forms.CheckBox
    Friend WithEvents chkGeneralLockMicUpDownKeys As System.Windows.Forms.CheckBox
#End Region

#Region "Mode Lock"

    Friend WithEvents chkModeLockFSK As System.Windows.Forms.CheckBox
    Friend WithEvents chkModeLockCW As System.Windows.Forms.CheckBox
    Friend WithEvents chkModeLockAM As System.Windows.Forms.CheckBox
    Friend WithEvents chkModeLockLSB As System.Windows.Forms.CheckBox
    Friend WithEvents chkModeLockUSB As System.Windows.Forms.CheckBox
#End Region

#Region "Key Lock"

    Friend WithEvents chkKeyLockRxScroll As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeyLockAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeyLockScan As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeyLockMute As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeyLockMode As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeyLockChannel As System.Windows.Forms.CheckBox
#End Region

End Class
End Namespace
