Namespace Gui.FormsNative
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ChannelConfigurationAdd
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblSelcallType As System.Windows.Forms.Label
    Friend WithEvents chkScanTable1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanTable5 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboChannelLabel As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cboPowerLevel As System.Windows.Forms.ComboBox
    Friend WithEvents radSelcallTypeOEM1 As System.Windows.Forms.RadioButton
    Friend WithEvents radSelcallTypeCCIR As System.Windows.Forms.RadioButton
    Friend WithEvents radSelcallTypeRFDSAlarm As System.Windows.Forms.RadioButton
    Friend WithEvents radSelcallTypeInternational As System.Windows.Forms.RadioButton
    Friend WithEvents radSelcallTypeNone As System.Windows.Forms.RadioButton
    Friend WithEvents chkOptionsAntenna2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionsEmergencyChannel As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionsAllModes As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptionsPreProgrammed As System.Windows.Forms.CheckBox
    Friend WithEvents radModeLSB As System.Windows.Forms.RadioButton
    Friend WithEvents radModeAFSK As System.Windows.Forms.RadioButton
    Friend WithEvents radModeCW As System.Windows.Forms.RadioButton
    Friend WithEvents radModeUSB As System.Windows.Forms.RadioButton
    Friend WithEvents radModeAM As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxSelcallType As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxScanning As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxMode As System.Windows.Forms.GroupBox
    Friend WithEvents txtChannelNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtRxFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtTxFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents radSelcallTypeArinc As System.Windows.Forms.RadioButton
    Friend WithEvents WorkAroundPanel_ToMakeComboBoxBackColorWork As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBoxSelcallType = New System.Windows.Forms.GroupBox
        Me.radSelcallTypeArinc = New System.Windows.Forms.RadioButton
        Me.lblSelcallType = New System.Windows.Forms.Label
        Me.radSelcallTypeOEM1 = New System.Windows.Forms.RadioButton
        Me.radSelcallTypeCCIR = New System.Windows.Forms.RadioButton
        Me.radSelcallTypeRFDSAlarm = New System.Windows.Forms.RadioButton
        Me.radSelcallTypeInternational = New System.Windows.Forms.RadioButton
        Me.radSelcallTypeNone = New System.Windows.Forms.RadioButton
        Me.GroupBoxScanning = New System.Windows.Forms.GroupBox
        Me.chkScanTable8 = New System.Windows.Forms.CheckBox
        Me.chkScanTable7 = New System.Windows.Forms.CheckBox
        Me.chkScanTable6 = New System.Windows.Forms.CheckBox
        Me.chkScanTable5 = New System.Windows.Forms.CheckBox
        Me.chkScanTable4 = New System.Windows.Forms.CheckBox
        Me.chkScanTable3 = New System.Windows.Forms.CheckBox
        Me.chkScanTable2 = New System.Windows.Forms.CheckBox
        Me.chkScanTable1 = New System.Windows.Forms.CheckBox
        Me.GroupBoxOptions = New System.Windows.Forms.GroupBox
        Me.cboPowerLevel = New System.Windows.Forms.ComboBox
        Me.chkOptionsAntenna2 = New System.Windows.Forms.CheckBox
        Me.chkOptionsEmergencyChannel = New System.Windows.Forms.CheckBox
        Me.chkOptionsAllModes = New System.Windows.Forms.CheckBox
        Me.chkOptionsPreProgrammed = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboChannelLabel = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBoxMode = New System.Windows.Forms.GroupBox
        Me.radModeAM = New System.Windows.Forms.RadioButton
        Me.radModeUSB = New System.Windows.Forms.RadioButton
        Me.radModeCW = New System.Windows.Forms.RadioButton
        Me.radModeAFSK = New System.Windows.Forms.RadioButton
        Me.radModeLSB = New System.Windows.Forms.RadioButton
        Me.txtChannelNumber = New System.Windows.Forms.NumericUpDown
        Me.txtRxFreq = New System.Windows.Forms.NumericUpDown
        Me.txtTxFreq = New System.Windows.Forms.NumericUpDown
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork = New System.Windows.Forms.Panel
        Me.GroupBoxSelcallType.SuspendLayout()
        Me.GroupBoxScanning.SuspendLayout()
        Me.GroupBoxOptions.SuspendLayout()
        Me.GroupBoxMode.SuspendLayout()
        CType(Me.txtChannelNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRxFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTxFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Channel Number"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Label"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "RX Frequency"
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "TX Frequency"
        '
        'GroupBoxSelcallType
        '
        Me.GroupBoxSelcallType.Controls.Add(Me.radSelcallTypeArinc)
        Me.GroupBoxSelcallType.Controls.Add(Me.lblSelcallType)
        Me.GroupBoxSelcallType.Controls.Add(Me.radSelcallTypeOEM1)
        Me.GroupBoxSelcallType.Controls.Add(Me.radSelcallTypeCCIR)
        Me.GroupBoxSelcallType.Controls.Add(Me.radSelcallTypeRFDSAlarm)
        Me.GroupBoxSelcallType.Controls.Add(Me.radSelcallTypeInternational)
        Me.GroupBoxSelcallType.Controls.Add(Me.radSelcallTypeNone)
        Me.GroupBoxSelcallType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBoxSelcallType.Location = New System.Drawing.Point(280, 8)
        Me.GroupBoxSelcallType.Name = "GroupBoxSelcallType"
        Me.GroupBoxSelcallType.Size = New System.Drawing.Size(160, 144)
        Me.GroupBoxSelcallType.TabIndex = 6
        Me.GroupBoxSelcallType.TabStop = False
        Me.GroupBoxSelcallType.Text = "Selcall Type"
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
        Me.lblSelcallType.Location = New System.Drawing.Point(8, 120)
        Me.lblSelcallType.Name = "lblSelcallType"
        Me.lblSelcallType.Size = New System.Drawing.Size(144, 16)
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
        'GroupBoxScanning
        '
        Me.GroupBoxScanning.Controls.Add(Me.chkScanTable8)
        Me.GroupBoxScanning.Controls.Add(Me.chkScanTable7)
        Me.GroupBoxScanning.Controls.Add(Me.chkScanTable6)
        Me.GroupBoxScanning.Controls.Add(Me.chkScanTable5)
        Me.GroupBoxScanning.Controls.Add(Me.chkScanTable4)
        Me.GroupBoxScanning.Controls.Add(Me.chkScanTable3)
        Me.GroupBoxScanning.Controls.Add(Me.chkScanTable2)
        Me.GroupBoxScanning.Controls.Add(Me.chkScanTable1)
        Me.GroupBoxScanning.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBoxScanning.Location = New System.Drawing.Point(8, 120)
        Me.GroupBoxScanning.Name = "GroupBoxScanning"
        Me.GroupBoxScanning.Size = New System.Drawing.Size(176, 160)
        Me.GroupBoxScanning.TabIndex = 4
        Me.GroupBoxScanning.TabStop = False
        Me.GroupBoxScanning.Text = "Scanning"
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
        'GroupBoxOptions
        '
        Me.GroupBoxOptions.Controls.Add(Me.cboPowerLevel)
        Me.GroupBoxOptions.Controls.Add(Me.chkOptionsAntenna2)
        Me.GroupBoxOptions.Controls.Add(Me.chkOptionsEmergencyChannel)
        Me.GroupBoxOptions.Controls.Add(Me.chkOptionsAllModes)
        Me.GroupBoxOptions.Controls.Add(Me.chkOptionsPreProgrammed)
        Me.GroupBoxOptions.Controls.Add(Me.Label5)
        Me.GroupBoxOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBoxOptions.Location = New System.Drawing.Point(280, 152)
        Me.GroupBoxOptions.Name = "GroupBoxOptions"
        Me.GroupBoxOptions.Size = New System.Drawing.Size(160, 128)
        Me.GroupBoxOptions.TabIndex = 7
        Me.GroupBoxOptions.TabStop = False
        Me.GroupBoxOptions.Text = "Options"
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
        'cboChannelLabel
        '
        Me.cboChannelLabel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChannelLabel.Location = New System.Drawing.Point(8, 32)
        Me.cboChannelLabel.Name = "cboChannelLabel"
        Me.cboChannelLabel.Size = New System.Drawing.Size(121, 21)
        Me.cboChannelLabel.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Location = New System.Drawing.Point(232, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "kHz"
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Location = New System.Drawing.Point(232, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 16)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "kHz"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(272, 288)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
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
        'GroupBoxMode
        '
        Me.GroupBoxMode.Controls.Add(Me.radModeAM)
        Me.GroupBoxMode.Controls.Add(Me.radModeUSB)
        Me.GroupBoxMode.Controls.Add(Me.radModeCW)
        Me.GroupBoxMode.Controls.Add(Me.radModeAFSK)
        Me.GroupBoxMode.Controls.Add(Me.radModeLSB)
        Me.GroupBoxMode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBoxMode.Location = New System.Drawing.Point(192, 120)
        Me.GroupBoxMode.Name = "GroupBoxMode"
        Me.GroupBoxMode.Size = New System.Drawing.Size(80, 160)
        Me.GroupBoxMode.TabIndex = 5
        Me.GroupBoxMode.TabStop = False
        Me.GroupBoxMode.Text = "Mode"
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
        'txtChannelNumber
        '
        Me.txtChannelNumber.Location = New System.Drawing.Point(8, 8)
        Me.txtChannelNumber.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtChannelNumber.Name = "txtChannelNumber"
        Me.txtChannelNumber.TabIndex = 0
        '
        'txtRxFreq
        '
        Me.txtRxFreq.DecimalPlaces = 3
        Me.txtRxFreq.Location = New System.Drawing.Point(8, 56)
        Me.txtRxFreq.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtRxFreq.Name = "txtRxFreq"
        Me.txtRxFreq.TabIndex = 2
        '
        'txtTxFreq
        '
        Me.txtTxFreq.DecimalPlaces = 3
        Me.txtTxFreq.Location = New System.Drawing.Point(8, 80)
        Me.txtTxFreq.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTxFreq.Name = "txtTxFreq"
        Me.txtTxFreq.TabIndex = 3
        '
        'WorkAroundPanel_ToMakeComboBoxBackColorWork
        '
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.txtChannelNumber)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.cboChannelLabel)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.txtTxFreq)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.txtRxFreq)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Location = New System.Drawing.Point(104, 8)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Name = "WorkAroundPanel_ToMakeComboBoxBackColorWork"
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Size = New System.Drawing.Size(136, 104)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.TabIndex = 0
        '
        'ChannelConfigurationAdd
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(450, 319)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.WorkAroundPanel_ToMakeComboBoxBackColorWork)
        Me.Controls.Add(Me.GroupBoxMode)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBoxOptions)
        Me.Controls.Add(Me.GroupBoxScanning)
        Me.Controls.Add(Me.GroupBoxSelcallType)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChannelConfigurationAdd"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Channel"
        Me.GroupBoxSelcallType.ResumeLayout(False)
        Me.GroupBoxScanning.ResumeLayout(False)
        Me.GroupBoxOptions.ResumeLayout(False)
        Me.GroupBoxMode.ResumeLayout(False)
        CType(Me.txtChannelNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRxFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTxFreq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
