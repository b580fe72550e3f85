Namespace Gui.FormsNative
Partial Class TransceiverConfiguration
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkStandardLockDisplayOptions As System.Windows.Forms.CheckBox
    Friend WithEvents chkProgramLockSelcallFormat As System.Windows.Forms.CheckBox
    Friend WithEvents chkProgramLockAntennaSocket As System.Windows.Forms.CheckBox
    Friend WithEvents chkProgramLockPowerSetting As System.Windows.Forms.CheckBox
    Friend WithEvents chkProgramLockOperatingMode As System.Windows.Forms.CheckBox
    Friend WithEvents chkProgramLockChannelLabel As System.Windows.Forms.CheckBox
    Friend WithEvents chkProgramLockTxFreq As System.Windows.Forms.CheckBox
    Friend WithEvents chkProgramLockRxFreq As System.Windows.Forms.CheckBox
    Friend WithEvents DatagridChannel As CustomDataGrid.CustomDataGrid
    Friend WithEvents lblChannelCount As System.Windows.Forms.Label
    Friend WithEvents radNoiseReductionStrong As System.Windows.Forms.RadioButton
    Friend WithEvents radNoiseReductionWeak As System.Windows.Forms.RadioButton
    Friend WithEvents chkStandardLockAddressBooks As System.Windows.Forms.CheckBox
    Friend WithEvents chkStandardLockCallHistory As System.Windows.Forms.CheckBox
    Friend WithEvents lstChannelsAvailable As System.Windows.Forms.ListBox
    Friend WithEvents lstChannelsUnavailable As System.Windows.Forms.ListBox
    Friend WithEvents lstScanTableLabel As System.Windows.Forms.ListBox
    Friend WithEvents lstChannelLabel As System.Windows.Forms.ListBox
    Friend WithEvents radNoiseBlankerOff As System.Windows.Forms.RadioButton
    Friend WithEvents TabPageExclusionZones As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblPhoneBookCurrentLabel As System.Windows.Forms.Label
    Friend WithEvents lblPhoneBookCurrentPhoneNumber As System.Windows.Forms.Label
    Friend WithEvents chkSelcallLockOEMPrivacyKey As System.Windows.Forms.CheckBox
    Friend WithEvents chkOEMPrivacyKey As System.Windows.Forms.CheckBox
    Friend WithEvents btnExclusionZoneAdd As System.Windows.Forms.Button
    Friend WithEvents btnExclusionZoneEdit As System.Windows.Forms.Button
    Friend WithEvents btnExclusionZoneDelete As System.Windows.Forms.Button
    Friend WithEvents DataGridExclusionZone As CustomDataGrid.CustomDataGrid
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents SelectionMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox28 As System.Windows.Forms.GroupBox
    Friend WithEvents cboSecurityLevel As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox35 As System.Windows.Forms.GroupBox
    Friend WithEvents chkOptionalIFFilterFitted As System.Windows.Forms.CheckBox
    Friend WithEvents radFilterTypeWide As System.Windows.Forms.RadioButton
    Friend WithEvents radFilterTypeNarrow As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TabPageSelfIDs As System.Windows.Forms.TabPage
    Friend WithEvents btnDeleteSelfID As System.Windows.Forms.Button
    Friend WithEvents btnEditSelfID As System.Windows.Forms.Button
    Friend WithEvents btnAddSelfID As System.Windows.Forms.Button
    Friend WithEvents lblSelfIDCount As System.Windows.Forms.Label
    Friend WithEvents DatagridSelfID As CustomDataGrid.CustomDataGrid
End Class
End Namespace
