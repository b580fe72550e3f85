Namespace Gui.FormsNative
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChannelConfigurationEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents radModeAM As System.Windows.Forms.RadioButton
    Friend WithEvents radModeUSB As System.Windows.Forms.RadioButton
    Friend WithEvents radModeCW As System.Windows.Forms.RadioButton
    Friend WithEvents radModeAFSK As System.Windows.Forms.RadioButton
    Friend WithEvents radModeLSB As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboChannelLabel As System.Windows.Forms.ComboBox
    Friend WithEvents cboPowerLevel As System.Windows.Forms.ComboBox
    Friend WithEvents chkOptionsAntenna2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionsEmergencyChannel As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionsAllModes As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionsPreProgrammed As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkScanTable8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelcallType As System.Windows.Forms.Label
    Friend WithEvents radSelcallTypeOEM1 As System.Windows.Forms.RadioButton
    Friend WithEvents radSelcallTypeCCIR As System.Windows.Forms.RadioButton
    Friend WithEvents radSelcallTypeRFDSAlarm As System.Windows.Forms.RadioButton
    Friend WithEvents radSelcallTypeInternational As System.Windows.Forms.RadioButton
    Friend WithEvents radSelcallTypeNone As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents radSelcallTypeArinc As System.Windows.Forms.RadioButton
    Friend WithEvents numChannelNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRxFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTxFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpMode As System.Windows.Forms.GroupBox
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents grpScanning As System.Windows.Forms.GroupBox
    Friend WithEvents grpSelcallType As System.Windows.Forms.GroupBox
    Friend WithEvents WorkAroundPanel_ToMakeComboBoxBackColorWork As System.Windows.Forms.Panel

    'Required method for Designer support - do not modify
    'the contents of this method with the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpMode = New System.Windows.Forms.GroupBox
        Me.radModeAM = New System.Windows.Forms.RadioButton
        Me.radModeUSB = New System.Windows.Forms.RadioButton
        Me.radModeCW = New System.Windows.Forms.RadioButton
        Me.radModeAFSK = New System.Windows.Forms.RadioButton
        Me.radModeLSB = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboChannelLabel = New System.Windows.Forms.ComboBox
        Me.grpOptions = New System.Windows.Forms.GroupBox
        Me.cboPowerLevel = New System.Windows.Forms.ComboBox
        Me.chkOptionsAntenna2 = New System.Windows.Forms.CheckBox
        Me.chkOptionsEmergencyChannel = New System.Windows.Forms.CheckBox
        Me.chkOptionsAllModes = New System.Windows.Forms.CheckBox
        Me.chkOptionsPreProgrammed = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.grpScanning = New System.Windows.Forms.GroupBox
        Me.chkScanTable8 = New System.Windows.Forms.CheckBox
        Me.chkScanTable7 = New System.Windows.Forms.CheckBox
        Me.chkScanTable6 = New System.Windows.Forms.CheckBox
        Me.chkScanTable5 = New System.Windows.Forms.CheckBox
        Me.chkScanTable4 = New System.Windows.Forms.CheckBox
        Me.chkScanTable3 = New System.Windows.Forms.CheckBox
        Me.chkScanTable2 = New System.Windows.Forms.CheckBox
        Me.chkScanTable1 = New System.Windows.Forms.CheckBox
        Me.grpSelcallType = New System.Windows.Forms.GroupBox
        Me.radSelcallTypeArinc = New System.Windows.Forms.RadioButton
        Me.lblSelcallType = New System.Windows.Forms.Label
        Me.radSelcallTypeOEM1 = New System.Windows.Forms.RadioButton
        Me.radSelcallTypeCCIR = New System.Windows.Forms.RadioButton
        Me.radSelcallTypeRFDSAlarm = New System.Windows.Forms.RadioButton
        Me.radSelcallTypeInternational = New System.Windows.Forms.RadioButton
        Me.radSelcallTypeNone = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.numChannelNumber = New System.Windows.Forms.NumericUpDown
        Me.numRxFreq = New System.Windows.Forms.NumericUpDown
        Me.numTxFreq = New System.Windows.Forms.NumericUpDown
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork = New System.Windows.Forms.Panel
        Me.grpMode.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.grpScanning.SuspendLayout()
        Me.grpSelcallType.SuspendLayout()
        CType(Me.numChannelNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRxFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTxFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpMode
        '
        Me.grpMode.Controls.Add(Me.radModeAM)
        Me.grpMode.Controls.Add(Me.radModeUSB)
        Me.grpMode.Controls.Add(Me.radModeCW)
        Me.grpMode.Controls.Add(Me.radModeAFSK)
        Me.grpMode.Controls.Add(Me.radModeLSB)
        Me.grpMode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpMode.Location = New System.Drawing.Point(192, 120)
        Me.grpMode.Name = "grpMode"
        Me.grpMode.Size = New System.Drawing.Size(80, 160)
        Me.grpMode.TabIndex = 5
        Me.grpMode.TabStop = False
        Me.grpMode.Text = "Mode"
        '
        'radModeAM
        '
        Me.radModeAM.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radModeAM.Location = New System.Drawing.Point(8, 80)
        Me.radModeAM.Name = "radModeAM"
        Me.radModeAM.Size = New System.Drawing.Size(64, 16)
        Me.radModeAM.TabIndex = 4
        Me.radModeAM.Text = "AM"
        '
        'radModeUSB
        '
        Me.radModeUSB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radModeUSB.Location = New System.Drawing.Point(8, 64)
        Me.radModeUSB.Name = "radModeUSB"
        Me.radModeUSB.Size = New System.Drawing.Size(64, 16)
        Me.radModeUSB.TabIndex = 3
        Me.radModeUSB.Text = "USB"
        '
        'radModeCW
        '
        Me.radModeCW.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radModeCW.Location = New System.Drawing.Point(8, 48)
        Me.radModeCW.Name = "radModeCW"
        Me.radModeCW.Size = New System.Drawing.Size(64, 16)
        Me.radModeCW.TabIndex = 2
        Me.radModeCW.Text = "CW"
        '
        'radModeAFSK
        '
        Me.radModeAFSK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radModeAFSK.Location = New System.Drawing.Point(8, 32)
        Me.radModeAFSK.Name = "radModeAFSK"
        Me.radModeAFSK.Size = New System.Drawing.Size(64, 16)
        Me.radModeAFSK.TabIndex = 1
        Me.radModeAFSK.Text = "AFSK"
        '
        'radModeLSB
        '
        Me.radModeLSB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radModeLSB.Location = New System.Drawing.Point(8, 16)
        Me.radModeLSB.Name = "radModeLSB"
        Me.radModeLSB.Size = New System.Drawing.Size(64, 16)
        Me.radModeLSB.TabIndex = 0
        Me.radModeLSB.Text = "LSB"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(360, 288)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(272, 288)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Location = New System.Drawing.Point(232, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 16)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "kHz"
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Location = New System.Drawing.Point(232, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 16)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "kHz"
        '
        'cboChannelLabel
        '
        Me.cboChannelLabel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChannelLabel.Location = New System.Drawing.Point(8, 32)
        Me.cboChannelLabel.Name = "cboChannelLabel"
        Me.cboChannelLabel.Size = New System.Drawing.Size(121, 21)
        Me.cboChannelLabel.TabIndex = 1
        '
        'grpOptions
        '
        Me.grpOptions.Controls.Add(Me.cboPowerLevel)
        Me.grpOptions.Controls.Add(Me.chkOptionsAntenna2)
        Me.grpOptions.Controls.Add(Me.chkOptionsEmergencyChannel)
        Me.grpOptions.Controls.Add(Me.chkOptionsAllModes)
        Me.grpOptions.Controls.Add(Me.chkOptionsPreProgrammed)
        Me.grpOptions.Controls.Add(Me.Label5)
        Me.grpOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpOptions.Location = New System.Drawing.Point(280, 152)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(160, 128)
        Me.grpOptions.TabIndex = 7
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options"
        '
        'cboPowerLevel
        '
        Me.cboPowerLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPowerLevel.Location = New System.Drawing.Point(58, 21)
        Me.cboPowerLevel.Name = "cboPowerLevel"
        Me.cboPowerLevel.Size = New System.Drawing.Size(80, 21)
        Me.cboPowerLevel.TabIndex = 0
        '
        'chkOptionsAntenna2
        '
        Me.chkOptionsAntenna2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOptionsAntenna2.Location = New System.Drawing.Point(16, 93)
        Me.chkOptionsAntenna2.Name = "chkOptionsAntenna2"
        Me.chkOptionsAntenna2.Size = New System.Drawing.Size(88, 16)
        Me.chkOptionsAntenna2.TabIndex = 4
        Me.chkOptionsAntenna2.Text = "Antenna 2"
        '
        'chkOptionsEmergencyChannel
        '
        Me.chkOptionsEmergencyChannel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOptionsEmergencyChannel.Location = New System.Drawing.Point(16, 77)
        Me.chkOptionsEmergencyChannel.Name = "chkOptionsEmergencyChannel"
        Me.chkOptionsEmergencyChannel.Size = New System.Drawing.Size(128, 16)
        Me.chkOptionsEmergencyChannel.TabIndex = 3
        Me.chkOptionsEmergencyChannel.Text = "Emergency Channel"
        '
        'chkOptionsAllModes
        '
        Me.chkOptionsAllModes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOptionsAllModes.Location = New System.Drawing.Point(16, 61)
        Me.chkOptionsAllModes.Name = "chkOptionsAllModes"
        Me.chkOptionsAllModes.Size = New System.Drawing.Size(120, 16)
        Me.chkOptionsAllModes.TabIndex = 2
        Me.chkOptionsAllModes.Text = "All Modes"
        '
        'chkOptionsPreProgrammed
        '
        Me.chkOptionsPreProgrammed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOptionsPreProgrammed.Location = New System.Drawing.Point(16, 45)
        Me.chkOptionsPreProgrammed.Name = "chkOptionsPreProgrammed"
        Me.chkOptionsPreProgrammed.Size = New System.Drawing.Size(120, 16)
        Me.chkOptionsPreProgrammed.TabIndex = 1
        Me.chkOptionsPreProgrammed.Text = "Pre-Programmed"
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(16, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Power"
        '
        'grpScanning
        '
        Me.grpScanning.Controls.Add(Me.chkScanTable8)
        Me.grpScanning.Controls.Add(Me.chkScanTable7)
        Me.grpScanning.Controls.Add(Me.chkScanTable6)
        Me.grpScanning.Controls.Add(Me.chkScanTable5)
        Me.grpScanning.Controls.Add(Me.chkScanTable4)
        Me.grpScanning.Controls.Add(Me.chkScanTable3)
        Me.grpScanning.Controls.Add(Me.chkScanTable2)
        Me.grpScanning.Controls.Add(Me.chkScanTable1)
        Me.grpScanning.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpScanning.Location = New System.Drawing.Point(8, 120)
        Me.grpScanning.Name = "grpScanning"
        Me.grpScanning.Size = New System.Drawing.Size(176, 160)
        Me.grpScanning.TabIndex = 4
        Me.grpScanning.TabStop = False
        Me.grpScanning.Text = "Scanning"
        '
        'chkScanTable8
        '
        Me.chkScanTable8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkScanTable8.Location = New System.Drawing.Point(8, 128)
        Me.chkScanTable8.Name = "chkScanTable8"
        Me.chkScanTable8.Size = New System.Drawing.Size(160, 16)
        Me.chkScanTable8.TabIndex = 7
        Me.chkScanTable8.Text = "Scan8"
        '
        'chkScanTable7
        '
        Me.chkScanTable7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkScanTable7.Location = New System.Drawing.Point(8, 112)
        Me.chkScanTable7.Name = "chkScanTable7"
        Me.chkScanTable7.Size = New System.Drawing.Size(160, 16)
        Me.chkScanTable7.TabIndex = 6
        Me.chkScanTable7.Text = "Scan7"
        '
        'chkScanTable6
        '
        Me.chkScanTable6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkScanTable6.Location = New System.Drawing.Point(8, 96)
        Me.chkScanTable6.Name = "chkScanTable6"
        Me.chkScanTable6.Size = New System.Drawing.Size(160, 16)
        Me.chkScanTable6.TabIndex = 5
        Me.chkScanTable6.Text = "Scan6"
        '
        'chkScanTable5
        '
        Me.chkScanTable5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkScanTable5.Location = New System.Drawing.Point(8, 80)
        Me.chkScanTable5.Name = "chkScanTable5"
        Me.chkScanTable5.Size = New System.Drawing.Size(160, 16)
        Me.chkScanTable5.TabIndex = 4
        Me.chkScanTable5.Text = "Scan5"
        '
        'chkScanTable4
        '
        Me.chkScanTable4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkScanTable4.Location = New System.Drawing.Point(8, 64)
        Me.chkScanTable4.Name = "chkScanTable4"
        Me.chkScanTable4.Size = New System.Drawing.Size(160, 16)
        Me.chkScanTable4.TabIndex = 3
        Me.chkScanTable4.Text = "Scan4"
        '
        'chkScanTable3
        '
        Me.chkScanTable3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkScanTable3.Location = New System.Drawing.Point(8, 48)
        Me.chkScanTable3.Name = "chkScanTable3"
        Me.chkScanTable3.Size = New System.Drawing.Size(160, 16)
        Me.chkScanTable3.TabIndex = 2
        Me.chkScanTable3.Text = "Scan3"
        '
        'chkScanTable2
        '
        Me.chkScanTable2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkScanTable2.Location = New System.Drawing.Point(8, 32)
        Me.chkScanTable2.Name = "chkScanTable2"
        Me.chkScanTable2.Size = New System.Drawing.Size(160, 16)
        Me.chkScanTable2.TabIndex = 1
        Me.chkScanTable2.Text = "Scan2"
        '
        'chkScanTable1
        '
        Me.chkScanTable1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkScanTable1.Location = New System.Drawing.Point(8, 16)
        Me.chkScanTable1.Name = "chkScanTable1"
        Me.chkScanTable1.Size = New System.Drawing.Size(160, 16)
        Me.chkScanTable1.TabIndex = 0
        Me.chkScanTable1.Text = "Scan1"
        '
        'grpSelcallType
        '
        Me.grpSelcallType.Controls.Add(Me.radSelcallTypeArinc)
        Me.grpSelcallType.Controls.Add(Me.lblSelcallType)
        Me.grpSelcallType.Controls.Add(Me.radSelcallTypeOEM1)
        Me.grpSelcallType.Controls.Add(Me.radSelcallTypeCCIR)
        Me.grpSelcallType.Controls.Add(Me.radSelcallTypeRFDSAlarm)
        Me.grpSelcallType.Controls.Add(Me.radSelcallTypeInternational)
        Me.grpSelcallType.Controls.Add(Me.radSelcallTypeNone)
        Me.grpSelcallType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpSelcallType.Location = New System.Drawing.Point(280, 8)
        Me.grpSelcallType.Name = "grpSelcallType"
        Me.grpSelcallType.Size = New System.Drawing.Size(160, 144)
        Me.grpSelcallType.TabIndex = 6
        Me.grpSelcallType.TabStop = False
        Me.grpSelcallType.Text = "Selcall type"
        '
        'radSelcallTypeArinc
        '
        Me.radSelcallTypeArinc.Enabled = False
        Me.radSelcallTypeArinc.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radSelcallTypeArinc.Location = New System.Drawing.Point(8, 96)
        Me.radSelcallTypeArinc.Name = "radSelcallTypeArinc"
        Me.radSelcallTypeArinc.Size = New System.Drawing.Size(104, 16)
        Me.radSelcallTypeArinc.TabIndex = 6
        Me.radSelcallTypeArinc.Text = "Arinc"
        '
        'lblSelcallType
        '
        Me.lblSelcallType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelcallType.Location = New System.Drawing.Point(16, 120)
        Me.lblSelcallType.Name = "lblSelcallType"
        Me.lblSelcallType.Size = New System.Drawing.Size(112, 16)
        Me.lblSelcallType.TabIndex = 5
        '
        'radSelcallTypeOEM1
        '
        Me.radSelcallTypeOEM1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radSelcallTypeOEM1.Location = New System.Drawing.Point(8, 80)
        Me.radSelcallTypeOEM1.Name = "radSelcallTypeOEM1"
        Me.radSelcallTypeOEM1.Size = New System.Drawing.Size(104, 16)
        Me.radSelcallTypeOEM1.TabIndex = 4
        Me.radSelcallTypeOEM1.Text = "OEM1"
        '
        'radSelcallTypeCCIR
        '
        Me.radSelcallTypeCCIR.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radSelcallTypeCCIR.Location = New System.Drawing.Point(8, 64)
        Me.radSelcallTypeCCIR.Name = "radSelcallTypeCCIR"
        Me.radSelcallTypeCCIR.Size = New System.Drawing.Size(104, 16)
        Me.radSelcallTypeCCIR.TabIndex = 3
        Me.radSelcallTypeCCIR.Text = "CCIR"
        '
        'radSelcallTypeRFDSAlarm
        '
        Me.radSelcallTypeRFDSAlarm.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radSelcallTypeRFDSAlarm.Location = New System.Drawing.Point(8, 48)
        Me.radSelcallTypeRFDSAlarm.Name = "radSelcallTypeRFDSAlarm"
        Me.radSelcallTypeRFDSAlarm.Size = New System.Drawing.Size(104, 16)
        Me.radSelcallTypeRFDSAlarm.TabIndex = 2
        Me.radSelcallTypeRFDSAlarm.Text = "RFDS Alarm"
        '
        'radSelcallTypeInternational
        '
        Me.radSelcallTypeInternational.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radSelcallTypeInternational.Location = New System.Drawing.Point(8, 32)
        Me.radSelcallTypeInternational.Name = "radSelcallTypeInternational"
        Me.radSelcallTypeInternational.Size = New System.Drawing.Size(104, 16)
        Me.radSelcallTypeInternational.TabIndex = 1
        Me.radSelcallTypeInternational.Text = "International"
        '
        'radSelcallTypeNone
        '
        Me.radSelcallTypeNone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radSelcallTypeNone.Location = New System.Drawing.Point(8, 16)
        Me.radSelcallTypeNone.Name = "radSelcallTypeNone"
        Me.radSelcallTypeNone.Size = New System.Drawing.Size(104, 16)
        Me.radSelcallTypeNone.TabIndex = 0
        Me.radSelcallTypeNone.Text = "No Selcall"
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "TX Frequency"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "RX Frequency"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Label"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Channel Number"
        '
        'numChannelNumber
        '
        Me.numChannelNumber.Location = New System.Drawing.Point(8, 8)
        Me.numChannelNumber.Name = "numChannelNumber"
        Me.numChannelNumber.TabIndex = 0
        '
        'numRxFreq
        '
        Me.numRxFreq.DecimalPlaces = 3
        Me.numRxFreq.Location = New System.Drawing.Point(8, 56)
        Me.numRxFreq.Name = "numRxFreq"
        Me.numRxFreq.TabIndex = 2
        '
        'numTxFreq
        '
        Me.numTxFreq.DecimalPlaces = 3
        Me.numTxFreq.Location = New System.Drawing.Point(8, 80)
        Me.numTxFreq.Name = "numTxFreq"
        Me.numTxFreq.TabIndex = 3
        '
        'WorkAroundPanel_ToMakeComboBoxBackColorWork
        '
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.cboChannelLabel)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.numTxFreq)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.numRxFreq)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.numChannelNumber)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Location = New System.Drawing.Point(104, 8)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Name = "WorkAroundPanel_ToMakeComboBoxBackColorWork"
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Size = New System.Drawing.Size(136, 104)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.TabIndex = 0
        '
        'ChannelConfigurationEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(450, 319)
        Me.Controls.Add(Me.grpMode)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.grpOptions)
        Me.Controls.Add(Me.grpSelcallType)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.WorkAroundPanel_ToMakeComboBoxBackColorWork)
        Me.Controls.Add(Me.grpScanning)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChannelConfigurationEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Channel"
        Me.grpMode.ResumeLayout(False)
        Me.grpOptions.ResumeLayout(False)
        Me.grpScanning.ResumeLayout(False)
        Me.grpSelcallType.ResumeLayout(False)
        CType(Me.numChannelNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRxFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTxFreq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
