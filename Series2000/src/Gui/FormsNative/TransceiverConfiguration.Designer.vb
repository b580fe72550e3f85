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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SelectionMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.TabPageChannels = New System.Windows.Forms.TabPage
        Me.TabPageScanTables = New System.Windows.Forms.TabPage
        Me.TabPageSelfIDs = New System.Windows.Forms.TabPage
        Me.TabPageContacts = New System.Windows.Forms.TabPage
        Me.TabPageLabels = New System.Windows.Forms.TabPage
        Me.TabPageExclusionZones = New System.Windows.Forms.TabPage
        Me.TabPageSettings1 = New System.Windows.Forms.TabPage
        Me.TabPageSettings2 = New System.Windows.Forms.TabPage
        Me.TabPageLocks1 = New System.Windows.Forms.TabPage
        Me.TabPageLocks2 = New System.Windows.Forms.TabPage
        Me.GroupBoxChannels = New System.Windows.Forms.GroupBox
        Me.DatagridChannel = New CustomDataGrid.CustomDataGrid
        Me.btnAddChannel = New System.Windows.Forms.Button
        Me.btnEditChannel = New System.Windows.Forms.Button
        Me.btnDeleteChannel = New System.Windows.Forms.Button
        Me.lblChannelCount = New System.Windows.Forms.Label
        Me.lblLabel1 = New System.Windows.Forms.Label
        Me.cboCurrentScanTable = New System.Windows.Forms.ComboBox
        Me.GroupBoxScanTables = New System.Windows.Forms.GroupBox
        Me.lblScanTable1 = New System.Windows.Forms.Label
        Me.lblScanTable2 = New System.Windows.Forms.Label
        Me.lblScanTable3 = New System.Windows.Forms.Label
        Me.lblScanTable4 = New System.Windows.Forms.Label
        Me.lblScanTable5 = New System.Windows.Forms.Label
        Me.lblScanTable6 = New System.Windows.Forms.Label
        Me.lblScanTable7 = New System.Windows.Forms.Label
        Me.lblScanTable8 = New System.Windows.Forms.Label
        Me.GroupBoxScanTableChannelInfo = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblScanTablesChannel = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblScanTablesRxFreq = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblScanTablesTxFreq = New System.Windows.Forms.Label
        Me.GroupBoxScanTableChannelEntries = New System.Windows.Forms.GroupBox
        Me.lblLabel2 = New System.Windows.Forms.Label
        Me.lstChannelsAvailable = New System.Windows.Forms.ListBox
        Me.btnAddToScanTable = New System.Windows.Forms.Button
        Me.btnRemoveFromScanTable = New System.Windows.Forms.Button
        Me.lblLabel3 = New System.Windows.Forms.Label
        Me.lstChannelsUnavailable = New System.Windows.Forms.ListBox
        Me.DatagridSelfID = New CustomDataGrid.CustomDataGrid
        Me.btnAddSelfID = New System.Windows.Forms.Button
        Me.btnEditSelfID = New System.Windows.Forms.Button
        Me.btnDeleteSelfID = New System.Windows.Forms.Button
        Me.lblSelfIDCount = New System.Windows.Forms.Label
        Me.GroupBoxIDBook = New System.Windows.Forms.GroupBox
        Me.DatagridIDBook = New CustomDataGrid.CustomDataGrid
        Me.btnAddIDEntry = New System.Windows.Forms.Button
        Me.btnEditIDEntry = New System.Windows.Forms.Button
        Me.btnDeleteIDEntry = New System.Windows.Forms.Button
        Me.lblIdBookCount = New System.Windows.Forms.Label
        Me.GroupBoxPhoneBook = New System.Windows.Forms.GroupBox
        Me.lstPhoneBook = New System.Windows.Forms.ListBox
        Me.btnAddPhoneBook = New System.Windows.Forms.Button
        Me.btnEditPhoneBook = New System.Windows.Forms.Button
        Me.btnDeletePhoneBook = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblPhoneBookCurrentLabel = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblPhoneBookCurrentPhoneNumber = New System.Windows.Forms.Label
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.lstChannelLabel = New System.Windows.Forms.ListBox
        Me.btnAddChannelLabel = New System.Windows.Forms.Button
        Me.btnEditChannelLabel = New System.Windows.Forms.Button
        Me.btnDeleteChannelLabel = New System.Windows.Forms.Button
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.lstScanTableLabel = New System.Windows.Forms.ListBox
        Me.btnEditScanTableLabel = New System.Windows.Forms.Button
        Me.DataGridExclusionZone = New CustomDataGrid.CustomDataGrid
        Me.btnExclusionZoneAdd = New System.Windows.Forms.Button
        Me.btnExclusionZoneEdit = New System.Windows.Forms.Button
        Me.btnExclusionZoneDelete = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkSecureMode = New System.Windows.Forms.CheckBox
        Me.chkPinEnabled = New System.Windows.Forms.CheckBox
        Me.chkRs232Out = New System.Windows.Forms.CheckBox
        Me.chkGpsEnabled = New System.Windows.Forms.CheckBox
        Me.chkAleEnabled = New System.Windows.Forms.CheckBox
        Me.chkPreProgrammedOverwrite = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblAudioBandwidth = New System.Windows.Forms.Label
        Me.TrkBrAudioBandwidth = New System.Windows.Forms.TrackBar
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblLineOutLevel = New System.Windows.Forms.Label
        Me.TrkBrLineOutLevel = New System.Windows.Forms.TrackBar
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblLineInLevel = New System.Windows.Forms.Label
        Me.TrkBrLineInLevel = New System.Windows.Forms.TrackBar
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.radBeepLevelOff = New System.Windows.Forms.RadioButton
        Me.radBeepLevelLow = New System.Windows.Forms.RadioButton
        Me.radBeepLevelHigh = New System.Windows.Forms.RadioButton
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.radRxConfigIntAudio = New System.Windows.Forms.RadioButton
        Me.radRxConfigExtAudio = New System.Windows.Forms.RadioButton
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.radTxConfigLocal = New System.Windows.Forms.RadioButton
        Me.radTxConfigRemote = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.radLineAudioFollowsMute = New System.Windows.Forms.RadioButton
        Me.radLineAudioUnmuted = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.radMicFunctionDisabled = New System.Windows.Forms.RadioButton
        Me.radMicFunctionChannelControl = New System.Windows.Forms.RadioButton
        Me.radMicFunctionVolumeControl = New System.Windows.Forms.RadioButton
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.radMuteStateNone = New System.Windows.Forms.RadioButton
        Me.radMuteStateSelcallMute = New System.Windows.Forms.RadioButton
        Me.radMuteStateSyllabicMute = New System.Windows.Forms.RadioButton
        Me.radMuteStateSSLMute = New System.Windows.Forms.RadioButton
        Me.chkSelcallEnabled = New System.Windows.Forms.CheckBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.chkSyllabicMuteEnabled = New System.Windows.Forms.CheckBox
        Me.radSyllabicMuteLow = New System.Windows.Forms.RadioButton
        Me.radSyllabicMuteMedium = New System.Windows.Forms.RadioButton
        Me.radSyllabicMuteHigh = New System.Windows.Forms.RadioButton
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.chkSSLEnabled = New System.Windows.Forms.CheckBox
        Me.radSSLLow = New System.Windows.Forms.RadioButton
        Me.radSSLMedium = New System.Windows.Forms.RadioButton
        Me.radSSLHigh = New System.Windows.Forms.RadioButton
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.chkNoiseReductionEnabled = New System.Windows.Forms.CheckBox
        Me.radNoiseReductionWeak = New System.Windows.Forms.RadioButton
        Me.radNoiseReductionMedium = New System.Windows.Forms.RadioButton
        Me.radNoiseReductionStrong = New System.Windows.Forms.RadioButton
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.radNoiseBlankerOff = New System.Windows.Forms.RadioButton
        Me.radNoiseBlankerOn = New System.Windows.Forms.RadioButton
        Me.GroupBox16 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblBacklightLevel = New System.Windows.Forms.Label
        Me.TrkBrBacklightLevel = New System.Windows.Forms.TrackBar
        Me.Label18 = New System.Windows.Forms.Label
        Me.lblBacklightTimeout = New System.Windows.Forms.Label
        Me.TrkBrBacklightTimeout = New System.Windows.Forms.TrackBar
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.chkScanning = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboDefaultScanTable = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblScanRate = New System.Windows.Forms.Label
        Me.TrkBrScanRate = New System.Windows.Forms.TrackBar
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblScanDwell = New System.Windows.Forms.Label
        Me.TrkBrScanDwell = New System.Windows.Forms.TrackBar
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblScanResume = New System.Windows.Forms.Label
        Me.TrkBrScanResume = New System.Windows.Forms.TrackBar
        Me.GroupBox18 = New System.Windows.Forms.GroupBox
        Me.chkPreamp = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblClarifierLimit = New System.Windows.Forms.Label
        Me.TrkBrClarifierLimit = New System.Windows.Forms.TrackBar
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblTransmitPower = New System.Windows.Forms.Label
        Me.TrkBrTransmitPower = New System.Windows.Forms.TrackBar
        Me.GroupBox35 = New System.Windows.Forms.GroupBox
        Me.chkOptionalIFFilterFitted = New System.Windows.Forms.CheckBox
        Me.radFilterTypeNarrow = New System.Windows.Forms.RadioButton
        Me.radFilterTypeWide = New System.Windows.Forms.RadioButton
        Me.GroupBox19 = New System.Windows.Forms.GroupBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.cboAntennaType = New System.Windows.Forms.ComboBox
        Me.chkAntenna2Fitted = New System.Windows.Forms.CheckBox
        Me.GroupBox28 = New System.Windows.Forms.GroupBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.lblSelcallPreamble = New System.Windows.Forms.Label
        Me.TrkBrSelcallPreamble = New System.Windows.Forms.TrackBar
        Me.chkEmergencyTransceiver = New System.Windows.Forms.CheckBox
        Me.chkOEMPrivacyKey = New System.Windows.Forms.CheckBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.cboSecurityLevel = New System.Windows.Forms.ComboBox
        Me.GroupBox20 = New System.Windows.Forms.GroupBox
        Me.chkSelcallTxAudioOff = New System.Windows.Forms.RadioButton
        Me.chkSelcallTxAudioLow = New System.Windows.Forms.RadioButton
        Me.chkSelcallTxAudioHigh = New System.Windows.Forms.RadioButton
        Me.GroupBox21 = New System.Windows.Forms.GroupBox
        Me.chkGroupCallsSubGroup = New System.Windows.Forms.CheckBox
        Me.chkGroupCallsGroup = New System.Windows.Forms.CheckBox
        Me.chkGroupCallsAllCalls = New System.Windows.Forms.CheckBox
        Me.GroupBox22 = New System.Windows.Forms.GroupBox
        Me.chkPttOverBeep = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.lblPttTimeout = New System.Windows.Forms.Label
        Me.TrkBrPttTimeout = New System.Windows.Forms.TrackBar
        Me.GroupBox23 = New System.Windows.Forms.GroupBox
        Me.chkExternalAlarmFitted = New System.Windows.Forms.CheckBox
        Me.radExternalAlarmTypeIntermittent = New System.Windows.Forms.RadioButton
        Me.radExternalAlarmTypeLatched = New System.Windows.Forms.RadioButton
        Me.GroupBoxProtectedGeneralMenuLocks = New System.Windows.Forms.GroupBox
        Me.chkGeneralLockMicUpDownKeys = New System.Windows.Forms.CheckBox
        Me.chkGeneralLockTxOverBeep = New System.Windows.Forms.CheckBox
        Me.chkGeneralLockTransmitTimeout = New System.Windows.Forms.CheckBox
        Me.chkGeneralLockChannelLabels = New System.Windows.Forms.CheckBox
        Me.chkGeneralLockBiteTest = New System.Windows.Forms.CheckBox
        Me.chkGeneralLockOptionInstallation = New System.Windows.Forms.CheckBox
        Me.chkGeneralLockHoppingPin = New System.Windows.Forms.CheckBox
        Me.chkGeneralLockUploadPack = New System.Windows.Forms.CheckBox
        Me.GroupBox24 = New System.Windows.Forms.GroupBox
        Me.chkMuteLockSyllabicMuteSensitivity = New System.Windows.Forms.CheckBox
        Me.chkMuteLockSignalStrengthMuteLevel = New System.Windows.Forms.CheckBox
        Me.GroupBoxProtectedScanTableMenuLocks = New System.Windows.Forms.GroupBox
        Me.chkScanTableLockScanTable1 = New System.Windows.Forms.CheckBox
        Me.chkScanTableLockScanTable2 = New System.Windows.Forms.CheckBox
        Me.chkScanTableLockScanTable3 = New System.Windows.Forms.CheckBox
        Me.chkScanTableLockScanTable4 = New System.Windows.Forms.CheckBox
        Me.chkScanTableLockScanTable5 = New System.Windows.Forms.CheckBox
        Me.chkScanTableLockScanTable6 = New System.Windows.Forms.CheckBox
        Me.chkScanTableLockScanTable7 = New System.Windows.Forms.CheckBox
        Me.chkScanTableLockScanTable8 = New System.Windows.Forms.CheckBox
        Me.chkScanTableLockAddEntry = New System.Windows.Forms.CheckBox
        Me.chkScanTableLockChangeLabel = New System.Windows.Forms.CheckBox
        Me.GroupBox25 = New System.Windows.Forms.GroupBox
        Me.chkScanLockScanRate = New System.Windows.Forms.CheckBox
        Me.chkScanLockScanDwell = New System.Windows.Forms.CheckBox
        Me.chkScanLockScanResumeTime = New System.Windows.Forms.CheckBox
        Me.chkScanLockScanSelect = New System.Windows.Forms.CheckBox
        Me.GroupBoxProtectedSelcallMenuLocks = New System.Windows.Forms.GroupBox
        Me.chkSelcallLockTxcvr = New System.Windows.Forms.CheckBox
        Me.chkSelcallLockPreamble = New System.Windows.Forms.CheckBox
        Me.chkSelcallLockSelAudioInTx = New System.Windows.Forms.CheckBox
        Me.chkSelcallLockAlarm = New System.Windows.Forms.CheckBox
        Me.chkSelcallLockSelcallMMSI = New System.Windows.Forms.CheckBox
        Me.chkSelcallLockOEMPrivacyKey = New System.Windows.Forms.CheckBox
        Me.GroupBox26 = New System.Windows.Forms.GroupBox
        Me.chkAudioLockScramblerCode = New System.Windows.Forms.CheckBox
        Me.chkAudioLockAudioBandwidth = New System.Windows.Forms.CheckBox
        Me.chkAudioLockBeepLevel = New System.Windows.Forms.CheckBox
        Me.chkAudioLockRxConfig = New System.Windows.Forms.CheckBox
        Me.chkAudioLockTxConfig = New System.Windows.Forms.CheckBox
        Me.chkAudioLockLineAudio = New System.Windows.Forms.CheckBox
        Me.chkAudioLockNoiseReduction = New System.Windows.Forms.CheckBox
        Me.GroupBoxProtectedIOMenuLocks = New System.Windows.Forms.GroupBox
        Me.chkIOLockRs232Out = New System.Windows.Forms.CheckBox
        Me.chkIOLockExtAlarmType = New System.Windows.Forms.CheckBox
        Me.chkIOLockAntennaType = New System.Windows.Forms.CheckBox
        Me.chkIOLockGps = New System.Windows.Forms.CheckBox
        Me.chkIOLockLineOutLevel = New System.Windows.Forms.CheckBox
        Me.chkIOLockLineInLevel = New System.Windows.Forms.CheckBox
        Me.GroupBox27 = New System.Windows.Forms.GroupBox
        Me.chkRfLockRxPreamp = New System.Windows.Forms.CheckBox
        Me.chkRfLockClarifyRange = New System.Windows.Forms.CheckBox
        Me.chkRfLockNoiseBlanker = New System.Windows.Forms.CheckBox
        Me.chkRfLockPowerLevel = New System.Windows.Forms.CheckBox
        Me.GroupBox29 = New System.Windows.Forms.GroupBox
        Me.chkProgramLockRxFreq = New System.Windows.Forms.CheckBox
        Me.chkProgramLockTxFreq = New System.Windows.Forms.CheckBox
        Me.chkProgramLockChannelLabel = New System.Windows.Forms.CheckBox
        Me.chkProgramLockOperatingMode = New System.Windows.Forms.CheckBox
        Me.chkProgramLockPowerSetting = New System.Windows.Forms.CheckBox
        Me.chkProgramLockAntennaSocket = New System.Windows.Forms.CheckBox
        Me.chkProgramLockSelcallFormat = New System.Windows.Forms.CheckBox
        Me.GroupBox30 = New System.Windows.Forms.GroupBox
        Me.chkStandardLockDisplayOptions = New System.Windows.Forms.CheckBox
        Me.chkStandardLockCallHistory = New System.Windows.Forms.CheckBox
        Me.chkStandardLockAddressBooks = New System.Windows.Forms.CheckBox
        Me.GroupBox31 = New System.Windows.Forms.GroupBox
        Me.chkModeLockUSB = New System.Windows.Forms.CheckBox
        Me.chkModeLockLSB = New System.Windows.Forms.CheckBox
        Me.chkModeLockAM = New System.Windows.Forms.CheckBox
        Me.chkModeLockCW = New System.Windows.Forms.CheckBox
        Me.chkModeLockFSK = New System.Windows.Forms.CheckBox
        Me.GroupBox32 = New System.Windows.Forms.GroupBox
        Me.chkKeyLockChannel = New System.Windows.Forms.CheckBox
        Me.chkKeyLockMode = New System.Windows.Forms.CheckBox
        Me.chkKeyLockMute = New System.Windows.Forms.CheckBox
        Me.chkKeyLockScan = New System.Windows.Forms.CheckBox
        Me.chkKeyLockAlarm = New System.Windows.Forms.CheckBox
        Me.chkKeyLockRxScroll = New System.Windows.Forms.CheckBox
        CType(Me.DatagridChannel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DatagridSelfID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DatagridIDBook, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridExclusionZone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrAudioBandwidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrLineOutLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrLineInLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrBacklightLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrBacklightTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrScanRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrScanDwell, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrScanResume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrClarifierLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrTransmitPower, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrSelcallPreamble, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBrPttTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageChannels.SuspendLayout()
        Me.TabPageScanTables.SuspendLayout()
        Me.TabPageSelfIDs.SuspendLayout()
        Me.TabPageContacts.SuspendLayout()
        Me.TabPageLabels.SuspendLayout()
        Me.TabPageExclusionZones.SuspendLayout()
        Me.TabPageSettings1.SuspendLayout()
        Me.TabPageSettings2.SuspendLayout()
        Me.TabPageLocks1.SuspendLayout()
        Me.TabPageLocks2.SuspendLayout()
        Me.GroupBoxChannels.SuspendLayout()
        Me.GroupBoxScanTables.SuspendLayout()
        Me.GroupBoxScanTableChannelInfo.SuspendLayout()
        Me.GroupBoxScanTableChannelEntries.SuspendLayout()
        Me.GroupBoxIDBook.SuspendLayout()
        Me.GroupBoxPhoneBook.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox35.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox28.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBoxProtectedGeneralMenuLocks.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.GroupBoxProtectedScanTableMenuLocks.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.GroupBoxProtectedSelcallMenuLocks.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.GroupBoxProtectedIOMenuLocks.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        Me.GroupBox29.SuspendLayout()
        Me.GroupBox30.SuspendLayout()
        Me.GroupBox31.SuspendLayout()
        Me.GroupBox32.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectionMenu
        '
        Me.SelectionMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Select All"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Clear All"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnOK)
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 556)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(904, 44)
        Me.Panel2.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageChannels)
        Me.TabControl1.Controls.Add(Me.TabPageScanTables)
        Me.TabControl1.Controls.Add(Me.TabPageSelfIDs)
        Me.TabControl1.Controls.Add(Me.TabPageContacts)
        Me.TabControl1.Controls.Add(Me.TabPageLabels)
        Me.TabControl1.Controls.Add(Me.TabPageExclusionZones)
        Me.TabControl1.Controls.Add(Me.TabPageSettings1)
        Me.TabControl1.Controls.Add(Me.TabPageSettings2)
        Me.TabControl1.Controls.Add(Me.TabPageLocks1)
        Me.TabControl1.Controls.Add(Me.TabPageLocks2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(904, 556)
        Me.TabControl1.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(728, 10)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(816, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'TabPageChannels
        '
        Me.TabPageChannels.Controls.Add(Me.GroupBoxChannels)
        Me.TabPageChannels.Location = New System.Drawing.Point(4, 22)
        Me.TabPageChannels.Name = "TabPageChannels"
        Me.TabPageChannels.Size = New System.Drawing.Size(896, 530)
        Me.TabPageChannels.TabIndex = 0
        Me.TabPageChannels.Text = "Channels"
        '
        'TabPageScanTables
        '
        Me.TabPageScanTables.Controls.Add(Me.lblLabel1)
        Me.TabPageScanTables.Controls.Add(Me.cboCurrentScanTable)
        Me.TabPageScanTables.Controls.Add(Me.GroupBoxScanTables)
        Me.TabPageScanTables.Controls.Add(Me.GroupBoxScanTableChannelInfo)
        Me.TabPageScanTables.Controls.Add(Me.GroupBoxScanTableChannelEntries)
        Me.TabPageScanTables.Location = New System.Drawing.Point(4, 22)
        Me.TabPageScanTables.Name = "TabPageScanTables"
        Me.TabPageScanTables.Size = New System.Drawing.Size(896, 530)
        Me.TabPageScanTables.TabIndex = 1
        Me.TabPageScanTables.Text = "Scan Tables"
        '
        'TabPageSelfIDs
        '
        Me.TabPageSelfIDs.Controls.Add(Me.DatagridSelfID)
        Me.TabPageSelfIDs.Controls.Add(Me.btnAddSelfID)
        Me.TabPageSelfIDs.Controls.Add(Me.btnEditSelfID)
        Me.TabPageSelfIDs.Controls.Add(Me.btnDeleteSelfID)
        Me.TabPageSelfIDs.Controls.Add(Me.lblSelfIDCount)
        Me.TabPageSelfIDs.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSelfIDs.Name = "TabPageSelfIDs"
        Me.TabPageSelfIDs.Size = New System.Drawing.Size(896, 530)
        Me.TabPageSelfIDs.TabIndex = 2
        Me.TabPageSelfIDs.Text = "Self IDs"
        '
        'TabPageContacts
        '
        Me.TabPageContacts.Controls.Add(Me.GroupBoxIDBook)
        Me.TabPageContacts.Controls.Add(Me.GroupBoxPhoneBook)
        Me.TabPageContacts.Location = New System.Drawing.Point(4, 22)
        Me.TabPageContacts.Name = "TabPageContacts"
        Me.TabPageContacts.Size = New System.Drawing.Size(896, 530)
        Me.TabPageContacts.TabIndex = 3
        Me.TabPageContacts.Text = "Contacts"
        '
        'TabPageLabels
        '
        Me.TabPageLabels.Controls.Add(Me.GroupBox8)
        Me.TabPageLabels.Controls.Add(Me.GroupBox9)
        Me.TabPageLabels.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLabels.Name = "TabPageLabels"
        Me.TabPageLabels.Size = New System.Drawing.Size(896, 530)
        Me.TabPageLabels.TabIndex = 4
        Me.TabPageLabels.Text = "Labels"
        '
        'TabPageExclusionZones
        '
        Me.TabPageExclusionZones.Controls.Add(Me.DataGridExclusionZone)
        Me.TabPageExclusionZones.Controls.Add(Me.btnExclusionZoneAdd)
        Me.TabPageExclusionZones.Controls.Add(Me.btnExclusionZoneEdit)
        Me.TabPageExclusionZones.Controls.Add(Me.btnExclusionZoneDelete)
        Me.TabPageExclusionZones.Location = New System.Drawing.Point(4, 22)
        Me.TabPageExclusionZones.Name = "TabPageExclusionZones"
        Me.TabPageExclusionZones.Size = New System.Drawing.Size(896, 530)
        Me.TabPageExclusionZones.TabIndex = 5
        Me.TabPageExclusionZones.Text = "Exclusion Zones"
        '
        'TabPageSettings1
        '
        Me.TabPageSettings1.Controls.Add(Me.GroupBox1)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox2)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox5)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox6)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox7)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox3)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox4)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox10)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox11)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox12)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox14)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox15)
        Me.TabPageSettings1.Controls.Add(Me.GroupBox16)
        Me.TabPageSettings1.AutoScroll = True
        Me.TabPageSettings1.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSettings1.Name = "TabPageSettings1"
        Me.TabPageSettings1.Size = New System.Drawing.Size(896, 530)
        Me.TabPageSettings1.TabIndex = 6
        Me.TabPageSettings1.Text = "Audio"
        '
        'TabPageSettings2
        '
        Me.TabPageSettings2.Controls.Add(Me.GroupBox17)
        Me.TabPageSettings2.Controls.Add(Me.GroupBox18)
        Me.TabPageSettings2.Controls.Add(Me.GroupBox35)
        Me.TabPageSettings2.Controls.Add(Me.GroupBox19)
        Me.TabPageSettings2.Controls.Add(Me.GroupBox28)
        Me.TabPageSettings2.Controls.Add(Me.GroupBox20)
        Me.TabPageSettings2.Controls.Add(Me.GroupBox21)
        Me.TabPageSettings2.Controls.Add(Me.GroupBox22)
        Me.TabPageSettings2.Controls.Add(Me.GroupBox23)
        Me.TabPageSettings2.AutoScroll = True
        Me.TabPageSettings2.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSettings2.Name = "TabPageSettings2"
        Me.TabPageSettings2.Size = New System.Drawing.Size(896, 530)
        Me.TabPageSettings2.TabIndex = 7
        Me.TabPageSettings2.Text = "Settings"
        '
        'TabPageLocks1
        '
        Me.TabPageLocks1.Controls.Add(Me.GroupBoxProtectedGeneralMenuLocks)
        Me.TabPageLocks1.Controls.Add(Me.GroupBox24)
        Me.TabPageLocks1.Controls.Add(Me.GroupBoxProtectedScanTableMenuLocks)
        Me.TabPageLocks1.Controls.Add(Me.GroupBox25)
        Me.TabPageLocks1.Controls.Add(Me.GroupBoxProtectedSelcallMenuLocks)
        Me.TabPageLocks1.Controls.Add(Me.GroupBox26)
        Me.TabPageLocks1.Controls.Add(Me.GroupBoxProtectedIOMenuLocks)
        Me.TabPageLocks1.Controls.Add(Me.GroupBox27)
        Me.TabPageLocks1.AutoScroll = True
        Me.TabPageLocks1.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLocks1.Name = "TabPageLocks1"
        Me.TabPageLocks1.Size = New System.Drawing.Size(896, 530)
        Me.TabPageLocks1.TabIndex = 8
        Me.TabPageLocks1.Text = "Menu Locks"
        '
        'TabPageLocks2
        '
        Me.TabPageLocks2.Controls.Add(Me.GroupBox29)
        Me.TabPageLocks2.Controls.Add(Me.GroupBox30)
        Me.TabPageLocks2.Controls.Add(Me.GroupBox31)
        Me.TabPageLocks2.Controls.Add(Me.GroupBox32)
        Me.TabPageLocks2.AutoScroll = True
        Me.TabPageLocks2.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLocks2.Name = "TabPageLocks2"
        Me.TabPageLocks2.Size = New System.Drawing.Size(896, 530)
        Me.TabPageLocks2.TabIndex = 9
        Me.TabPageLocks2.Text = "Mode and Key Locks"
        '
        'GroupBoxChannels
        '
        Me.GroupBoxChannels.Controls.Add(Me.DatagridChannel)
        Me.GroupBoxChannels.Controls.Add(Me.btnAddChannel)
        Me.GroupBoxChannels.Controls.Add(Me.btnEditChannel)
        Me.GroupBoxChannels.Controls.Add(Me.btnDeleteChannel)
        Me.GroupBoxChannels.Controls.Add(Me.lblChannelCount)
        Me.GroupBoxChannels.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxChannels.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxChannels.Name = "GroupBoxChannels"
        Me.GroupBoxChannels.Size = New System.Drawing.Size(880, 514)
        Me.GroupBoxChannels.TabIndex = 0
        Me.GroupBoxChannels.Text = "Channels"
        '
        'DatagridChannel
        '
        Me.DatagridChannel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatagridChannel.AllowNavigation = False
        Me.DatagridChannel.CaptionVisible = False
        Me.DatagridChannel.DataMember = ""
        Me.DatagridChannel.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DatagridChannel.Location = New System.Drawing.Point(8, 20)
        Me.DatagridChannel.Name = "DatagridChannel"
        Me.DatagridChannel.Size = New System.Drawing.Size(864, 444)
        Me.DatagridChannel.TabIndex = 0
        '
        'btnAddChannel
        '
        Me.btnAddChannel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddChannel.Location = New System.Drawing.Point(8, 474)
        Me.btnAddChannel.Name = "btnAddChannel"
        Me.btnAddChannel.Size = New System.Drawing.Size(80, 26)
        Me.btnAddChannel.TabIndex = 1
        Me.btnAddChannel.Text = "Add"
        '
        'btnEditChannel
        '
        Me.btnEditChannel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditChannel.Location = New System.Drawing.Point(96, 474)
        Me.btnEditChannel.Name = "btnEditChannel"
        Me.btnEditChannel.Size = New System.Drawing.Size(80, 26)
        Me.btnEditChannel.TabIndex = 2
        Me.btnEditChannel.Text = "Edit"
        '
        'btnDeleteChannel
        '
        Me.btnDeleteChannel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteChannel.Location = New System.Drawing.Point(184, 474)
        Me.btnDeleteChannel.Name = "btnDeleteChannel"
        Me.btnDeleteChannel.Size = New System.Drawing.Size(80, 26)
        Me.btnDeleteChannel.TabIndex = 3
        Me.btnDeleteChannel.Text = "Delete"
        '
        'lblChannelCount
        '
        Me.lblChannelCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblChannelCount.Location = New System.Drawing.Point(672, 478)
        Me.lblChannelCount.Name = "lblChannelCount"
        Me.lblChannelCount.Size = New System.Drawing.Size(200, 20)
        Me.lblChannelCount.TabIndex = 4
        Me.lblChannelCount.Text = ""
        Me.lblChannelCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLabel1
        '
        Me.lblLabel1.Location = New System.Drawing.Point(8, 12)
        Me.lblLabel1.Name = "lblLabel1"
        Me.lblLabel1.Size = New System.Drawing.Size(80, 20)
        Me.lblLabel1.TabIndex = 0
        Me.lblLabel1.Text = "Scan Table:"
        '
        'cboCurrentScanTable
        '
        Me.cboCurrentScanTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrentScanTable.Location = New System.Drawing.Point(96, 10)
        Me.cboCurrentScanTable.Name = "cboCurrentScanTable"
        Me.cboCurrentScanTable.Size = New System.Drawing.Size(144, 21)
        Me.cboCurrentScanTable.TabIndex = 1
        '
        'GroupBoxScanTables
        '
        Me.GroupBoxScanTables.Controls.Add(Me.lblScanTable1)
        Me.GroupBoxScanTables.Controls.Add(Me.lblScanTable2)
        Me.GroupBoxScanTables.Controls.Add(Me.lblScanTable3)
        Me.GroupBoxScanTables.Controls.Add(Me.lblScanTable4)
        Me.GroupBoxScanTables.Controls.Add(Me.lblScanTable5)
        Me.GroupBoxScanTables.Controls.Add(Me.lblScanTable6)
        Me.GroupBoxScanTables.Controls.Add(Me.lblScanTable7)
        Me.GroupBoxScanTables.Controls.Add(Me.lblScanTable8)
        Me.GroupBoxScanTables.Location = New System.Drawing.Point(8, 40)
        Me.GroupBoxScanTables.Name = "GroupBoxScanTables"
        Me.GroupBoxScanTables.Size = New System.Drawing.Size(232, 222)
        Me.GroupBoxScanTables.TabIndex = 2
        Me.GroupBoxScanTables.Text = "Scan Table Entries"
        '
        'lblScanTable1
        '
        Me.lblScanTable1.Location = New System.Drawing.Point(8, 20)
        Me.lblScanTable1.Name = "lblScanTable1"
        Me.lblScanTable1.Size = New System.Drawing.Size(216, 20)
        Me.lblScanTable1.TabIndex = 0
        Me.lblScanTable1.Text = ""
        '
        'lblScanTable2
        '
        Me.lblScanTable2.Location = New System.Drawing.Point(8, 44)
        Me.lblScanTable2.Name = "lblScanTable2"
        Me.lblScanTable2.Size = New System.Drawing.Size(216, 20)
        Me.lblScanTable2.TabIndex = 1
        Me.lblScanTable2.Text = ""
        '
        'lblScanTable3
        '
        Me.lblScanTable3.Location = New System.Drawing.Point(8, 68)
        Me.lblScanTable3.Name = "lblScanTable3"
        Me.lblScanTable3.Size = New System.Drawing.Size(216, 20)
        Me.lblScanTable3.TabIndex = 2
        Me.lblScanTable3.Text = ""
        '
        'lblScanTable4
        '
        Me.lblScanTable4.Location = New System.Drawing.Point(8, 92)
        Me.lblScanTable4.Name = "lblScanTable4"
        Me.lblScanTable4.Size = New System.Drawing.Size(216, 20)
        Me.lblScanTable4.TabIndex = 3
        Me.lblScanTable4.Text = ""
        '
        'lblScanTable5
        '
        Me.lblScanTable5.Location = New System.Drawing.Point(8, 116)
        Me.lblScanTable5.Name = "lblScanTable5"
        Me.lblScanTable5.Size = New System.Drawing.Size(216, 20)
        Me.lblScanTable5.TabIndex = 4
        Me.lblScanTable5.Text = ""
        '
        'lblScanTable6
        '
        Me.lblScanTable6.Location = New System.Drawing.Point(8, 140)
        Me.lblScanTable6.Name = "lblScanTable6"
        Me.lblScanTable6.Size = New System.Drawing.Size(216, 20)
        Me.lblScanTable6.TabIndex = 5
        Me.lblScanTable6.Text = ""
        '
        'lblScanTable7
        '
        Me.lblScanTable7.Location = New System.Drawing.Point(8, 164)
        Me.lblScanTable7.Name = "lblScanTable7"
        Me.lblScanTable7.Size = New System.Drawing.Size(216, 20)
        Me.lblScanTable7.TabIndex = 6
        Me.lblScanTable7.Text = ""
        '
        'lblScanTable8
        '
        Me.lblScanTable8.Location = New System.Drawing.Point(8, 188)
        Me.lblScanTable8.Name = "lblScanTable8"
        Me.lblScanTable8.Size = New System.Drawing.Size(216, 20)
        Me.lblScanTable8.TabIndex = 7
        Me.lblScanTable8.Text = ""
        '
        'GroupBoxScanTableChannelInfo
        '
        Me.GroupBoxScanTableChannelInfo.Controls.Add(Me.Label1)
        Me.GroupBoxScanTableChannelInfo.Controls.Add(Me.lblScanTablesChannel)
        Me.GroupBoxScanTableChannelInfo.Controls.Add(Me.Label2)
        Me.GroupBoxScanTableChannelInfo.Controls.Add(Me.lblScanTablesRxFreq)
        Me.GroupBoxScanTableChannelInfo.Controls.Add(Me.Label3)
        Me.GroupBoxScanTableChannelInfo.Controls.Add(Me.lblScanTablesTxFreq)
        Me.GroupBoxScanTableChannelInfo.Location = New System.Drawing.Point(8, 270)
        Me.GroupBoxScanTableChannelInfo.Name = "GroupBoxScanTableChannelInfo"
        Me.GroupBoxScanTableChannelInfo.Size = New System.Drawing.Size(232, 106)
        Me.GroupBoxScanTableChannelInfo.TabIndex = 3
        Me.GroupBoxScanTableChannelInfo.Text = "Selected Channel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Channel:"
        '
        'lblScanTablesChannel
        '
        Me.lblScanTablesChannel.Location = New System.Drawing.Point(76, 22)
        Me.lblScanTablesChannel.Name = "lblScanTablesChannel"
        Me.lblScanTablesChannel.Size = New System.Drawing.Size(148, 20)
        Me.lblScanTablesChannel.TabIndex = 1
        Me.lblScanTablesChannel.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "RX Freq:"
        '
        'lblScanTablesRxFreq
        '
        Me.lblScanTablesRxFreq.Location = New System.Drawing.Point(76, 48)
        Me.lblScanTablesRxFreq.Name = "lblScanTablesRxFreq"
        Me.lblScanTablesRxFreq.Size = New System.Drawing.Size(148, 20)
        Me.lblScanTablesRxFreq.TabIndex = 3
        Me.lblScanTablesRxFreq.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "TX Freq:"
        '
        'lblScanTablesTxFreq
        '
        Me.lblScanTablesTxFreq.Location = New System.Drawing.Point(76, 74)
        Me.lblScanTablesTxFreq.Name = "lblScanTablesTxFreq"
        Me.lblScanTablesTxFreq.Size = New System.Drawing.Size(148, 20)
        Me.lblScanTablesTxFreq.TabIndex = 5
        Me.lblScanTablesTxFreq.Text = ""
        '
        'GroupBoxScanTableChannelEntries
        '
        Me.GroupBoxScanTableChannelEntries.Controls.Add(Me.lblLabel2)
        Me.GroupBoxScanTableChannelEntries.Controls.Add(Me.lstChannelsAvailable)
        Me.GroupBoxScanTableChannelEntries.Controls.Add(Me.btnAddToScanTable)
        Me.GroupBoxScanTableChannelEntries.Controls.Add(Me.btnRemoveFromScanTable)
        Me.GroupBoxScanTableChannelEntries.Controls.Add(Me.lblLabel3)
        Me.GroupBoxScanTableChannelEntries.Controls.Add(Me.lstChannelsUnavailable)
        Me.GroupBoxScanTableChannelEntries.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxScanTableChannelEntries.Location = New System.Drawing.Point(248, 8)
        Me.GroupBoxScanTableChannelEntries.Name = "GroupBoxScanTableChannelEntries"
        Me.GroupBoxScanTableChannelEntries.Size = New System.Drawing.Size(640, 514)
        Me.GroupBoxScanTableChannelEntries.TabIndex = 4
        Me.GroupBoxScanTableChannelEntries.Text = "Channels"
        '
        'lblLabel2
        '
        Me.lblLabel2.Location = New System.Drawing.Point(8, 20)
        Me.lblLabel2.Name = "lblLabel2"
        Me.lblLabel2.Size = New System.Drawing.Size(284, 18)
        Me.lblLabel2.TabIndex = 0
        Me.lblLabel2.Text = "Not In Scan Table"
        '
        'lstChannelsAvailable
        '
        Me.lstChannelsAvailable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstChannelsAvailable.IntegralHeight = False
        Me.lstChannelsAvailable.Location = New System.Drawing.Point(8, 40)
        Me.lstChannelsAvailable.Name = "lstChannelsAvailable"
        Me.lstChannelsAvailable.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstChannelsAvailable.Size = New System.Drawing.Size(284, 466)
        Me.lstChannelsAvailable.TabIndex = 1
        '
        'btnAddToScanTable
        '
        Me.btnAddToScanTable.Location = New System.Drawing.Point(302, 160)
        Me.btnAddToScanTable.Name = "btnAddToScanTable"
        Me.btnAddToScanTable.Size = New System.Drawing.Size(36, 26)
        Me.btnAddToScanTable.TabIndex = 2
        Me.btnAddToScanTable.Text = ">"
        '
        'btnRemoveFromScanTable
        '
        Me.btnRemoveFromScanTable.Location = New System.Drawing.Point(302, 196)
        Me.btnRemoveFromScanTable.Name = "btnRemoveFromScanTable"
        Me.btnRemoveFromScanTable.Size = New System.Drawing.Size(36, 26)
        Me.btnRemoveFromScanTable.TabIndex = 3
        Me.btnRemoveFromScanTable.Text = "<"
        '
        'lblLabel3
        '
        Me.lblLabel3.Location = New System.Drawing.Point(348, 20)
        Me.lblLabel3.Name = "lblLabel3"
        Me.lblLabel3.Size = New System.Drawing.Size(284, 18)
        Me.lblLabel3.TabIndex = 4
        Me.lblLabel3.Text = "In Scan Table"
        '
        'lstChannelsUnavailable
        '
        Me.lstChannelsUnavailable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstChannelsUnavailable.IntegralHeight = False
        Me.lstChannelsUnavailable.Location = New System.Drawing.Point(348, 40)
        Me.lstChannelsUnavailable.Name = "lstChannelsUnavailable"
        Me.lstChannelsUnavailable.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstChannelsUnavailable.Size = New System.Drawing.Size(284, 466)
        Me.lstChannelsUnavailable.TabIndex = 5
        '
        'DatagridSelfID
        '
        Me.DatagridSelfID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatagridSelfID.AllowNavigation = False
        Me.DatagridSelfID.CaptionVisible = False
        Me.DatagridSelfID.DataMember = ""
        Me.DatagridSelfID.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DatagridSelfID.Location = New System.Drawing.Point(8, 8)
        Me.DatagridSelfID.Name = "DatagridSelfID"
        Me.DatagridSelfID.Size = New System.Drawing.Size(880, 468)
        Me.DatagridSelfID.TabIndex = 0
        '
        'btnAddSelfID
        '
        Me.btnAddSelfID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddSelfID.Location = New System.Drawing.Point(8, 486)
        Me.btnAddSelfID.Name = "btnAddSelfID"
        Me.btnAddSelfID.Size = New System.Drawing.Size(80, 26)
        Me.btnAddSelfID.TabIndex = 1
        Me.btnAddSelfID.Text = "Add"
        '
        'btnEditSelfID
        '
        Me.btnEditSelfID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditSelfID.Location = New System.Drawing.Point(96, 486)
        Me.btnEditSelfID.Name = "btnEditSelfID"
        Me.btnEditSelfID.Size = New System.Drawing.Size(80, 26)
        Me.btnEditSelfID.TabIndex = 2
        Me.btnEditSelfID.Text = "Edit"
        '
        'btnDeleteSelfID
        '
        Me.btnDeleteSelfID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteSelfID.Location = New System.Drawing.Point(184, 486)
        Me.btnDeleteSelfID.Name = "btnDeleteSelfID"
        Me.btnDeleteSelfID.Size = New System.Drawing.Size(80, 26)
        Me.btnDeleteSelfID.TabIndex = 3
        Me.btnDeleteSelfID.Text = "Delete"
        '
        'lblSelfIDCount
        '
        Me.lblSelfIDCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelfIDCount.Location = New System.Drawing.Point(688, 490)
        Me.lblSelfIDCount.Name = "lblSelfIDCount"
        Me.lblSelfIDCount.Size = New System.Drawing.Size(200, 20)
        Me.lblSelfIDCount.TabIndex = 4
        Me.lblSelfIDCount.Text = ""
        Me.lblSelfIDCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxIDBook
        '
        Me.GroupBoxIDBook.Controls.Add(Me.DatagridIDBook)
        Me.GroupBoxIDBook.Controls.Add(Me.btnAddIDEntry)
        Me.GroupBoxIDBook.Controls.Add(Me.btnEditIDEntry)
        Me.GroupBoxIDBook.Controls.Add(Me.btnDeleteIDEntry)
        Me.GroupBoxIDBook.Controls.Add(Me.lblIdBookCount)
        Me.GroupBoxIDBook.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxIDBook.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxIDBook.Name = "GroupBoxIDBook"
        Me.GroupBoxIDBook.Size = New System.Drawing.Size(880, 310)
        Me.GroupBoxIDBook.TabIndex = 0
        Me.GroupBoxIDBook.Text = "ID Book"
        '
        'DatagridIDBook
        '
        Me.DatagridIDBook.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatagridIDBook.AllowNavigation = False
        Me.DatagridIDBook.CaptionVisible = False
        Me.DatagridIDBook.DataMember = ""
        Me.DatagridIDBook.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DatagridIDBook.Location = New System.Drawing.Point(8, 20)
        Me.DatagridIDBook.Name = "DatagridIDBook"
        Me.DatagridIDBook.Size = New System.Drawing.Size(864, 240)
        Me.DatagridIDBook.TabIndex = 0
        '
        'btnAddIDEntry
        '
        Me.btnAddIDEntry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddIDEntry.Location = New System.Drawing.Point(8, 270)
        Me.btnAddIDEntry.Name = "btnAddIDEntry"
        Me.btnAddIDEntry.Size = New System.Drawing.Size(80, 26)
        Me.btnAddIDEntry.TabIndex = 1
        Me.btnAddIDEntry.Text = "Add"
        '
        'btnEditIDEntry
        '
        Me.btnEditIDEntry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditIDEntry.Location = New System.Drawing.Point(96, 270)
        Me.btnEditIDEntry.Name = "btnEditIDEntry"
        Me.btnEditIDEntry.Size = New System.Drawing.Size(80, 26)
        Me.btnEditIDEntry.TabIndex = 2
        Me.btnEditIDEntry.Text = "Edit"
        '
        'btnDeleteIDEntry
        '
        Me.btnDeleteIDEntry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteIDEntry.Location = New System.Drawing.Point(184, 270)
        Me.btnDeleteIDEntry.Name = "btnDeleteIDEntry"
        Me.btnDeleteIDEntry.Size = New System.Drawing.Size(80, 26)
        Me.btnDeleteIDEntry.TabIndex = 3
        Me.btnDeleteIDEntry.Text = "Delete"
        '
        'lblIdBookCount
        '
        Me.lblIdBookCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblIdBookCount.Location = New System.Drawing.Point(672, 274)
        Me.lblIdBookCount.Name = "lblIdBookCount"
        Me.lblIdBookCount.Size = New System.Drawing.Size(200, 20)
        Me.lblIdBookCount.TabIndex = 4
        Me.lblIdBookCount.Text = ""
        Me.lblIdBookCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxPhoneBook
        '
        Me.GroupBoxPhoneBook.Controls.Add(Me.lstPhoneBook)
        Me.GroupBoxPhoneBook.Controls.Add(Me.btnAddPhoneBook)
        Me.GroupBoxPhoneBook.Controls.Add(Me.btnEditPhoneBook)
        Me.GroupBoxPhoneBook.Controls.Add(Me.btnDeletePhoneBook)
        Me.GroupBoxPhoneBook.Controls.Add(Me.Label8)
        Me.GroupBoxPhoneBook.Controls.Add(Me.lblPhoneBookCurrentLabel)
        Me.GroupBoxPhoneBook.Controls.Add(Me.Label14)
        Me.GroupBoxPhoneBook.Controls.Add(Me.lblPhoneBookCurrentPhoneNumber)
        Me.GroupBoxPhoneBook.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxPhoneBook.Location = New System.Drawing.Point(8, 326)
        Me.GroupBoxPhoneBook.Name = "GroupBoxPhoneBook"
        Me.GroupBoxPhoneBook.Size = New System.Drawing.Size(880, 196)
        Me.GroupBoxPhoneBook.TabIndex = 1
        Me.GroupBoxPhoneBook.Text = "Phone Book"
        '
        'lstPhoneBook
        '
        Me.lstPhoneBook.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstPhoneBook.IntegralHeight = False
        Me.lstPhoneBook.Location = New System.Drawing.Point(8, 20)
        Me.lstPhoneBook.Name = "lstPhoneBook"
        Me.lstPhoneBook.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstPhoneBook.Size = New System.Drawing.Size(360, 168)
        Me.lstPhoneBook.TabIndex = 0
        '
        'btnAddPhoneBook
        '
        Me.btnAddPhoneBook.Location = New System.Drawing.Point(376, 20)
        Me.btnAddPhoneBook.Name = "btnAddPhoneBook"
        Me.btnAddPhoneBook.Size = New System.Drawing.Size(80, 26)
        Me.btnAddPhoneBook.TabIndex = 1
        Me.btnAddPhoneBook.Text = "Add"
        '
        'btnEditPhoneBook
        '
        Me.btnEditPhoneBook.Location = New System.Drawing.Point(376, 52)
        Me.btnEditPhoneBook.Name = "btnEditPhoneBook"
        Me.btnEditPhoneBook.Size = New System.Drawing.Size(80, 26)
        Me.btnEditPhoneBook.TabIndex = 2
        Me.btnEditPhoneBook.Text = "Edit"
        '
        'btnDeletePhoneBook
        '
        Me.btnDeletePhoneBook.Location = New System.Drawing.Point(376, 84)
        Me.btnDeletePhoneBook.Name = "btnDeletePhoneBook"
        Me.btnDeletePhoneBook.Size = New System.Drawing.Size(80, 26)
        Me.btnDeletePhoneBook.TabIndex = 3
        Me.btnDeletePhoneBook.Text = "Delete"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(472, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 20)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Label:"
        '
        'lblPhoneBookCurrentLabel
        '
        Me.lblPhoneBookCurrentLabel.Location = New System.Drawing.Point(572, 24)
        Me.lblPhoneBookCurrentLabel.Name = "lblPhoneBookCurrentLabel"
        Me.lblPhoneBookCurrentLabel.Size = New System.Drawing.Size(300, 20)
        Me.lblPhoneBookCurrentLabel.TabIndex = 5
        Me.lblPhoneBookCurrentLabel.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(472, 50)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 20)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "Phone Number:"
        '
        'lblPhoneBookCurrentPhoneNumber
        '
        Me.lblPhoneBookCurrentPhoneNumber.Location = New System.Drawing.Point(572, 50)
        Me.lblPhoneBookCurrentPhoneNumber.Name = "lblPhoneBookCurrentPhoneNumber"
        Me.lblPhoneBookCurrentPhoneNumber.Size = New System.Drawing.Size(300, 20)
        Me.lblPhoneBookCurrentPhoneNumber.TabIndex = 7
        Me.lblPhoneBookCurrentPhoneNumber.Text = ""
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.lstChannelLabel)
        Me.GroupBox8.Controls.Add(Me.btnAddChannelLabel)
        Me.GroupBox8.Controls.Add(Me.btnEditChannelLabel)
        Me.GroupBox8.Controls.Add(Me.btnDeleteChannelLabel)
        Me.GroupBox8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(436, 514)
        Me.GroupBox8.TabIndex = 0
        Me.GroupBox8.Text = "Channel Labels"
        '
        'lstChannelLabel
        '
        Me.lstChannelLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstChannelLabel.IntegralHeight = False
        Me.lstChannelLabel.Location = New System.Drawing.Point(8, 20)
        Me.lstChannelLabel.Name = "lstChannelLabel"
        Me.lstChannelLabel.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstChannelLabel.Size = New System.Drawing.Size(332, 486)
        Me.lstChannelLabel.TabIndex = 0
        '
        'btnAddChannelLabel
        '
        Me.btnAddChannelLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddChannelLabel.Location = New System.Drawing.Point(348, 20)
        Me.btnAddChannelLabel.Name = "btnAddChannelLabel"
        Me.btnAddChannelLabel.Size = New System.Drawing.Size(80, 26)
        Me.btnAddChannelLabel.TabIndex = 1
        Me.btnAddChannelLabel.Text = "Add"
        '
        'btnEditChannelLabel
        '
        Me.btnEditChannelLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditChannelLabel.Location = New System.Drawing.Point(348, 52)
        Me.btnEditChannelLabel.Name = "btnEditChannelLabel"
        Me.btnEditChannelLabel.Size = New System.Drawing.Size(80, 26)
        Me.btnEditChannelLabel.TabIndex = 2
        Me.btnEditChannelLabel.Text = "Edit"
        '
        'btnDeleteChannelLabel
        '
        Me.btnDeleteChannelLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteChannelLabel.Location = New System.Drawing.Point(348, 84)
        Me.btnDeleteChannelLabel.Name = "btnDeleteChannelLabel"
        Me.btnDeleteChannelLabel.Size = New System.Drawing.Size(80, 26)
        Me.btnDeleteChannelLabel.TabIndex = 3
        Me.btnDeleteChannelLabel.Text = "Delete"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.lstScanTableLabel)
        Me.GroupBox9.Controls.Add(Me.btnEditScanTableLabel)
        Me.GroupBox9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Location = New System.Drawing.Point(452, 8)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(436, 514)
        Me.GroupBox9.TabIndex = 1
        Me.GroupBox9.Text = "Scan Table Labels"
        '
        'lstScanTableLabel
        '
        Me.lstScanTableLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstScanTableLabel.IntegralHeight = False
        Me.lstScanTableLabel.Location = New System.Drawing.Point(8, 20)
        Me.lstScanTableLabel.Name = "lstScanTableLabel"
        Me.lstScanTableLabel.Size = New System.Drawing.Size(332, 486)
        Me.lstScanTableLabel.TabIndex = 0
        '
        'btnEditScanTableLabel
        '
        Me.btnEditScanTableLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditScanTableLabel.Location = New System.Drawing.Point(348, 20)
        Me.btnEditScanTableLabel.Name = "btnEditScanTableLabel"
        Me.btnEditScanTableLabel.Size = New System.Drawing.Size(80, 26)
        Me.btnEditScanTableLabel.TabIndex = 1
        Me.btnEditScanTableLabel.Text = "Edit"
        '
        'DataGridExclusionZone
        '
        Me.DataGridExclusionZone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridExclusionZone.AllowNavigation = False
        Me.DataGridExclusionZone.CaptionVisible = False
        Me.DataGridExclusionZone.DataMember = ""
        Me.DataGridExclusionZone.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridExclusionZone.Location = New System.Drawing.Point(8, 8)
        Me.DataGridExclusionZone.Name = "DataGridExclusionZone"
        Me.DataGridExclusionZone.Size = New System.Drawing.Size(880, 468)
        Me.DataGridExclusionZone.TabIndex = 0
        '
        'btnExclusionZoneAdd
        '
        Me.btnExclusionZoneAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExclusionZoneAdd.Location = New System.Drawing.Point(8, 486)
        Me.btnExclusionZoneAdd.Name = "btnExclusionZoneAdd"
        Me.btnExclusionZoneAdd.Size = New System.Drawing.Size(80, 26)
        Me.btnExclusionZoneAdd.TabIndex = 1
        Me.btnExclusionZoneAdd.Text = "Add"
        '
        'btnExclusionZoneEdit
        '
        Me.btnExclusionZoneEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExclusionZoneEdit.Location = New System.Drawing.Point(96, 486)
        Me.btnExclusionZoneEdit.Name = "btnExclusionZoneEdit"
        Me.btnExclusionZoneEdit.Size = New System.Drawing.Size(80, 26)
        Me.btnExclusionZoneEdit.TabIndex = 2
        Me.btnExclusionZoneEdit.Text = "Edit"
        '
        'btnExclusionZoneDelete
        '
        Me.btnExclusionZoneDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExclusionZoneDelete.Location = New System.Drawing.Point(184, 486)
        Me.btnExclusionZoneDelete.Name = "btnExclusionZoneDelete"
        Me.btnExclusionZoneDelete.Size = New System.Drawing.Size(80, 26)
        Me.btnExclusionZoneDelete.TabIndex = 3
        Me.btnExclusionZoneDelete.Text = "Delete"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkSecureMode)
        Me.GroupBox1.Controls.Add(Me.chkPinEnabled)
        Me.GroupBox1.Controls.Add(Me.chkRs232Out)
        Me.GroupBox1.Controls.Add(Me.chkGpsEnabled)
        Me.GroupBox1.Controls.Add(Me.chkAleEnabled)
        Me.GroupBox1.Controls.Add(Me.chkPreProgrammedOverwrite)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(212, 156)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Text = "General"
        '
        'chkSecureMode
        '
        Me.chkSecureMode.Location = New System.Drawing.Point(10, 18)
        Me.chkSecureMode.Name = "chkSecureMode"
        Me.chkSecureMode.Size = New System.Drawing.Size(192, 20)
        Me.chkSecureMode.TabIndex = 0
        Me.chkSecureMode.Text = "Secure Mode"
        '
        'chkPinEnabled
        '
        Me.chkPinEnabled.Location = New System.Drawing.Point(10, 40)
        Me.chkPinEnabled.Name = "chkPinEnabled"
        Me.chkPinEnabled.Size = New System.Drawing.Size(192, 20)
        Me.chkPinEnabled.TabIndex = 1
        Me.chkPinEnabled.Text = "PIN Enabled"
        '
        'chkRs232Out
        '
        Me.chkRs232Out.Location = New System.Drawing.Point(10, 62)
        Me.chkRs232Out.Name = "chkRs232Out"
        Me.chkRs232Out.Size = New System.Drawing.Size(192, 20)
        Me.chkRs232Out.TabIndex = 2
        Me.chkRs232Out.Text = "RS232 Output"
        '
        'chkGpsEnabled
        '
        Me.chkGpsEnabled.Location = New System.Drawing.Point(10, 84)
        Me.chkGpsEnabled.Name = "chkGpsEnabled"
        Me.chkGpsEnabled.Size = New System.Drawing.Size(192, 20)
        Me.chkGpsEnabled.TabIndex = 3
        Me.chkGpsEnabled.Text = "GPS Enabled"
        '
        'chkAleEnabled
        '
        Me.chkAleEnabled.Location = New System.Drawing.Point(10, 106)
        Me.chkAleEnabled.Name = "chkAleEnabled"
        Me.chkAleEnabled.Size = New System.Drawing.Size(192, 20)
        Me.chkAleEnabled.TabIndex = 4
        Me.chkAleEnabled.Text = "ALE Enabled"
        '
        'chkPreProgrammedOverwrite
        '
        Me.chkPreProgrammedOverwrite.Location = New System.Drawing.Point(10, 128)
        Me.chkPreProgrammedOverwrite.Name = "chkPreProgrammedOverwrite"
        Me.chkPreProgrammedOverwrite.Size = New System.Drawing.Size(192, 20)
        Me.chkPreProgrammedOverwrite.TabIndex = 5
        Me.chkPreProgrammedOverwrite.Text = "Overwrite Pre-programmed Channels"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.lblAudioBandwidth)
        Me.GroupBox2.Controls.Add(Me.TrkBrAudioBandwidth)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.lblLineOutLevel)
        Me.GroupBox2.Controls.Add(Me.TrkBrLineOutLevel)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.lblLineInLevel)
        Me.GroupBox2.Controls.Add(Me.TrkBrLineInLevel)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 172)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(212, 222)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Audio"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 18)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Audio Bandwidth"
        '
        'lblAudioBandwidth
        '
        Me.lblAudioBandwidth.Location = New System.Drawing.Point(108, 20)
        Me.lblAudioBandwidth.Name = "lblAudioBandwidth"
        Me.lblAudioBandwidth.Size = New System.Drawing.Size(94, 18)
        Me.lblAudioBandwidth.TabIndex = 1
        Me.lblAudioBandwidth.Text = ""
        Me.lblAudioBandwidth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrAudioBandwidth
        '
        Me.TrkBrAudioBandwidth.Location = New System.Drawing.Point(6, 38)
        Me.TrkBrAudioBandwidth.Name = "TrkBrAudioBandwidth"
        Me.TrkBrAudioBandwidth.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrAudioBandwidth.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 18)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Line Out Level"
        '
        'lblLineOutLevel
        '
        Me.lblLineOutLevel.Location = New System.Drawing.Point(108, 86)
        Me.lblLineOutLevel.Name = "lblLineOutLevel"
        Me.lblLineOutLevel.Size = New System.Drawing.Size(94, 18)
        Me.lblLineOutLevel.TabIndex = 4
        Me.lblLineOutLevel.Text = ""
        Me.lblLineOutLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrLineOutLevel
        '
        Me.TrkBrLineOutLevel.Location = New System.Drawing.Point(6, 104)
        Me.TrkBrLineOutLevel.Name = "TrkBrLineOutLevel"
        Me.TrkBrLineOutLevel.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrLineOutLevel.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 18)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Line In Level"
        '
        'lblLineInLevel
        '
        Me.lblLineInLevel.Location = New System.Drawing.Point(108, 152)
        Me.lblLineInLevel.Name = "lblLineInLevel"
        Me.lblLineInLevel.Size = New System.Drawing.Size(94, 18)
        Me.lblLineInLevel.TabIndex = 7
        Me.lblLineInLevel.Text = ""
        Me.lblLineInLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrLineInLevel
        '
        Me.TrkBrLineInLevel.Location = New System.Drawing.Point(6, 170)
        Me.TrkBrLineInLevel.Name = "TrkBrLineInLevel"
        Me.TrkBrLineInLevel.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrLineInLevel.TabIndex = 8
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.radBeepLevelOff)
        Me.GroupBox5.Controls.Add(Me.radBeepLevelLow)
        Me.GroupBox5.Controls.Add(Me.radBeepLevelHigh)
        Me.GroupBox5.Location = New System.Drawing.Point(228, 8)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(212, 90)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.Text = "Beep Level"
        '
        'radBeepLevelOff
        '
        Me.radBeepLevelOff.Location = New System.Drawing.Point(10, 18)
        Me.radBeepLevelOff.Name = "radBeepLevelOff"
        Me.radBeepLevelOff.Size = New System.Drawing.Size(192, 20)
        Me.radBeepLevelOff.TabIndex = 0
        Me.radBeepLevelOff.Text = "Off"
        '
        'radBeepLevelLow
        '
        Me.radBeepLevelLow.Location = New System.Drawing.Point(10, 40)
        Me.radBeepLevelLow.Name = "radBeepLevelLow"
        Me.radBeepLevelLow.Size = New System.Drawing.Size(192, 20)
        Me.radBeepLevelLow.TabIndex = 1
        Me.radBeepLevelLow.Text = "Low"
        '
        'radBeepLevelHigh
        '
        Me.radBeepLevelHigh.Location = New System.Drawing.Point(10, 62)
        Me.radBeepLevelHigh.Name = "radBeepLevelHigh"
        Me.radBeepLevelHigh.Size = New System.Drawing.Size(192, 20)
        Me.radBeepLevelHigh.TabIndex = 2
        Me.radBeepLevelHigh.Text = "High"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.radRxConfigIntAudio)
        Me.GroupBox6.Controls.Add(Me.radRxConfigExtAudio)
        Me.GroupBox6.Location = New System.Drawing.Point(228, 106)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(212, 68)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.Text = "Rx Configuration"
        '
        'radRxConfigIntAudio
        '
        Me.radRxConfigIntAudio.Location = New System.Drawing.Point(10, 18)
        Me.radRxConfigIntAudio.Name = "radRxConfigIntAudio"
        Me.radRxConfigIntAudio.Size = New System.Drawing.Size(192, 20)
        Me.radRxConfigIntAudio.TabIndex = 0
        Me.radRxConfigIntAudio.Text = "Internal Audio"
        '
        'radRxConfigExtAudio
        '
        Me.radRxConfigExtAudio.Location = New System.Drawing.Point(10, 40)
        Me.radRxConfigExtAudio.Name = "radRxConfigExtAudio"
        Me.radRxConfigExtAudio.Size = New System.Drawing.Size(192, 20)
        Me.radRxConfigExtAudio.TabIndex = 1
        Me.radRxConfigExtAudio.Text = "External Audio"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.radTxConfigLocal)
        Me.GroupBox7.Controls.Add(Me.radTxConfigRemote)
        Me.GroupBox7.Location = New System.Drawing.Point(228, 182)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(212, 68)
        Me.GroupBox7.TabIndex = 4
        Me.GroupBox7.Text = "Tx Configuration"
        '
        'radTxConfigLocal
        '
        Me.radTxConfigLocal.Location = New System.Drawing.Point(10, 18)
        Me.radTxConfigLocal.Name = "radTxConfigLocal"
        Me.radTxConfigLocal.Size = New System.Drawing.Size(192, 20)
        Me.radTxConfigLocal.TabIndex = 0
        Me.radTxConfigLocal.Text = "Local"
        '
        'radTxConfigRemote
        '
        Me.radTxConfigRemote.Location = New System.Drawing.Point(10, 40)
        Me.radTxConfigRemote.Name = "radTxConfigRemote"
        Me.radTxConfigRemote.Size = New System.Drawing.Size(192, 20)
        Me.radTxConfigRemote.TabIndex = 1
        Me.radTxConfigRemote.Text = "Remote"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.radLineAudioFollowsMute)
        Me.GroupBox3.Controls.Add(Me.radLineAudioUnmuted)
        Me.GroupBox3.Location = New System.Drawing.Point(228, 258)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(212, 68)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.Text = "Line Audio"
        '
        'radLineAudioFollowsMute
        '
        Me.radLineAudioFollowsMute.Location = New System.Drawing.Point(10, 18)
        Me.radLineAudioFollowsMute.Name = "radLineAudioFollowsMute"
        Me.radLineAudioFollowsMute.Size = New System.Drawing.Size(192, 20)
        Me.radLineAudioFollowsMute.TabIndex = 0
        Me.radLineAudioFollowsMute.Text = "Follows Mute"
        '
        'radLineAudioUnmuted
        '
        Me.radLineAudioUnmuted.Location = New System.Drawing.Point(10, 40)
        Me.radLineAudioUnmuted.Name = "radLineAudioUnmuted"
        Me.radLineAudioUnmuted.Size = New System.Drawing.Size(192, 20)
        Me.radLineAudioUnmuted.TabIndex = 1
        Me.radLineAudioUnmuted.Text = "Unmuted"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.radMicFunctionDisabled)
        Me.GroupBox4.Controls.Add(Me.radMicFunctionChannelControl)
        Me.GroupBox4.Controls.Add(Me.radMicFunctionVolumeControl)
        Me.GroupBox4.Location = New System.Drawing.Point(228, 334)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(212, 90)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.Text = "Mic Function"
        '
        'radMicFunctionDisabled
        '
        Me.radMicFunctionDisabled.Location = New System.Drawing.Point(10, 18)
        Me.radMicFunctionDisabled.Name = "radMicFunctionDisabled"
        Me.radMicFunctionDisabled.Size = New System.Drawing.Size(192, 20)
        Me.radMicFunctionDisabled.TabIndex = 0
        Me.radMicFunctionDisabled.Text = "Channel Changing Disabled"
        '
        'radMicFunctionChannelControl
        '
        Me.radMicFunctionChannelControl.Location = New System.Drawing.Point(10, 40)
        Me.radMicFunctionChannelControl.Name = "radMicFunctionChannelControl"
        Me.radMicFunctionChannelControl.Size = New System.Drawing.Size(192, 20)
        Me.radMicFunctionChannelControl.TabIndex = 1
        Me.radMicFunctionChannelControl.Text = "Channel Control"
        '
        'radMicFunctionVolumeControl
        '
        Me.radMicFunctionVolumeControl.Location = New System.Drawing.Point(10, 62)
        Me.radMicFunctionVolumeControl.Name = "radMicFunctionVolumeControl"
        Me.radMicFunctionVolumeControl.Size = New System.Drawing.Size(192, 20)
        Me.radMicFunctionVolumeControl.TabIndex = 2
        Me.radMicFunctionVolumeControl.Text = "Volume Control"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.radMuteStateNone)
        Me.GroupBox10.Controls.Add(Me.radMuteStateSelcallMute)
        Me.GroupBox10.Controls.Add(Me.radMuteStateSyllabicMute)
        Me.GroupBox10.Controls.Add(Me.radMuteStateSSLMute)
        Me.GroupBox10.Controls.Add(Me.chkSelcallEnabled)
        Me.GroupBox10.Location = New System.Drawing.Point(448, 8)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(212, 134)
        Me.GroupBox10.TabIndex = 7
        Me.GroupBox10.Text = "Mute State"
        '
        'radMuteStateNone
        '
        Me.radMuteStateNone.Location = New System.Drawing.Point(10, 18)
        Me.radMuteStateNone.Name = "radMuteStateNone"
        Me.radMuteStateNone.Size = New System.Drawing.Size(192, 20)
        Me.radMuteStateNone.TabIndex = 0
        Me.radMuteStateNone.Text = "None"
        '
        'radMuteStateSelcallMute
        '
        Me.radMuteStateSelcallMute.Location = New System.Drawing.Point(10, 40)
        Me.radMuteStateSelcallMute.Name = "radMuteStateSelcallMute"
        Me.radMuteStateSelcallMute.Size = New System.Drawing.Size(192, 20)
        Me.radMuteStateSelcallMute.TabIndex = 1
        Me.radMuteStateSelcallMute.Text = "Selcall Mute"
        '
        'radMuteStateSyllabicMute
        '
        Me.radMuteStateSyllabicMute.Location = New System.Drawing.Point(10, 62)
        Me.radMuteStateSyllabicMute.Name = "radMuteStateSyllabicMute"
        Me.radMuteStateSyllabicMute.Size = New System.Drawing.Size(192, 20)
        Me.radMuteStateSyllabicMute.TabIndex = 2
        Me.radMuteStateSyllabicMute.Text = "Syllabic Mute"
        '
        'radMuteStateSSLMute
        '
        Me.radMuteStateSSLMute.Location = New System.Drawing.Point(10, 84)
        Me.radMuteStateSSLMute.Name = "radMuteStateSSLMute"
        Me.radMuteStateSSLMute.Size = New System.Drawing.Size(192, 20)
        Me.radMuteStateSSLMute.TabIndex = 3
        Me.radMuteStateSSLMute.Text = "Signal Strength Mute"
        '
        'chkSelcallEnabled
        '
        Me.chkSelcallEnabled.Location = New System.Drawing.Point(10, 106)
        Me.chkSelcallEnabled.Name = "chkSelcallEnabled"
        Me.chkSelcallEnabled.Size = New System.Drawing.Size(192, 20)
        Me.chkSelcallEnabled.TabIndex = 4
        Me.chkSelcallEnabled.Text = "Selcall Mute Enabled"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.chkSyllabicMuteEnabled)
        Me.GroupBox11.Controls.Add(Me.radSyllabicMuteLow)
        Me.GroupBox11.Controls.Add(Me.radSyllabicMuteMedium)
        Me.GroupBox11.Controls.Add(Me.radSyllabicMuteHigh)
        Me.GroupBox11.Location = New System.Drawing.Point(448, 150)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(212, 112)
        Me.GroupBox11.TabIndex = 8
        Me.GroupBox11.Text = "Syllabic Mute"
        '
        'chkSyllabicMuteEnabled
        '
        Me.chkSyllabicMuteEnabled.Location = New System.Drawing.Point(10, 18)
        Me.chkSyllabicMuteEnabled.Name = "chkSyllabicMuteEnabled"
        Me.chkSyllabicMuteEnabled.Size = New System.Drawing.Size(192, 20)
        Me.chkSyllabicMuteEnabled.TabIndex = 0
        Me.chkSyllabicMuteEnabled.Text = "Enabled"
        '
        'radSyllabicMuteLow
        '
        Me.radSyllabicMuteLow.Location = New System.Drawing.Point(10, 40)
        Me.radSyllabicMuteLow.Name = "radSyllabicMuteLow"
        Me.radSyllabicMuteLow.Size = New System.Drawing.Size(192, 20)
        Me.radSyllabicMuteLow.TabIndex = 1
        Me.radSyllabicMuteLow.Text = "Low"
        '
        'radSyllabicMuteMedium
        '
        Me.radSyllabicMuteMedium.Location = New System.Drawing.Point(10, 62)
        Me.radSyllabicMuteMedium.Name = "radSyllabicMuteMedium"
        Me.radSyllabicMuteMedium.Size = New System.Drawing.Size(192, 20)
        Me.radSyllabicMuteMedium.TabIndex = 2
        Me.radSyllabicMuteMedium.Text = "Medium"
        '
        'radSyllabicMuteHigh
        '
        Me.radSyllabicMuteHigh.Location = New System.Drawing.Point(10, 84)
        Me.radSyllabicMuteHigh.Name = "radSyllabicMuteHigh"
        Me.radSyllabicMuteHigh.Size = New System.Drawing.Size(192, 20)
        Me.radSyllabicMuteHigh.TabIndex = 3
        Me.radSyllabicMuteHigh.Text = "High"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.chkSSLEnabled)
        Me.GroupBox12.Controls.Add(Me.radSSLLow)
        Me.GroupBox12.Controls.Add(Me.radSSLMedium)
        Me.GroupBox12.Controls.Add(Me.radSSLHigh)
        Me.GroupBox12.Location = New System.Drawing.Point(448, 270)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(212, 112)
        Me.GroupBox12.TabIndex = 9
        Me.GroupBox12.Text = "Signal Strength Mute"
        '
        'chkSSLEnabled
        '
        Me.chkSSLEnabled.Location = New System.Drawing.Point(10, 18)
        Me.chkSSLEnabled.Name = "chkSSLEnabled"
        Me.chkSSLEnabled.Size = New System.Drawing.Size(192, 20)
        Me.chkSSLEnabled.TabIndex = 0
        Me.chkSSLEnabled.Text = "Enabled"
        '
        'radSSLLow
        '
        Me.radSSLLow.Location = New System.Drawing.Point(10, 40)
        Me.radSSLLow.Name = "radSSLLow"
        Me.radSSLLow.Size = New System.Drawing.Size(192, 20)
        Me.radSSLLow.TabIndex = 1
        Me.radSSLLow.Text = "Low"
        '
        'radSSLMedium
        '
        Me.radSSLMedium.Location = New System.Drawing.Point(10, 62)
        Me.radSSLMedium.Name = "radSSLMedium"
        Me.radSSLMedium.Size = New System.Drawing.Size(192, 20)
        Me.radSSLMedium.TabIndex = 2
        Me.radSSLMedium.Text = "Medium"
        '
        'radSSLHigh
        '
        Me.radSSLHigh.Location = New System.Drawing.Point(10, 84)
        Me.radSSLHigh.Name = "radSSLHigh"
        Me.radSSLHigh.Size = New System.Drawing.Size(192, 20)
        Me.radSSLHigh.TabIndex = 3
        Me.radSSLHigh.Text = "High"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.chkNoiseReductionEnabled)
        Me.GroupBox14.Controls.Add(Me.radNoiseReductionWeak)
        Me.GroupBox14.Controls.Add(Me.radNoiseReductionMedium)
        Me.GroupBox14.Controls.Add(Me.radNoiseReductionStrong)
        Me.GroupBox14.Location = New System.Drawing.Point(668, 8)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(212, 112)
        Me.GroupBox14.TabIndex = 10
        Me.GroupBox14.Text = "Noise Reduction"
        '
        'chkNoiseReductionEnabled
        '
        Me.chkNoiseReductionEnabled.Location = New System.Drawing.Point(10, 18)
        Me.chkNoiseReductionEnabled.Name = "chkNoiseReductionEnabled"
        Me.chkNoiseReductionEnabled.Size = New System.Drawing.Size(192, 20)
        Me.chkNoiseReductionEnabled.TabIndex = 0
        Me.chkNoiseReductionEnabled.Text = "Enabled"
        '
        'radNoiseReductionWeak
        '
        Me.radNoiseReductionWeak.Location = New System.Drawing.Point(10, 40)
        Me.radNoiseReductionWeak.Name = "radNoiseReductionWeak"
        Me.radNoiseReductionWeak.Size = New System.Drawing.Size(192, 20)
        Me.radNoiseReductionWeak.TabIndex = 1
        Me.radNoiseReductionWeak.Text = "Weak"
        '
        'radNoiseReductionMedium
        '
        Me.radNoiseReductionMedium.Location = New System.Drawing.Point(10, 62)
        Me.radNoiseReductionMedium.Name = "radNoiseReductionMedium"
        Me.radNoiseReductionMedium.Size = New System.Drawing.Size(192, 20)
        Me.radNoiseReductionMedium.TabIndex = 2
        Me.radNoiseReductionMedium.Text = "Medium"
        '
        'radNoiseReductionStrong
        '
        Me.radNoiseReductionStrong.Location = New System.Drawing.Point(10, 84)
        Me.radNoiseReductionStrong.Name = "radNoiseReductionStrong"
        Me.radNoiseReductionStrong.Size = New System.Drawing.Size(192, 20)
        Me.radNoiseReductionStrong.TabIndex = 3
        Me.radNoiseReductionStrong.Text = "Strong"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.radNoiseBlankerOff)
        Me.GroupBox15.Controls.Add(Me.radNoiseBlankerOn)
        Me.GroupBox15.Location = New System.Drawing.Point(668, 128)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(212, 68)
        Me.GroupBox15.TabIndex = 11
        Me.GroupBox15.Text = "Noise Blanker"
        '
        'radNoiseBlankerOff
        '
        Me.radNoiseBlankerOff.Location = New System.Drawing.Point(10, 18)
        Me.radNoiseBlankerOff.Name = "radNoiseBlankerOff"
        Me.radNoiseBlankerOff.Size = New System.Drawing.Size(192, 20)
        Me.radNoiseBlankerOff.TabIndex = 0
        Me.radNoiseBlankerOff.Text = "Off"
        '
        'radNoiseBlankerOn
        '
        Me.radNoiseBlankerOn.Location = New System.Drawing.Point(10, 40)
        Me.radNoiseBlankerOn.Name = "radNoiseBlankerOn"
        Me.radNoiseBlankerOn.Size = New System.Drawing.Size(192, 20)
        Me.radNoiseBlankerOn.TabIndex = 1
        Me.radNoiseBlankerOn.Text = "On"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.Label17)
        Me.GroupBox16.Controls.Add(Me.lblBacklightLevel)
        Me.GroupBox16.Controls.Add(Me.TrkBrBacklightLevel)
        Me.GroupBox16.Controls.Add(Me.Label18)
        Me.GroupBox16.Controls.Add(Me.lblBacklightTimeout)
        Me.GroupBox16.Controls.Add(Me.TrkBrBacklightTimeout)
        Me.GroupBox16.Location = New System.Drawing.Point(668, 204)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(212, 156)
        Me.GroupBox16.TabIndex = 12
        Me.GroupBox16.Text = "Backlight"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(10, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 18)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Level"
        '
        'lblBacklightLevel
        '
        Me.lblBacklightLevel.Location = New System.Drawing.Point(108, 20)
        Me.lblBacklightLevel.Name = "lblBacklightLevel"
        Me.lblBacklightLevel.Size = New System.Drawing.Size(94, 18)
        Me.lblBacklightLevel.TabIndex = 1
        Me.lblBacklightLevel.Text = ""
        Me.lblBacklightLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrBacklightLevel
        '
        Me.TrkBrBacklightLevel.Location = New System.Drawing.Point(6, 38)
        Me.TrkBrBacklightLevel.Name = "TrkBrBacklightLevel"
        Me.TrkBrBacklightLevel.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrBacklightLevel.TabIndex = 2
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(10, 86)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 18)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "Timeout"
        '
        'lblBacklightTimeout
        '
        Me.lblBacklightTimeout.Location = New System.Drawing.Point(108, 86)
        Me.lblBacklightTimeout.Name = "lblBacklightTimeout"
        Me.lblBacklightTimeout.Size = New System.Drawing.Size(94, 18)
        Me.lblBacklightTimeout.TabIndex = 4
        Me.lblBacklightTimeout.Text = ""
        Me.lblBacklightTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrBacklightTimeout
        '
        Me.TrkBrBacklightTimeout.Location = New System.Drawing.Point(6, 104)
        Me.TrkBrBacklightTimeout.Name = "TrkBrBacklightTimeout"
        Me.TrkBrBacklightTimeout.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrBacklightTimeout.TabIndex = 5
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.chkScanning)
        Me.GroupBox17.Controls.Add(Me.Label7)
        Me.GroupBox17.Controls.Add(Me.cboDefaultScanTable)
        Me.GroupBox17.Controls.Add(Me.Label11)
        Me.GroupBox17.Controls.Add(Me.lblScanRate)
        Me.GroupBox17.Controls.Add(Me.TrkBrScanRate)
        Me.GroupBox17.Controls.Add(Me.Label12)
        Me.GroupBox17.Controls.Add(Me.lblScanDwell)
        Me.GroupBox17.Controls.Add(Me.TrkBrScanDwell)
        Me.GroupBox17.Controls.Add(Me.Label13)
        Me.GroupBox17.Controls.Add(Me.lblScanResume)
        Me.GroupBox17.Controls.Add(Me.TrkBrScanResume)
        Me.GroupBox17.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(212, 272)
        Me.GroupBox17.TabIndex = 0
        Me.GroupBox17.Text = "Scanning"
        '
        'chkScanning
        '
        Me.chkScanning.Location = New System.Drawing.Point(10, 18)
        Me.chkScanning.Name = "chkScanning"
        Me.chkScanning.Size = New System.Drawing.Size(192, 20)
        Me.chkScanning.TabIndex = 0
        Me.chkScanning.Text = "Scanning Enabled"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 43)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 18)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Default Table"
        '
        'cboDefaultScanTable
        '
        Me.cboDefaultScanTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultScanTable.Location = New System.Drawing.Point(100, 40)
        Me.cboDefaultScanTable.Name = "cboDefaultScanTable"
        Me.cboDefaultScanTable.Size = New System.Drawing.Size(102, 21)
        Me.cboDefaultScanTable.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(10, 70)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 18)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Scan Rate"
        '
        'lblScanRate
        '
        Me.lblScanRate.Location = New System.Drawing.Point(108, 70)
        Me.lblScanRate.Name = "lblScanRate"
        Me.lblScanRate.Size = New System.Drawing.Size(94, 18)
        Me.lblScanRate.TabIndex = 4
        Me.lblScanRate.Text = ""
        Me.lblScanRate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrScanRate
        '
        Me.TrkBrScanRate.Location = New System.Drawing.Point(6, 88)
        Me.TrkBrScanRate.Name = "TrkBrScanRate"
        Me.TrkBrScanRate.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrScanRate.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(10, 136)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(96, 18)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Scan Dwell"
        '
        'lblScanDwell
        '
        Me.lblScanDwell.Location = New System.Drawing.Point(108, 136)
        Me.lblScanDwell.Name = "lblScanDwell"
        Me.lblScanDwell.Size = New System.Drawing.Size(94, 18)
        Me.lblScanDwell.TabIndex = 7
        Me.lblScanDwell.Text = ""
        Me.lblScanDwell.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrScanDwell
        '
        Me.TrkBrScanDwell.Location = New System.Drawing.Point(6, 154)
        Me.TrkBrScanDwell.Name = "TrkBrScanDwell"
        Me.TrkBrScanDwell.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrScanDwell.TabIndex = 8
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(10, 202)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 18)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Scan Resume"
        '
        'lblScanResume
        '
        Me.lblScanResume.Location = New System.Drawing.Point(108, 202)
        Me.lblScanResume.Name = "lblScanResume"
        Me.lblScanResume.Size = New System.Drawing.Size(94, 18)
        Me.lblScanResume.TabIndex = 10
        Me.lblScanResume.Text = ""
        Me.lblScanResume.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrScanResume
        '
        Me.TrkBrScanResume.Location = New System.Drawing.Point(6, 220)
        Me.TrkBrScanResume.Name = "TrkBrScanResume"
        Me.TrkBrScanResume.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrScanResume.TabIndex = 11
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.chkPreamp)
        Me.GroupBox18.Controls.Add(Me.Label9)
        Me.GroupBox18.Controls.Add(Me.lblClarifierLimit)
        Me.GroupBox18.Controls.Add(Me.TrkBrClarifierLimit)
        Me.GroupBox18.Controls.Add(Me.Label10)
        Me.GroupBox18.Controls.Add(Me.lblTransmitPower)
        Me.GroupBox18.Controls.Add(Me.TrkBrTransmitPower)
        Me.GroupBox18.Location = New System.Drawing.Point(228, 8)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(212, 178)
        Me.GroupBox18.TabIndex = 1
        Me.GroupBox18.Text = "RF"
        '
        'chkPreamp
        '
        Me.chkPreamp.Location = New System.Drawing.Point(10, 18)
        Me.chkPreamp.Name = "chkPreamp"
        Me.chkPreamp.Size = New System.Drawing.Size(192, 20)
        Me.chkPreamp.TabIndex = 0
        Me.chkPreamp.Text = "Rx Preamp"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 18)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Clarifier"
        '
        'lblClarifierLimit
        '
        Me.lblClarifierLimit.Location = New System.Drawing.Point(108, 42)
        Me.lblClarifierLimit.Name = "lblClarifierLimit"
        Me.lblClarifierLimit.Size = New System.Drawing.Size(94, 18)
        Me.lblClarifierLimit.TabIndex = 2
        Me.lblClarifierLimit.Text = ""
        Me.lblClarifierLimit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrClarifierLimit
        '
        Me.TrkBrClarifierLimit.Location = New System.Drawing.Point(6, 60)
        Me.TrkBrClarifierLimit.Name = "TrkBrClarifierLimit"
        Me.TrkBrClarifierLimit.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrClarifierLimit.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 108)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 18)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Transmit Power"
        '
        'lblTransmitPower
        '
        Me.lblTransmitPower.Location = New System.Drawing.Point(108, 108)
        Me.lblTransmitPower.Name = "lblTransmitPower"
        Me.lblTransmitPower.Size = New System.Drawing.Size(94, 18)
        Me.lblTransmitPower.TabIndex = 5
        Me.lblTransmitPower.Text = ""
        Me.lblTransmitPower.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrTransmitPower
        '
        Me.TrkBrTransmitPower.Location = New System.Drawing.Point(6, 126)
        Me.TrkBrTransmitPower.Name = "TrkBrTransmitPower"
        Me.TrkBrTransmitPower.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrTransmitPower.TabIndex = 6
        '
        'GroupBox35
        '
        Me.GroupBox35.Controls.Add(Me.chkOptionalIFFilterFitted)
        Me.GroupBox35.Controls.Add(Me.radFilterTypeNarrow)
        Me.GroupBox35.Controls.Add(Me.radFilterTypeWide)
        Me.GroupBox35.Location = New System.Drawing.Point(228, 194)
        Me.GroupBox35.Name = "GroupBox35"
        Me.GroupBox35.Size = New System.Drawing.Size(212, 90)
        Me.GroupBox35.TabIndex = 2
        Me.GroupBox35.Text = "IF Filter"
        '
        'chkOptionalIFFilterFitted
        '
        Me.chkOptionalIFFilterFitted.Location = New System.Drawing.Point(10, 18)
        Me.chkOptionalIFFilterFitted.Name = "chkOptionalIFFilterFitted"
        Me.chkOptionalIFFilterFitted.Size = New System.Drawing.Size(192, 20)
        Me.chkOptionalIFFilterFitted.TabIndex = 0
        Me.chkOptionalIFFilterFitted.Text = "Optional IF Filter Fitted"
        '
        'radFilterTypeNarrow
        '
        Me.radFilterTypeNarrow.Location = New System.Drawing.Point(10, 40)
        Me.radFilterTypeNarrow.Name = "radFilterTypeNarrow"
        Me.radFilterTypeNarrow.Size = New System.Drawing.Size(192, 20)
        Me.radFilterTypeNarrow.TabIndex = 1
        Me.radFilterTypeNarrow.Text = "Narrow"
        '
        'radFilterTypeWide
        '
        Me.radFilterTypeWide.Location = New System.Drawing.Point(10, 62)
        Me.radFilterTypeWide.Name = "radFilterTypeWide"
        Me.radFilterTypeWide.Size = New System.Drawing.Size(192, 20)
        Me.radFilterTypeWide.TabIndex = 2
        Me.radFilterTypeWide.Text = "Wide"
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.Label22)
        Me.GroupBox19.Controls.Add(Me.cboAntennaType)
        Me.GroupBox19.Controls.Add(Me.chkAntenna2Fitted)
        Me.GroupBox19.Location = New System.Drawing.Point(228, 292)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(212, 74)
        Me.GroupBox19.TabIndex = 3
        Me.GroupBox19.Text = "Antenna"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(10, 21)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(90, 18)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Antenna Type"
        '
        'cboAntennaType
        '
        Me.cboAntennaType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAntennaType.Location = New System.Drawing.Point(100, 18)
        Me.cboAntennaType.Name = "cboAntennaType"
        Me.cboAntennaType.Size = New System.Drawing.Size(102, 21)
        Me.cboAntennaType.TabIndex = 1
        '
        'chkAntenna2Fitted
        '
        Me.chkAntenna2Fitted.Location = New System.Drawing.Point(10, 46)
        Me.chkAntenna2Fitted.Name = "chkAntenna2Fitted"
        Me.chkAntenna2Fitted.Size = New System.Drawing.Size(192, 20)
        Me.chkAntenna2Fitted.TabIndex = 2
        Me.chkAntenna2Fitted.Text = "Antenna 2 Fitted"
        '
        'GroupBox28
        '
        Me.GroupBox28.Controls.Add(Me.Label20)
        Me.GroupBox28.Controls.Add(Me.lblSelcallPreamble)
        Me.GroupBox28.Controls.Add(Me.TrkBrSelcallPreamble)
        Me.GroupBox28.Controls.Add(Me.chkEmergencyTransceiver)
        Me.GroupBox28.Controls.Add(Me.chkOEMPrivacyKey)
        Me.GroupBox28.Controls.Add(Me.Label16)
        Me.GroupBox28.Controls.Add(Me.cboSecurityLevel)
        Me.GroupBox28.Location = New System.Drawing.Point(448, 8)
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.Size = New System.Drawing.Size(212, 162)
        Me.GroupBox28.TabIndex = 4
        Me.GroupBox28.Text = "Selcall"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(10, 20)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(96, 18)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Preamble"
        '
        'lblSelcallPreamble
        '
        Me.lblSelcallPreamble.Location = New System.Drawing.Point(108, 20)
        Me.lblSelcallPreamble.Name = "lblSelcallPreamble"
        Me.lblSelcallPreamble.Size = New System.Drawing.Size(94, 18)
        Me.lblSelcallPreamble.TabIndex = 1
        Me.lblSelcallPreamble.Text = ""
        Me.lblSelcallPreamble.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrSelcallPreamble
        '
        Me.TrkBrSelcallPreamble.Location = New System.Drawing.Point(6, 38)
        Me.TrkBrSelcallPreamble.Name = "TrkBrSelcallPreamble"
        Me.TrkBrSelcallPreamble.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrSelcallPreamble.TabIndex = 2
        '
        'chkEmergencyTransceiver
        '
        Me.chkEmergencyTransceiver.Location = New System.Drawing.Point(10, 84)
        Me.chkEmergencyTransceiver.Name = "chkEmergencyTransceiver"
        Me.chkEmergencyTransceiver.Size = New System.Drawing.Size(192, 20)
        Me.chkEmergencyTransceiver.TabIndex = 3
        Me.chkEmergencyTransceiver.Text = "Emergency Selcalls"
        '
        'chkOEMPrivacyKey
        '
        Me.chkOEMPrivacyKey.Location = New System.Drawing.Point(10, 106)
        Me.chkOEMPrivacyKey.Name = "chkOEMPrivacyKey"
        Me.chkOEMPrivacyKey.Size = New System.Drawing.Size(192, 20)
        Me.chkOEMPrivacyKey.TabIndex = 4
        Me.chkOEMPrivacyKey.Text = "OEM Privacy Key"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(10, 131)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(90, 18)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "Security Level"
        '
        'cboSecurityLevel
        '
        Me.cboSecurityLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSecurityLevel.Location = New System.Drawing.Point(100, 128)
        Me.cboSecurityLevel.Name = "cboSecurityLevel"
        Me.cboSecurityLevel.Size = New System.Drawing.Size(102, 21)
        Me.cboSecurityLevel.TabIndex = 6
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.chkSelcallTxAudioOff)
        Me.GroupBox20.Controls.Add(Me.chkSelcallTxAudioLow)
        Me.GroupBox20.Controls.Add(Me.chkSelcallTxAudioHigh)
        Me.GroupBox20.Location = New System.Drawing.Point(448, 178)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(212, 90)
        Me.GroupBox20.TabIndex = 5
        Me.GroupBox20.Text = "Selcall Audio In Tx"
        '
        'chkSelcallTxAudioOff
        '
        Me.chkSelcallTxAudioOff.Location = New System.Drawing.Point(10, 18)
        Me.chkSelcallTxAudioOff.Name = "chkSelcallTxAudioOff"
        Me.chkSelcallTxAudioOff.Size = New System.Drawing.Size(192, 20)
        Me.chkSelcallTxAudioOff.TabIndex = 0
        Me.chkSelcallTxAudioOff.Text = "Off"
        '
        'chkSelcallTxAudioLow
        '
        Me.chkSelcallTxAudioLow.Location = New System.Drawing.Point(10, 40)
        Me.chkSelcallTxAudioLow.Name = "chkSelcallTxAudioLow"
        Me.chkSelcallTxAudioLow.Size = New System.Drawing.Size(192, 20)
        Me.chkSelcallTxAudioLow.TabIndex = 1
        Me.chkSelcallTxAudioLow.Text = "Low"
        '
        'chkSelcallTxAudioHigh
        '
        Me.chkSelcallTxAudioHigh.Location = New System.Drawing.Point(10, 62)
        Me.chkSelcallTxAudioHigh.Name = "chkSelcallTxAudioHigh"
        Me.chkSelcallTxAudioHigh.Size = New System.Drawing.Size(192, 20)
        Me.chkSelcallTxAudioHigh.TabIndex = 2
        Me.chkSelcallTxAudioHigh.Text = "High"
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.chkGroupCallsSubGroup)
        Me.GroupBox21.Controls.Add(Me.chkGroupCallsGroup)
        Me.GroupBox21.Controls.Add(Me.chkGroupCallsAllCalls)
        Me.GroupBox21.Location = New System.Drawing.Point(448, 276)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(212, 90)
        Me.GroupBox21.TabIndex = 6
        Me.GroupBox21.Text = "Group Calls"
        '
        'chkGroupCallsSubGroup
        '
        Me.chkGroupCallsSubGroup.Location = New System.Drawing.Point(10, 18)
        Me.chkGroupCallsSubGroup.Name = "chkGroupCallsSubGroup"
        Me.chkGroupCallsSubGroup.Size = New System.Drawing.Size(192, 20)
        Me.chkGroupCallsSubGroup.TabIndex = 0
        Me.chkGroupCallsSubGroup.Text = "Sub Group"
        '
        'chkGroupCallsGroup
        '
        Me.chkGroupCallsGroup.Location = New System.Drawing.Point(10, 40)
        Me.chkGroupCallsGroup.Name = "chkGroupCallsGroup"
        Me.chkGroupCallsGroup.Size = New System.Drawing.Size(192, 20)
        Me.chkGroupCallsGroup.TabIndex = 1
        Me.chkGroupCallsGroup.Text = "Group"
        '
        'chkGroupCallsAllCalls
        '
        Me.chkGroupCallsAllCalls.Location = New System.Drawing.Point(10, 62)
        Me.chkGroupCallsAllCalls.Name = "chkGroupCallsAllCalls"
        Me.chkGroupCallsAllCalls.Size = New System.Drawing.Size(192, 20)
        Me.chkGroupCallsAllCalls.TabIndex = 2
        Me.chkGroupCallsAllCalls.Text = "All Calls"
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.chkPttOverBeep)
        Me.GroupBox22.Controls.Add(Me.Label15)
        Me.GroupBox22.Controls.Add(Me.lblPttTimeout)
        Me.GroupBox22.Controls.Add(Me.TrkBrPttTimeout)
        Me.GroupBox22.Location = New System.Drawing.Point(668, 8)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(212, 112)
        Me.GroupBox22.TabIndex = 7
        Me.GroupBox22.Text = "Transmit"
        '
        'chkPttOverBeep
        '
        Me.chkPttOverBeep.Location = New System.Drawing.Point(10, 18)
        Me.chkPttOverBeep.Name = "chkPttOverBeep"
        Me.chkPttOverBeep.Size = New System.Drawing.Size(192, 20)
        Me.chkPttOverBeep.TabIndex = 0
        Me.chkPttOverBeep.Text = "PTT Over Beep"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(10, 42)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 18)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "PTT Timeout"
        '
        'lblPttTimeout
        '
        Me.lblPttTimeout.Location = New System.Drawing.Point(108, 42)
        Me.lblPttTimeout.Name = "lblPttTimeout"
        Me.lblPttTimeout.Size = New System.Drawing.Size(94, 18)
        Me.lblPttTimeout.TabIndex = 2
        Me.lblPttTimeout.Text = ""
        Me.lblPttTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrkBrPttTimeout
        '
        Me.TrkBrPttTimeout.Location = New System.Drawing.Point(6, 60)
        Me.TrkBrPttTimeout.Name = "TrkBrPttTimeout"
        Me.TrkBrPttTimeout.Size = New System.Drawing.Size(200, 45)
        Me.TrkBrPttTimeout.TabIndex = 3
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.chkExternalAlarmFitted)
        Me.GroupBox23.Controls.Add(Me.radExternalAlarmTypeIntermittent)
        Me.GroupBox23.Controls.Add(Me.radExternalAlarmTypeLatched)
        Me.GroupBox23.Location = New System.Drawing.Point(668, 128)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(212, 90)
        Me.GroupBox23.TabIndex = 8
        Me.GroupBox23.Text = "External Alarm"
        '
        'chkExternalAlarmFitted
        '
        Me.chkExternalAlarmFitted.Location = New System.Drawing.Point(10, 18)
        Me.chkExternalAlarmFitted.Name = "chkExternalAlarmFitted"
        Me.chkExternalAlarmFitted.Size = New System.Drawing.Size(192, 20)
        Me.chkExternalAlarmFitted.TabIndex = 0
        Me.chkExternalAlarmFitted.Text = "External Alarm Fitted"
        '
        'radExternalAlarmTypeIntermittent
        '
        Me.radExternalAlarmTypeIntermittent.Location = New System.Drawing.Point(10, 40)
        Me.radExternalAlarmTypeIntermittent.Name = "radExternalAlarmTypeIntermittent"
        Me.radExternalAlarmTypeIntermittent.Size = New System.Drawing.Size(192, 20)
        Me.radExternalAlarmTypeIntermittent.TabIndex = 1
        Me.radExternalAlarmTypeIntermittent.Text = "Intermittent"
        '
        'radExternalAlarmTypeLatched
        '
        Me.radExternalAlarmTypeLatched.Location = New System.Drawing.Point(10, 62)
        Me.radExternalAlarmTypeLatched.Name = "radExternalAlarmTypeLatched"
        Me.radExternalAlarmTypeLatched.Size = New System.Drawing.Size(192, 20)
        Me.radExternalAlarmTypeLatched.TabIndex = 2
        Me.radExternalAlarmTypeLatched.Text = "Latched"
        '
        'GroupBoxProtectedGeneralMenuLocks
        '
        Me.GroupBoxProtectedGeneralMenuLocks.Controls.Add(Me.chkGeneralLockMicUpDownKeys)
        Me.GroupBoxProtectedGeneralMenuLocks.Controls.Add(Me.chkGeneralLockTxOverBeep)
        Me.GroupBoxProtectedGeneralMenuLocks.Controls.Add(Me.chkGeneralLockTransmitTimeout)
        Me.GroupBoxProtectedGeneralMenuLocks.Controls.Add(Me.chkGeneralLockChannelLabels)
        Me.GroupBoxProtectedGeneralMenuLocks.Controls.Add(Me.chkGeneralLockBiteTest)
        Me.GroupBoxProtectedGeneralMenuLocks.Controls.Add(Me.chkGeneralLockOptionInstallation)
        Me.GroupBoxProtectedGeneralMenuLocks.Controls.Add(Me.chkGeneralLockHoppingPin)
        Me.GroupBoxProtectedGeneralMenuLocks.Controls.Add(Me.chkGeneralLockUploadPack)
        Me.GroupBoxProtectedGeneralMenuLocks.ContextMenu = Me.SelectionMenu
        Me.GroupBoxProtectedGeneralMenuLocks.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxProtectedGeneralMenuLocks.Name = "GroupBoxProtectedGeneralMenuLocks"
        Me.GroupBoxProtectedGeneralMenuLocks.Size = New System.Drawing.Size(212, 200)
        Me.GroupBoxProtectedGeneralMenuLocks.TabIndex = 0
        Me.GroupBoxProtectedGeneralMenuLocks.Text = "General"
        '
        'chkGeneralLockMicUpDownKeys
        '
        Me.chkGeneralLockMicUpDownKeys.Location = New System.Drawing.Point(10, 18)
        Me.chkGeneralLockMicUpDownKeys.Name = "chkGeneralLockMicUpDownKeys"
        Me.chkGeneralLockMicUpDownKeys.Size = New System.Drawing.Size(192, 20)
        Me.chkGeneralLockMicUpDownKeys.TabIndex = 0
        Me.chkGeneralLockMicUpDownKeys.Text = "Mic Up/Down Keys"
        '
        'chkGeneralLockTxOverBeep
        '
        Me.chkGeneralLockTxOverBeep.Location = New System.Drawing.Point(10, 40)
        Me.chkGeneralLockTxOverBeep.Name = "chkGeneralLockTxOverBeep"
        Me.chkGeneralLockTxOverBeep.Size = New System.Drawing.Size(192, 20)
        Me.chkGeneralLockTxOverBeep.TabIndex = 1
        Me.chkGeneralLockTxOverBeep.Text = "Tx Over Beep"
        '
        'chkGeneralLockTransmitTimeout
        '
        Me.chkGeneralLockTransmitTimeout.Location = New System.Drawing.Point(10, 62)
        Me.chkGeneralLockTransmitTimeout.Name = "chkGeneralLockTransmitTimeout"
        Me.chkGeneralLockTransmitTimeout.Size = New System.Drawing.Size(192, 20)
        Me.chkGeneralLockTransmitTimeout.TabIndex = 2
        Me.chkGeneralLockTransmitTimeout.Text = "Transmit Timeout"
        '
        'chkGeneralLockChannelLabels
        '
        Me.chkGeneralLockChannelLabels.Location = New System.Drawing.Point(10, 84)
        Me.chkGeneralLockChannelLabels.Name = "chkGeneralLockChannelLabels"
        Me.chkGeneralLockChannelLabels.Size = New System.Drawing.Size(192, 20)
        Me.chkGeneralLockChannelLabels.TabIndex = 3
        Me.chkGeneralLockChannelLabels.Text = "Channel Labels"
        '
        'chkGeneralLockBiteTest
        '
        Me.chkGeneralLockBiteTest.Location = New System.Drawing.Point(10, 106)
        Me.chkGeneralLockBiteTest.Name = "chkGeneralLockBiteTest"
        Me.chkGeneralLockBiteTest.Size = New System.Drawing.Size(192, 20)
        Me.chkGeneralLockBiteTest.TabIndex = 4
        Me.chkGeneralLockBiteTest.Text = "BITE Test"
        '
        'chkGeneralLockOptionInstallation
        '
        Me.chkGeneralLockOptionInstallation.Location = New System.Drawing.Point(10, 128)
        Me.chkGeneralLockOptionInstallation.Name = "chkGeneralLockOptionInstallation"
        Me.chkGeneralLockOptionInstallation.Size = New System.Drawing.Size(192, 20)
        Me.chkGeneralLockOptionInstallation.TabIndex = 5
        Me.chkGeneralLockOptionInstallation.Text = "Option Installation"
        '
        'chkGeneralLockHoppingPin
        '
        Me.chkGeneralLockHoppingPin.Location = New System.Drawing.Point(10, 150)
        Me.chkGeneralLockHoppingPin.Name = "chkGeneralLockHoppingPin"
        Me.chkGeneralLockHoppingPin.Size = New System.Drawing.Size(192, 20)
        Me.chkGeneralLockHoppingPin.TabIndex = 6
        Me.chkGeneralLockHoppingPin.Text = "Hopping PIN"
        '
        'chkGeneralLockUploadPack
        '
        Me.chkGeneralLockUploadPack.Location = New System.Drawing.Point(10, 172)
        Me.chkGeneralLockUploadPack.Name = "chkGeneralLockUploadPack"
        Me.chkGeneralLockUploadPack.Size = New System.Drawing.Size(192, 20)
        Me.chkGeneralLockUploadPack.TabIndex = 7
        Me.chkGeneralLockUploadPack.Text = "Upload Pack"
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.chkMuteLockSyllabicMuteSensitivity)
        Me.GroupBox24.Controls.Add(Me.chkMuteLockSignalStrengthMuteLevel)
        Me.GroupBox24.ContextMenu = Me.SelectionMenu
        Me.GroupBox24.Location = New System.Drawing.Point(8, 216)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(212, 68)
        Me.GroupBox24.TabIndex = 1
        Me.GroupBox24.Text = "Mute Settings"
        '
        'chkMuteLockSyllabicMuteSensitivity
        '
        Me.chkMuteLockSyllabicMuteSensitivity.Location = New System.Drawing.Point(10, 18)
        Me.chkMuteLockSyllabicMuteSensitivity.Name = "chkMuteLockSyllabicMuteSensitivity"
        Me.chkMuteLockSyllabicMuteSensitivity.Size = New System.Drawing.Size(192, 20)
        Me.chkMuteLockSyllabicMuteSensitivity.TabIndex = 0
        Me.chkMuteLockSyllabicMuteSensitivity.Text = "Syllabic Mute Sensitivity"
        '
        'chkMuteLockSignalStrengthMuteLevel
        '
        Me.chkMuteLockSignalStrengthMuteLevel.Location = New System.Drawing.Point(10, 40)
        Me.chkMuteLockSignalStrengthMuteLevel.Name = "chkMuteLockSignalStrengthMuteLevel"
        Me.chkMuteLockSignalStrengthMuteLevel.Size = New System.Drawing.Size(192, 20)
        Me.chkMuteLockSignalStrengthMuteLevel.TabIndex = 1
        Me.chkMuteLockSignalStrengthMuteLevel.Text = "Signal Strength Mute Level"
        '
        'GroupBoxProtectedScanTableMenuLocks
        '
        Me.GroupBoxProtectedScanTableMenuLocks.Controls.Add(Me.chkScanTableLockScanTable1)
        Me.GroupBoxProtectedScanTableMenuLocks.Controls.Add(Me.chkScanTableLockScanTable2)
        Me.GroupBoxProtectedScanTableMenuLocks.Controls.Add(Me.chkScanTableLockScanTable3)
        Me.GroupBoxProtectedScanTableMenuLocks.Controls.Add(Me.chkScanTableLockScanTable4)
        Me.GroupBoxProtectedScanTableMenuLocks.Controls.Add(Me.chkScanTableLockScanTable5)
        Me.GroupBoxProtectedScanTableMenuLocks.Controls.Add(Me.chkScanTableLockScanTable6)
        Me.GroupBoxProtectedScanTableMenuLocks.Controls.Add(Me.chkScanTableLockScanTable7)
        Me.GroupBoxProtectedScanTableMenuLocks.Controls.Add(Me.chkScanTableLockScanTable8)
        Me.GroupBoxProtectedScanTableMenuLocks.Controls.Add(Me.chkScanTableLockAddEntry)
        Me.GroupBoxProtectedScanTableMenuLocks.Controls.Add(Me.chkScanTableLockChangeLabel)
        Me.GroupBoxProtectedScanTableMenuLocks.ContextMenu = Me.SelectionMenu
        Me.GroupBoxProtectedScanTableMenuLocks.Location = New System.Drawing.Point(228, 8)
        Me.GroupBoxProtectedScanTableMenuLocks.Name = "GroupBoxProtectedScanTableMenuLocks"
        Me.GroupBoxProtectedScanTableMenuLocks.Size = New System.Drawing.Size(212, 244)
        Me.GroupBoxProtectedScanTableMenuLocks.TabIndex = 2
        Me.GroupBoxProtectedScanTableMenuLocks.Text = "Scan Tables"
        '
        'chkScanTableLockScanTable1
        '
        Me.chkScanTableLockScanTable1.Location = New System.Drawing.Point(10, 18)
        Me.chkScanTableLockScanTable1.Name = "chkScanTableLockScanTable1"
        Me.chkScanTableLockScanTable1.Size = New System.Drawing.Size(192, 20)
        Me.chkScanTableLockScanTable1.TabIndex = 0
        Me.chkScanTableLockScanTable1.Text = "Scan Table 1"
        '
        'chkScanTableLockScanTable2
        '
        Me.chkScanTableLockScanTable2.Location = New System.Drawing.Point(10, 40)
        Me.chkScanTableLockScanTable2.Name = "chkScanTableLockScanTable2"
        Me.chkScanTableLockScanTable2.Size = New System.Drawing.Size(192, 20)
        Me.chkScanTableLockScanTable2.TabIndex = 1
        Me.chkScanTableLockScanTable2.Text = "Scan Table 2"
        '
        'chkScanTableLockScanTable3
        '
        Me.chkScanTableLockScanTable3.Location = New System.Drawing.Point(10, 62)
        Me.chkScanTableLockScanTable3.Name = "chkScanTableLockScanTable3"
        Me.chkScanTableLockScanTable3.Size = New System.Drawing.Size(192, 20)
        Me.chkScanTableLockScanTable3.TabIndex = 2
        Me.chkScanTableLockScanTable3.Text = "Scan Table 3"
        '
        'chkScanTableLockScanTable4
        '
        Me.chkScanTableLockScanTable4.Location = New System.Drawing.Point(10, 84)
        Me.chkScanTableLockScanTable4.Name = "chkScanTableLockScanTable4"
        Me.chkScanTableLockScanTable4.Size = New System.Drawing.Size(192, 20)
        Me.chkScanTableLockScanTable4.TabIndex = 3
        Me.chkScanTableLockScanTable4.Text = "Scan Table 4"
        '
        'chkScanTableLockScanTable5
        '
        Me.chkScanTableLockScanTable5.Location = New System.Drawing.Point(10, 106)
        Me.chkScanTableLockScanTable5.Name = "chkScanTableLockScanTable5"
        Me.chkScanTableLockScanTable5.Size = New System.Drawing.Size(192, 20)
        Me.chkScanTableLockScanTable5.TabIndex = 4
        Me.chkScanTableLockScanTable5.Text = "Scan Table 5"
        '
        'chkScanTableLockScanTable6
        '
        Me.chkScanTableLockScanTable6.Location = New System.Drawing.Point(10, 128)
        Me.chkScanTableLockScanTable6.Name = "chkScanTableLockScanTable6"
        Me.chkScanTableLockScanTable6.Size = New System.Drawing.Size(192, 20)
        Me.chkScanTableLockScanTable6.TabIndex = 5
        Me.chkScanTableLockScanTable6.Text = "Scan Table 6"
        '
        'chkScanTableLockScanTable7
        '
        Me.chkScanTableLockScanTable7.Location = New System.Drawing.Point(10, 150)
        Me.chkScanTableLockScanTable7.Name = "chkScanTableLockScanTable7"
        Me.chkScanTableLockScanTable7.Size = New System.Drawing.Size(192, 20)
        Me.chkScanTableLockScanTable7.TabIndex = 6
        Me.chkScanTableLockScanTable7.Text = "Scan Table 7"
        '
        'chkScanTableLockScanTable8
        '
        Me.chkScanTableLockScanTable8.Location = New System.Drawing.Point(10, 172)
        Me.chkScanTableLockScanTable8.Name = "chkScanTableLockScanTable8"
        Me.chkScanTableLockScanTable8.Size = New System.Drawing.Size(192, 20)
        Me.chkScanTableLockScanTable8.TabIndex = 7
        Me.chkScanTableLockScanTable8.Text = "Scan Table 8"
        '
        'chkScanTableLockAddEntry
        '
        Me.chkScanTableLockAddEntry.Location = New System.Drawing.Point(10, 194)
        Me.chkScanTableLockAddEntry.Name = "chkScanTableLockAddEntry"
        Me.chkScanTableLockAddEntry.Size = New System.Drawing.Size(192, 20)
        Me.chkScanTableLockAddEntry.TabIndex = 8
        Me.chkScanTableLockAddEntry.Text = "Add Entry"
        '
        'chkScanTableLockChangeLabel
        '
        Me.chkScanTableLockChangeLabel.Location = New System.Drawing.Point(10, 216)
        Me.chkScanTableLockChangeLabel.Name = "chkScanTableLockChangeLabel"
        Me.chkScanTableLockChangeLabel.Size = New System.Drawing.Size(192, 20)
        Me.chkScanTableLockChangeLabel.TabIndex = 9
        Me.chkScanTableLockChangeLabel.Text = "Change Label"
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.chkScanLockScanRate)
        Me.GroupBox25.Controls.Add(Me.chkScanLockScanDwell)
        Me.GroupBox25.Controls.Add(Me.chkScanLockScanResumeTime)
        Me.GroupBox25.Controls.Add(Me.chkScanLockScanSelect)
        Me.GroupBox25.ContextMenu = Me.SelectionMenu
        Me.GroupBox25.Location = New System.Drawing.Point(228, 260)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(212, 112)
        Me.GroupBox25.TabIndex = 3
        Me.GroupBox25.Text = "Scan Settings"
        '
        'chkScanLockScanRate
        '
        Me.chkScanLockScanRate.Location = New System.Drawing.Point(10, 18)
        Me.chkScanLockScanRate.Name = "chkScanLockScanRate"
        Me.chkScanLockScanRate.Size = New System.Drawing.Size(192, 20)
        Me.chkScanLockScanRate.TabIndex = 0
        Me.chkScanLockScanRate.Text = "Scan Rate"
        '
        'chkScanLockScanDwell
        '
        Me.chkScanLockScanDwell.Location = New System.Drawing.Point(10, 40)
        Me.chkScanLockScanDwell.Name = "chkScanLockScanDwell"
        Me.chkScanLockScanDwell.Size = New System.Drawing.Size(192, 20)
        Me.chkScanLockScanDwell.TabIndex = 1
        Me.chkScanLockScanDwell.Text = "Scan Dwell"
        '
        'chkScanLockScanResumeTime
        '
        Me.chkScanLockScanResumeTime.Location = New System.Drawing.Point(10, 62)
        Me.chkScanLockScanResumeTime.Name = "chkScanLockScanResumeTime"
        Me.chkScanLockScanResumeTime.Size = New System.Drawing.Size(192, 20)
        Me.chkScanLockScanResumeTime.TabIndex = 2
        Me.chkScanLockScanResumeTime.Text = "Scan Resume Time"
        '
        'chkScanLockScanSelect
        '
        Me.chkScanLockScanSelect.Location = New System.Drawing.Point(10, 84)
        Me.chkScanLockScanSelect.Name = "chkScanLockScanSelect"
        Me.chkScanLockScanSelect.Size = New System.Drawing.Size(192, 20)
        Me.chkScanLockScanSelect.TabIndex = 3
        Me.chkScanLockScanSelect.Text = "Scan Select"
        '
        'GroupBoxProtectedSelcallMenuLocks
        '
        Me.GroupBoxProtectedSelcallMenuLocks.Controls.Add(Me.chkSelcallLockTxcvr)
        Me.GroupBoxProtectedSelcallMenuLocks.Controls.Add(Me.chkSelcallLockPreamble)
        Me.GroupBoxProtectedSelcallMenuLocks.Controls.Add(Me.chkSelcallLockSelAudioInTx)
        Me.GroupBoxProtectedSelcallMenuLocks.Controls.Add(Me.chkSelcallLockAlarm)
        Me.GroupBoxProtectedSelcallMenuLocks.Controls.Add(Me.chkSelcallLockSelcallMMSI)
        Me.GroupBoxProtectedSelcallMenuLocks.Controls.Add(Me.chkSelcallLockOEMPrivacyKey)
        Me.GroupBoxProtectedSelcallMenuLocks.ContextMenu = Me.SelectionMenu
        Me.GroupBoxProtectedSelcallMenuLocks.Location = New System.Drawing.Point(448, 8)
        Me.GroupBoxProtectedSelcallMenuLocks.Name = "GroupBoxProtectedSelcallMenuLocks"
        Me.GroupBoxProtectedSelcallMenuLocks.Size = New System.Drawing.Size(212, 156)
        Me.GroupBoxProtectedSelcallMenuLocks.TabIndex = 4
        Me.GroupBoxProtectedSelcallMenuLocks.Text = "Selcall Settings"
        '
        'chkSelcallLockTxcvr
        '
        Me.chkSelcallLockTxcvr.Location = New System.Drawing.Point(10, 18)
        Me.chkSelcallLockTxcvr.Name = "chkSelcallLockTxcvr"
        Me.chkSelcallLockTxcvr.Size = New System.Drawing.Size(192, 20)
        Me.chkSelcallLockTxcvr.TabIndex = 0
        Me.chkSelcallLockTxcvr.Text = "Transceiver"
        '
        'chkSelcallLockPreamble
        '
        Me.chkSelcallLockPreamble.Location = New System.Drawing.Point(10, 40)
        Me.chkSelcallLockPreamble.Name = "chkSelcallLockPreamble"
        Me.chkSelcallLockPreamble.Size = New System.Drawing.Size(192, 20)
        Me.chkSelcallLockPreamble.TabIndex = 1
        Me.chkSelcallLockPreamble.Text = "Preamble"
        '
        'chkSelcallLockSelAudioInTx
        '
        Me.chkSelcallLockSelAudioInTx.Location = New System.Drawing.Point(10, 62)
        Me.chkSelcallLockSelAudioInTx.Name = "chkSelcallLockSelAudioInTx"
        Me.chkSelcallLockSelAudioInTx.Size = New System.Drawing.Size(192, 20)
        Me.chkSelcallLockSelAudioInTx.TabIndex = 2
        Me.chkSelcallLockSelAudioInTx.Text = "Selcall Audio In Tx"
        '
        'chkSelcallLockAlarm
        '
        Me.chkSelcallLockAlarm.Location = New System.Drawing.Point(10, 84)
        Me.chkSelcallLockAlarm.Name = "chkSelcallLockAlarm"
        Me.chkSelcallLockAlarm.Size = New System.Drawing.Size(192, 20)
        Me.chkSelcallLockAlarm.TabIndex = 3
        Me.chkSelcallLockAlarm.Text = "Alarm"
        '
        'chkSelcallLockSelcallMMSI
        '
        Me.chkSelcallLockSelcallMMSI.Location = New System.Drawing.Point(10, 106)
        Me.chkSelcallLockSelcallMMSI.Name = "chkSelcallLockSelcallMMSI"
        Me.chkSelcallLockSelcallMMSI.Size = New System.Drawing.Size(192, 20)
        Me.chkSelcallLockSelcallMMSI.TabIndex = 4
        Me.chkSelcallLockSelcallMMSI.Text = "Selcall MMSI"
        '
        'chkSelcallLockOEMPrivacyKey
        '
        Me.chkSelcallLockOEMPrivacyKey.Location = New System.Drawing.Point(10, 128)
        Me.chkSelcallLockOEMPrivacyKey.Name = "chkSelcallLockOEMPrivacyKey"
        Me.chkSelcallLockOEMPrivacyKey.Size = New System.Drawing.Size(192, 20)
        Me.chkSelcallLockOEMPrivacyKey.TabIndex = 5
        Me.chkSelcallLockOEMPrivacyKey.Text = "OEM Privacy Key"
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.chkAudioLockScramblerCode)
        Me.GroupBox26.Controls.Add(Me.chkAudioLockAudioBandwidth)
        Me.GroupBox26.Controls.Add(Me.chkAudioLockBeepLevel)
        Me.GroupBox26.Controls.Add(Me.chkAudioLockRxConfig)
        Me.GroupBox26.Controls.Add(Me.chkAudioLockTxConfig)
        Me.GroupBox26.Controls.Add(Me.chkAudioLockLineAudio)
        Me.GroupBox26.Controls.Add(Me.chkAudioLockNoiseReduction)
        Me.GroupBox26.ContextMenu = Me.SelectionMenu
        Me.GroupBox26.Location = New System.Drawing.Point(448, 172)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(212, 178)
        Me.GroupBox26.TabIndex = 5
        Me.GroupBox26.Text = "Audio Settings"
        '
        'chkAudioLockScramblerCode
        '
        Me.chkAudioLockScramblerCode.Location = New System.Drawing.Point(10, 18)
        Me.chkAudioLockScramblerCode.Name = "chkAudioLockScramblerCode"
        Me.chkAudioLockScramblerCode.Size = New System.Drawing.Size(192, 20)
        Me.chkAudioLockScramblerCode.TabIndex = 0
        Me.chkAudioLockScramblerCode.Text = "Scrambler Code"
        '
        'chkAudioLockAudioBandwidth
        '
        Me.chkAudioLockAudioBandwidth.Location = New System.Drawing.Point(10, 40)
        Me.chkAudioLockAudioBandwidth.Name = "chkAudioLockAudioBandwidth"
        Me.chkAudioLockAudioBandwidth.Size = New System.Drawing.Size(192, 20)
        Me.chkAudioLockAudioBandwidth.TabIndex = 1
        Me.chkAudioLockAudioBandwidth.Text = "Audio Bandwidth"
        '
        'chkAudioLockBeepLevel
        '
        Me.chkAudioLockBeepLevel.Location = New System.Drawing.Point(10, 62)
        Me.chkAudioLockBeepLevel.Name = "chkAudioLockBeepLevel"
        Me.chkAudioLockBeepLevel.Size = New System.Drawing.Size(192, 20)
        Me.chkAudioLockBeepLevel.TabIndex = 2
        Me.chkAudioLockBeepLevel.Text = "Beep Level"
        '
        'chkAudioLockRxConfig
        '
        Me.chkAudioLockRxConfig.Location = New System.Drawing.Point(10, 84)
        Me.chkAudioLockRxConfig.Name = "chkAudioLockRxConfig"
        Me.chkAudioLockRxConfig.Size = New System.Drawing.Size(192, 20)
        Me.chkAudioLockRxConfig.TabIndex = 3
        Me.chkAudioLockRxConfig.Text = "Rx Configuration"
        '
        'chkAudioLockTxConfig
        '
        Me.chkAudioLockTxConfig.Location = New System.Drawing.Point(10, 106)
        Me.chkAudioLockTxConfig.Name = "chkAudioLockTxConfig"
        Me.chkAudioLockTxConfig.Size = New System.Drawing.Size(192, 20)
        Me.chkAudioLockTxConfig.TabIndex = 4
        Me.chkAudioLockTxConfig.Text = "Tx Configuration"
        '
        'chkAudioLockLineAudio
        '
        Me.chkAudioLockLineAudio.Location = New System.Drawing.Point(10, 128)
        Me.chkAudioLockLineAudio.Name = "chkAudioLockLineAudio"
        Me.chkAudioLockLineAudio.Size = New System.Drawing.Size(192, 20)
        Me.chkAudioLockLineAudio.TabIndex = 5
        Me.chkAudioLockLineAudio.Text = "Line Audio"
        '
        'chkAudioLockNoiseReduction
        '
        Me.chkAudioLockNoiseReduction.Location = New System.Drawing.Point(10, 150)
        Me.chkAudioLockNoiseReduction.Name = "chkAudioLockNoiseReduction"
        Me.chkAudioLockNoiseReduction.Size = New System.Drawing.Size(192, 20)
        Me.chkAudioLockNoiseReduction.TabIndex = 6
        Me.chkAudioLockNoiseReduction.Text = "Noise Reduction"
        '
        'GroupBoxProtectedIOMenuLocks
        '
        Me.GroupBoxProtectedIOMenuLocks.Controls.Add(Me.chkIOLockRs232Out)
        Me.GroupBoxProtectedIOMenuLocks.Controls.Add(Me.chkIOLockExtAlarmType)
        Me.GroupBoxProtectedIOMenuLocks.Controls.Add(Me.chkIOLockAntennaType)
        Me.GroupBoxProtectedIOMenuLocks.Controls.Add(Me.chkIOLockGps)
        Me.GroupBoxProtectedIOMenuLocks.Controls.Add(Me.chkIOLockLineOutLevel)
        Me.GroupBoxProtectedIOMenuLocks.Controls.Add(Me.chkIOLockLineInLevel)
        Me.GroupBoxProtectedIOMenuLocks.ContextMenu = Me.SelectionMenu
        Me.GroupBoxProtectedIOMenuLocks.Location = New System.Drawing.Point(668, 8)
        Me.GroupBoxProtectedIOMenuLocks.Name = "GroupBoxProtectedIOMenuLocks"
        Me.GroupBoxProtectedIOMenuLocks.Size = New System.Drawing.Size(212, 156)
        Me.GroupBoxProtectedIOMenuLocks.TabIndex = 6
        Me.GroupBoxProtectedIOMenuLocks.Text = "I/O Settings"
        '
        'chkIOLockRs232Out
        '
        Me.chkIOLockRs232Out.Location = New System.Drawing.Point(10, 18)
        Me.chkIOLockRs232Out.Name = "chkIOLockRs232Out"
        Me.chkIOLockRs232Out.Size = New System.Drawing.Size(192, 20)
        Me.chkIOLockRs232Out.TabIndex = 0
        Me.chkIOLockRs232Out.Text = "RS232 Output"
        '
        'chkIOLockExtAlarmType
        '
        Me.chkIOLockExtAlarmType.Location = New System.Drawing.Point(10, 40)
        Me.chkIOLockExtAlarmType.Name = "chkIOLockExtAlarmType"
        Me.chkIOLockExtAlarmType.Size = New System.Drawing.Size(192, 20)
        Me.chkIOLockExtAlarmType.TabIndex = 1
        Me.chkIOLockExtAlarmType.Text = "External Alarm Type"
        '
        'chkIOLockAntennaType
        '
        Me.chkIOLockAntennaType.Location = New System.Drawing.Point(10, 62)
        Me.chkIOLockAntennaType.Name = "chkIOLockAntennaType"
        Me.chkIOLockAntennaType.Size = New System.Drawing.Size(192, 20)
        Me.chkIOLockAntennaType.TabIndex = 2
        Me.chkIOLockAntennaType.Text = "Antenna Type"
        '
        'chkIOLockGps
        '
        Me.chkIOLockGps.Location = New System.Drawing.Point(10, 84)
        Me.chkIOLockGps.Name = "chkIOLockGps"
        Me.chkIOLockGps.Size = New System.Drawing.Size(192, 20)
        Me.chkIOLockGps.TabIndex = 3
        Me.chkIOLockGps.Text = "GPS"
        '
        'chkIOLockLineOutLevel
        '
        Me.chkIOLockLineOutLevel.Location = New System.Drawing.Point(10, 106)
        Me.chkIOLockLineOutLevel.Name = "chkIOLockLineOutLevel"
        Me.chkIOLockLineOutLevel.Size = New System.Drawing.Size(192, 20)
        Me.chkIOLockLineOutLevel.TabIndex = 4
        Me.chkIOLockLineOutLevel.Text = "Line Out Level"
        '
        'chkIOLockLineInLevel
        '
        Me.chkIOLockLineInLevel.Location = New System.Drawing.Point(10, 128)
        Me.chkIOLockLineInLevel.Name = "chkIOLockLineInLevel"
        Me.chkIOLockLineInLevel.Size = New System.Drawing.Size(192, 20)
        Me.chkIOLockLineInLevel.TabIndex = 5
        Me.chkIOLockLineInLevel.Text = "Line In Level"
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.chkRfLockRxPreamp)
        Me.GroupBox27.Controls.Add(Me.chkRfLockClarifyRange)
        Me.GroupBox27.Controls.Add(Me.chkRfLockNoiseBlanker)
        Me.GroupBox27.Controls.Add(Me.chkRfLockPowerLevel)
        Me.GroupBox27.ContextMenu = Me.SelectionMenu
        Me.GroupBox27.Location = New System.Drawing.Point(668, 172)
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.Size = New System.Drawing.Size(212, 112)
        Me.GroupBox27.TabIndex = 7
        Me.GroupBox27.Text = "RF Settings"
        '
        'chkRfLockRxPreamp
        '
        Me.chkRfLockRxPreamp.Location = New System.Drawing.Point(10, 18)
        Me.chkRfLockRxPreamp.Name = "chkRfLockRxPreamp"
        Me.chkRfLockRxPreamp.Size = New System.Drawing.Size(192, 20)
        Me.chkRfLockRxPreamp.TabIndex = 0
        Me.chkRfLockRxPreamp.Text = "Rx Preamp"
        '
        'chkRfLockClarifyRange
        '
        Me.chkRfLockClarifyRange.Location = New System.Drawing.Point(10, 40)
        Me.chkRfLockClarifyRange.Name = "chkRfLockClarifyRange"
        Me.chkRfLockClarifyRange.Size = New System.Drawing.Size(192, 20)
        Me.chkRfLockClarifyRange.TabIndex = 1
        Me.chkRfLockClarifyRange.Text = "Clarify Range"
        '
        'chkRfLockNoiseBlanker
        '
        Me.chkRfLockNoiseBlanker.Location = New System.Drawing.Point(10, 62)
        Me.chkRfLockNoiseBlanker.Name = "chkRfLockNoiseBlanker"
        Me.chkRfLockNoiseBlanker.Size = New System.Drawing.Size(192, 20)
        Me.chkRfLockNoiseBlanker.TabIndex = 2
        Me.chkRfLockNoiseBlanker.Text = "Noise Blanker"
        '
        'chkRfLockPowerLevel
        '
        Me.chkRfLockPowerLevel.Location = New System.Drawing.Point(10, 84)
        Me.chkRfLockPowerLevel.Name = "chkRfLockPowerLevel"
        Me.chkRfLockPowerLevel.Size = New System.Drawing.Size(192, 20)
        Me.chkRfLockPowerLevel.TabIndex = 3
        Me.chkRfLockPowerLevel.Text = "Power Level"
        '
        'GroupBox29
        '
        Me.GroupBox29.Controls.Add(Me.chkProgramLockRxFreq)
        Me.GroupBox29.Controls.Add(Me.chkProgramLockTxFreq)
        Me.GroupBox29.Controls.Add(Me.chkProgramLockChannelLabel)
        Me.GroupBox29.Controls.Add(Me.chkProgramLockOperatingMode)
        Me.GroupBox29.Controls.Add(Me.chkProgramLockPowerSetting)
        Me.GroupBox29.Controls.Add(Me.chkProgramLockAntennaSocket)
        Me.GroupBox29.Controls.Add(Me.chkProgramLockSelcallFormat)
        Me.GroupBox29.ContextMenu = Me.SelectionMenu
        Me.GroupBox29.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox29.Name = "GroupBox29"
        Me.GroupBox29.Size = New System.Drawing.Size(212, 178)
        Me.GroupBox29.TabIndex = 0
        Me.GroupBox29.Text = "Program Menu"
        '
        'chkProgramLockRxFreq
        '
        Me.chkProgramLockRxFreq.Location = New System.Drawing.Point(10, 18)
        Me.chkProgramLockRxFreq.Name = "chkProgramLockRxFreq"
        Me.chkProgramLockRxFreq.Size = New System.Drawing.Size(192, 20)
        Me.chkProgramLockRxFreq.TabIndex = 0
        Me.chkProgramLockRxFreq.Text = "Rx Frequency"
        '
        'chkProgramLockTxFreq
        '
        Me.chkProgramLockTxFreq.Location = New System.Drawing.Point(10, 40)
        Me.chkProgramLockTxFreq.Name = "chkProgramLockTxFreq"
        Me.chkProgramLockTxFreq.Size = New System.Drawing.Size(192, 20)
        Me.chkProgramLockTxFreq.TabIndex = 1
        Me.chkProgramLockTxFreq.Text = "Tx Frequency"
        '
        'chkProgramLockChannelLabel
        '
        Me.chkProgramLockChannelLabel.Location = New System.Drawing.Point(10, 62)
        Me.chkProgramLockChannelLabel.Name = "chkProgramLockChannelLabel"
        Me.chkProgramLockChannelLabel.Size = New System.Drawing.Size(192, 20)
        Me.chkProgramLockChannelLabel.TabIndex = 2
        Me.chkProgramLockChannelLabel.Text = "Channel Label"
        '
        'chkProgramLockOperatingMode
        '
        Me.chkProgramLockOperatingMode.Location = New System.Drawing.Point(10, 84)
        Me.chkProgramLockOperatingMode.Name = "chkProgramLockOperatingMode"
        Me.chkProgramLockOperatingMode.Size = New System.Drawing.Size(192, 20)
        Me.chkProgramLockOperatingMode.TabIndex = 3
        Me.chkProgramLockOperatingMode.Text = "Operating Mode"
        '
        'chkProgramLockPowerSetting
        '
        Me.chkProgramLockPowerSetting.Location = New System.Drawing.Point(10, 106)
        Me.chkProgramLockPowerSetting.Name = "chkProgramLockPowerSetting"
        Me.chkProgramLockPowerSetting.Size = New System.Drawing.Size(192, 20)
        Me.chkProgramLockPowerSetting.TabIndex = 4
        Me.chkProgramLockPowerSetting.Text = "Power Setting"
        '
        'chkProgramLockAntennaSocket
        '
        Me.chkProgramLockAntennaSocket.Location = New System.Drawing.Point(10, 128)
        Me.chkProgramLockAntennaSocket.Name = "chkProgramLockAntennaSocket"
        Me.chkProgramLockAntennaSocket.Size = New System.Drawing.Size(192, 20)
        Me.chkProgramLockAntennaSocket.TabIndex = 5
        Me.chkProgramLockAntennaSocket.Text = "Antenna Socket"
        '
        'chkProgramLockSelcallFormat
        '
        Me.chkProgramLockSelcallFormat.Location = New System.Drawing.Point(10, 150)
        Me.chkProgramLockSelcallFormat.Name = "chkProgramLockSelcallFormat"
        Me.chkProgramLockSelcallFormat.Size = New System.Drawing.Size(192, 20)
        Me.chkProgramLockSelcallFormat.TabIndex = 6
        Me.chkProgramLockSelcallFormat.Text = "Selcall Format"
        '
        'GroupBox30
        '
        Me.GroupBox30.Controls.Add(Me.chkStandardLockDisplayOptions)
        Me.GroupBox30.Controls.Add(Me.chkStandardLockCallHistory)
        Me.GroupBox30.Controls.Add(Me.chkStandardLockAddressBooks)
        Me.GroupBox30.ContextMenu = Me.SelectionMenu
        Me.GroupBox30.Location = New System.Drawing.Point(228, 8)
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.Size = New System.Drawing.Size(212, 90)
        Me.GroupBox30.TabIndex = 1
        Me.GroupBox30.Text = "Standard Menu"
        '
        'chkStandardLockDisplayOptions
        '
        Me.chkStandardLockDisplayOptions.Location = New System.Drawing.Point(10, 18)
        Me.chkStandardLockDisplayOptions.Name = "chkStandardLockDisplayOptions"
        Me.chkStandardLockDisplayOptions.Size = New System.Drawing.Size(192, 20)
        Me.chkStandardLockDisplayOptions.TabIndex = 0
        Me.chkStandardLockDisplayOptions.Text = "Display Options"
        '
        'chkStandardLockCallHistory
        '
        Me.chkStandardLockCallHistory.Location = New System.Drawing.Point(10, 40)
        Me.chkStandardLockCallHistory.Name = "chkStandardLockCallHistory"
        Me.chkStandardLockCallHistory.Size = New System.Drawing.Size(192, 20)
        Me.chkStandardLockCallHistory.TabIndex = 1
        Me.chkStandardLockCallHistory.Text = "Call History"
        '
        'chkStandardLockAddressBooks
        '
        Me.chkStandardLockAddressBooks.Location = New System.Drawing.Point(10, 62)
        Me.chkStandardLockAddressBooks.Name = "chkStandardLockAddressBooks"
        Me.chkStandardLockAddressBooks.Size = New System.Drawing.Size(192, 20)
        Me.chkStandardLockAddressBooks.TabIndex = 2
        Me.chkStandardLockAddressBooks.Text = "Address Books"
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.chkModeLockUSB)
        Me.GroupBox31.Controls.Add(Me.chkModeLockLSB)
        Me.GroupBox31.Controls.Add(Me.chkModeLockAM)
        Me.GroupBox31.Controls.Add(Me.chkModeLockCW)
        Me.GroupBox31.Controls.Add(Me.chkModeLockFSK)
        Me.GroupBox31.ContextMenu = Me.SelectionMenu
        Me.GroupBox31.Location = New System.Drawing.Point(448, 8)
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.Size = New System.Drawing.Size(212, 134)
        Me.GroupBox31.TabIndex = 2
        Me.GroupBox31.Text = "Modes"
        '
        'chkModeLockUSB
        '
        Me.chkModeLockUSB.Location = New System.Drawing.Point(10, 18)
        Me.chkModeLockUSB.Name = "chkModeLockUSB"
        Me.chkModeLockUSB.Size = New System.Drawing.Size(192, 20)
        Me.chkModeLockUSB.TabIndex = 0
        Me.chkModeLockUSB.Text = "USB"
        '
        'chkModeLockLSB
        '
        Me.chkModeLockLSB.Location = New System.Drawing.Point(10, 40)
        Me.chkModeLockLSB.Name = "chkModeLockLSB"
        Me.chkModeLockLSB.Size = New System.Drawing.Size(192, 20)
        Me.chkModeLockLSB.TabIndex = 1
        Me.chkModeLockLSB.Text = "LSB"
        '
        'chkModeLockAM
        '
        Me.chkModeLockAM.Location = New System.Drawing.Point(10, 62)
        Me.chkModeLockAM.Name = "chkModeLockAM"
        Me.chkModeLockAM.Size = New System.Drawing.Size(192, 20)
        Me.chkModeLockAM.TabIndex = 2
        Me.chkModeLockAM.Text = "AM"
        '
        'chkModeLockCW
        '
        Me.chkModeLockCW.Location = New System.Drawing.Point(10, 84)
        Me.chkModeLockCW.Name = "chkModeLockCW"
        Me.chkModeLockCW.Size = New System.Drawing.Size(192, 20)
        Me.chkModeLockCW.TabIndex = 3
        Me.chkModeLockCW.Text = "CW"
        '
        'chkModeLockFSK
        '
        Me.chkModeLockFSK.Location = New System.Drawing.Point(10, 106)
        Me.chkModeLockFSK.Name = "chkModeLockFSK"
        Me.chkModeLockFSK.Size = New System.Drawing.Size(192, 20)
        Me.chkModeLockFSK.TabIndex = 4
        Me.chkModeLockFSK.Text = "FSK"
        '
        'GroupBox32
        '
        Me.GroupBox32.Controls.Add(Me.chkKeyLockChannel)
        Me.GroupBox32.Controls.Add(Me.chkKeyLockMode)
        Me.GroupBox32.Controls.Add(Me.chkKeyLockMute)
        Me.GroupBox32.Controls.Add(Me.chkKeyLockScan)
        Me.GroupBox32.Controls.Add(Me.chkKeyLockAlarm)
        Me.GroupBox32.Controls.Add(Me.chkKeyLockRxScroll)
        Me.GroupBox32.ContextMenu = Me.SelectionMenu
        Me.GroupBox32.Location = New System.Drawing.Point(668, 8)
        Me.GroupBox32.Name = "GroupBox32"
        Me.GroupBox32.Size = New System.Drawing.Size(212, 156)
        Me.GroupBox32.TabIndex = 3
        Me.GroupBox32.Text = "Keys"
        '
        'chkKeyLockChannel
        '
        Me.chkKeyLockChannel.Location = New System.Drawing.Point(10, 18)
        Me.chkKeyLockChannel.Name = "chkKeyLockChannel"
        Me.chkKeyLockChannel.Size = New System.Drawing.Size(192, 20)
        Me.chkKeyLockChannel.TabIndex = 0
        Me.chkKeyLockChannel.Text = "Channel"
        '
        'chkKeyLockMode
        '
        Me.chkKeyLockMode.Location = New System.Drawing.Point(10, 40)
        Me.chkKeyLockMode.Name = "chkKeyLockMode"
        Me.chkKeyLockMode.Size = New System.Drawing.Size(192, 20)
        Me.chkKeyLockMode.TabIndex = 1
        Me.chkKeyLockMode.Text = "Mode"
        '
        'chkKeyLockMute
        '
        Me.chkKeyLockMute.Location = New System.Drawing.Point(10, 62)
        Me.chkKeyLockMute.Name = "chkKeyLockMute"
        Me.chkKeyLockMute.Size = New System.Drawing.Size(192, 20)
        Me.chkKeyLockMute.TabIndex = 2
        Me.chkKeyLockMute.Text = "Mute"
        '
        'chkKeyLockScan
        '
        Me.chkKeyLockScan.Location = New System.Drawing.Point(10, 84)
        Me.chkKeyLockScan.Name = "chkKeyLockScan"
        Me.chkKeyLockScan.Size = New System.Drawing.Size(192, 20)
        Me.chkKeyLockScan.TabIndex = 3
        Me.chkKeyLockScan.Text = "Scan"
        '
        'chkKeyLockAlarm
        '
        Me.chkKeyLockAlarm.Location = New System.Drawing.Point(10, 106)
        Me.chkKeyLockAlarm.Name = "chkKeyLockAlarm"
        Me.chkKeyLockAlarm.Size = New System.Drawing.Size(192, 20)
        Me.chkKeyLockAlarm.TabIndex = 4
        Me.chkKeyLockAlarm.Text = "Alarm"
        '
        'chkKeyLockRxScroll
        '
        Me.chkKeyLockRxScroll.Location = New System.Drawing.Point(10, 128)
        Me.chkKeyLockRxScroll.Name = "chkKeyLockRxScroll"
        Me.chkKeyLockRxScroll.Size = New System.Drawing.Size(192, 20)
        Me.chkKeyLockRxScroll.TabIndex = 5
        Me.chkKeyLockRxScroll.Text = "Rx Scroll"
        '
        'TransceiverConfiguration
        '
        ' Sizes are plain pixels: no AutoScaleBaseSize, as Mono's font scaling of the form would widen
        ' the anchored controls twice.
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(904, 600)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel2)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "TransceiverConfiguration"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Transceiver Configuration"
        CType(Me.DatagridChannel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DatagridSelfID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DatagridIDBook, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridExclusionZone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrAudioBandwidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrLineOutLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrLineInLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrBacklightLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrBacklightTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrScanRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrScanDwell, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrScanResume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrClarifierLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrTransmitPower, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrSelcallPreamble, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBrPttTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageChannels.ResumeLayout(False)
        Me.TabPageScanTables.ResumeLayout(False)
        Me.TabPageSelfIDs.ResumeLayout(False)
        Me.TabPageContacts.ResumeLayout(False)
        Me.TabPageLabels.ResumeLayout(False)
        Me.TabPageExclusionZones.ResumeLayout(False)
        Me.TabPageSettings1.ResumeLayout(False)
        Me.TabPageSettings2.ResumeLayout(False)
        Me.TabPageLocks1.ResumeLayout(False)
        Me.TabPageLocks2.ResumeLayout(False)
        Me.GroupBoxChannels.ResumeLayout(False)
        Me.GroupBoxScanTables.ResumeLayout(False)
        Me.GroupBoxScanTableChannelInfo.ResumeLayout(False)
        Me.GroupBoxScanTableChannelEntries.ResumeLayout(False)
        Me.GroupBoxIDBook.ResumeLayout(False)
        Me.GroupBoxPhoneBook.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox35.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBoxProtectedGeneralMenuLocks.ResumeLayout(False)
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBoxProtectedScanTableMenuLocks.ResumeLayout(False)
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBoxProtectedSelcallMenuLocks.ResumeLayout(False)
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBoxProtectedIOMenuLocks.ResumeLayout(False)
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox29.ResumeLayout(False)
        Me.GroupBox30.ResumeLayout(False)
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox32.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
