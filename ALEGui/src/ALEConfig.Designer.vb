Partial Class ALEConfig
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ALEConfig))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabAddress = New System.Windows.Forms.TabPage
        Me.btnReassignSelfAddress = New System.Windows.Forms.Button
        Me.dgAddress = New CustomDataGrid.CustomDataGrid
        Me.btnDeleteAddress = New System.Windows.Forms.Button
        Me.btnEditAddress = New System.Windows.Forms.Button
        Me.btnAddAddress = New System.Windows.Forms.Button
        Me.TabChannelPresets = New System.Windows.Forms.TabPage
        Me.dgChannelPresets = New CustomDataGrid.CustomDataGrid
        Me.btnDeleteChannelPreset = New System.Windows.Forms.Button
        Me.btnEditChannelPreset = New System.Windows.Forms.Button
        Me.btnAddChannelPreset = New System.Windows.Forms.Button
        Me.TabPresetMap = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.lstPresetMap = New System.Windows.Forms.ListBox
        Me.btnDeletePresetMap = New System.Windows.Forms.Button
        Me.btnEditPresetMap = New System.Windows.Forms.Button
        Me.btnAddPresetMap = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lstChannelPresets = New System.Windows.Forms.ListBox
        Me.btnAssignChannelPreset = New System.Windows.Forms.Button
        Me.GroupBox = New System.Windows.Forms.GroupBox
        Me.lblPreProgrammed = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.lblTxPower = New System.Windows.Forms.Label
        Me.lblSelcallType = New System.Windows.Forms.Label
        Me.lblMode = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.lblTxFreq = New System.Windows.Forms.Label
        Me.lblRxFreq = New System.Windows.Forms.Label
        Me.lblChannelNumber = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.btnRemoveChannelPresetAssignment = New System.Windows.Forms.Button
        Me.TabNetwork = New System.Windows.Forms.TabPage
        Me.grpboxNetworkConfiguration = New System.Windows.Forms.GroupBox
        Me.dgNetwork = New CustomDataGrid.CustomDataGrid
        Me.btnDeleteNetwork = New System.Windows.Forms.Button
        Me.btnEditNetwork = New System.Windows.Forms.Button
        Me.btnAddNetwork = New System.Windows.Forms.Button
        Me.TabPresetMessages = New System.Windows.Forms.TabPage
        Me.dgPresetMessages = New CustomDataGrid.CustomDataGrid
        Me.btnDeletePresetMessage = New System.Windows.Forms.Button
        Me.btnEditPresetMessage = New System.Windows.Forms.Button
        Me.btnAddPresetMessage = New System.Windows.Forms.Button
        Me.TabSystemSettings = New System.Windows.Forms.TabPage
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboSinadVsBER = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.numBERThreshold = New System.Windows.Forms.NumericUpDown
        Me.Label23 = New System.Windows.Forms.Label
        Me.numCallRetryLimit = New System.Windows.Forms.NumericUpDown
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboScanTable = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboLQAExchangeMode = New System.Windows.Forms.ComboBox
        Me.cboLQADecayRate = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboLQAAveraging = New System.Windows.Forms.ComboBox
        Me.chkAcceptAnycall = New System.Windows.Forms.CheckBox
        Me.numSinadThreshold = New System.Windows.Forms.NumericUpDown
        Me.cboGlobalAutoResponse = New System.Windows.Forms.ComboBox
        Me.chkAcceptWildcardCall = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboScanRate = New System.Windows.Forms.ComboBox
        Me.chkAcceptAllcall = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.numActivityTimeout = New System.Windows.Forms.NumericUpDown
        Me.radActivityTimeout_SpecifyTimeout = New System.Windows.Forms.RadioButton
        Me.radActivityTimeout_NoTimeout = New System.Windows.Forms.RadioButton
        Me.Label12 = New System.Windows.Forms.Label
        Me.numRetriesPerScanField = New System.Windows.Forms.NumericUpDown
        Me.cboAutoTransmit = New System.Windows.Forms.ComboBox
        Me.numListenTime = New System.Windows.Forms.NumericUpDown
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.numScanningCallLength = New System.Windows.Forms.NumericUpDown
        Me.radScanningCallLength_Manual = New System.Windows.Forms.RadioButton
        Me.radScanningCallLength_Auto = New System.Windows.Forms.RadioButton
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkLQAExchangeEnabled = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabSoundingSettings = New System.Windows.Forms.TabPage
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.cboSoundingInterval_seconds = New System.Windows.Forms.ComboBox
        Me.cboSoundingInterval_minutes = New System.Windows.Forms.ComboBox
        Me.cboSoundingInterval_hours = New System.Windows.Forms.ComboBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.cboNextSound_seconds = New System.Windows.Forms.ComboBox
        Me.cboNextSound_minutes = New System.Windows.Forms.ComboBox
        Me.cboNextSound_hours = New System.Windows.Forms.ComboBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.cboSoundingAddress = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.radTxSoundLengthSelectLength = New System.Windows.Forms.RadioButton
        Me.radTxSoundLengthAuto = New System.Windows.Forms.RadioButton
        Me.numTxSoundLength = New System.Windows.Forms.NumericUpDown
        Me.cboSoundingControl = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabControl1.SuspendLayout()
        Me.TabAddress.SuspendLayout()
        CType(Me.dgAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabChannelPresets.SuspendLayout()
        CType(Me.dgChannelPresets, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPresetMap.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox.SuspendLayout()
        Me.TabNetwork.SuspendLayout()
        CType(Me.dgNetwork, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPresetMessages.SuspendLayout()
        CType(Me.dgPresetMessages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSystemSettings.SuspendLayout()
        CType(Me.numBERThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCallRetryLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSinadThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numActivityTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRetriesPerScanField, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numListenTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numScanningCallLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSoundingSettings.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.numTxSoundLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabAddress)
        Me.TabControl1.Controls.Add(Me.TabChannelPresets)
        Me.TabControl1.Controls.Add(Me.TabPresetMap)
        Me.TabControl1.Controls.Add(Me.TabNetwork)
        Me.TabControl1.Controls.Add(Me.TabPresetMessages)
        Me.TabControl1.Controls.Add(Me.TabSystemSettings)
        Me.TabControl1.Controls.Add(Me.TabSoundingSettings)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(784, 440)
        Me.TabControl1.TabIndex = 0
        '
        'TabAddress
        '
        Me.TabAddress.Controls.Add(Me.btnReassignSelfAddress)
        Me.TabAddress.Controls.Add(Me.dgAddress)
        Me.TabAddress.Controls.Add(Me.btnDeleteAddress)
        Me.TabAddress.Controls.Add(Me.btnEditAddress)
        Me.TabAddress.Controls.Add(Me.btnAddAddress)
        Me.TabAddress.Location = New System.Drawing.Point(4, 22)
        Me.TabAddress.Name = "TabAddress"
        Me.TabAddress.Size = New System.Drawing.Size(776, 414)
        Me.TabAddress.TabIndex = 0
        Me.TabAddress.Text = "Addresses"
        '
        'btnReassignSelfAddress
        '
        Me.btnReassignSelfAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReassignSelfAddress.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnReassignSelfAddress.Location = New System.Drawing.Point(620, 376)
        Me.btnReassignSelfAddress.Name = "btnReassignSelfAddress"
        Me.btnReassignSelfAddress.Size = New System.Drawing.Size(152, 23)
        Me.btnReassignSelfAddress.TabIndex = 10
        Me.btnReassignSelfAddress.TabStop = False
        Me.btnReassignSelfAddress.Text = "Reassign Self Address"
        '
        'dgAddress
        '
        Me.dgAddress.AllowNavigation = False
        Me.dgAddress.AllowSorting = False
        Me.dgAddress.AlternatingBackColor = System.Drawing.Color.MistyRose
        Me.dgAddress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgAddress.BackColor = System.Drawing.Color.White
        Me.dgAddress.BackgroundColor = System.Drawing.Color.White
        Me.dgAddress.CaptionVisible = False
        Me.dgAddress.DataMember = ""
        Me.dgAddress.GridLineColor = System.Drawing.Color.Silver
        Me.dgAddress.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgAddress.Location = New System.Drawing.Point(8, 8)
        Me.dgAddress.Name = "dgAddress"
        Me.dgAddress.ReadOnly = True
        Me.dgAddress.RowHeadersVisible = False
        Me.dgAddress.SelectionBackColor = System.Drawing.Color.IndianRed
        Me.dgAddress.SelectionForeColor = System.Drawing.Color.Black
        Me.dgAddress.Size = New System.Drawing.Size(765, 362)
        Me.dgAddress.TabIndex = 10
        Me.dgAddress.TabStop = False
        '
        'btnDeleteAddress
        '
        Me.btnDeleteAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteAddress.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeleteAddress.Location = New System.Drawing.Point(170, 376)
        Me.btnDeleteAddress.Name = "btnDeleteAddress"
        Me.btnDeleteAddress.Size = New System.Drawing.Size(75, 23)
        Me.btnDeleteAddress.TabIndex = 9
        Me.btnDeleteAddress.TabStop = False
        Me.btnDeleteAddress.Text = "Delete"
        '
        'btnEditAddress
        '
        Me.btnEditAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditAddress.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditAddress.Location = New System.Drawing.Point(89, 376)
        Me.btnEditAddress.Name = "btnEditAddress"
        Me.btnEditAddress.Size = New System.Drawing.Size(75, 23)
        Me.btnEditAddress.TabIndex = 8
        Me.btnEditAddress.TabStop = False
        Me.btnEditAddress.Text = "Edit"
        '
        'btnAddAddress
        '
        Me.btnAddAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddAddress.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddAddress.Location = New System.Drawing.Point(8, 376)
        Me.btnAddAddress.Name = "btnAddAddress"
        Me.btnAddAddress.Size = New System.Drawing.Size(75, 23)
        Me.btnAddAddress.TabIndex = 7
        Me.btnAddAddress.TabStop = False
        Me.btnAddAddress.Text = "Add"
        '
        'TabChannelPresets
        '
        Me.TabChannelPresets.Controls.Add(Me.dgChannelPresets)
        Me.TabChannelPresets.Controls.Add(Me.btnDeleteChannelPreset)
        Me.TabChannelPresets.Controls.Add(Me.btnEditChannelPreset)
        Me.TabChannelPresets.Controls.Add(Me.btnAddChannelPreset)
        Me.TabChannelPresets.Location = New System.Drawing.Point(4, 22)
        Me.TabChannelPresets.Name = "TabChannelPresets"
        Me.TabChannelPresets.Size = New System.Drawing.Size(776, 414)
        Me.TabChannelPresets.TabIndex = 5
        Me.TabChannelPresets.Text = "Channel Presets"
        '
        'dgChannelPresets
        '
        Me.dgChannelPresets.AlternatingBackColor = System.Drawing.Color.MistyRose
        Me.dgChannelPresets.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgChannelPresets.BackColor = System.Drawing.Color.White
        Me.dgChannelPresets.BackgroundColor = System.Drawing.Color.White
        Me.dgChannelPresets.CaptionVisible = False
        Me.dgChannelPresets.DataMember = ""
        Me.dgChannelPresets.GridLineColor = System.Drawing.Color.Silver
        Me.dgChannelPresets.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgChannelPresets.Location = New System.Drawing.Point(8, 8)
        Me.dgChannelPresets.Name = "dgChannelPresets"
        Me.dgChannelPresets.RowHeadersVisible = False
        Me.dgChannelPresets.SelectionBackColor = System.Drawing.Color.IndianRed
        Me.dgChannelPresets.SelectionForeColor = System.Drawing.Color.Black
        Me.dgChannelPresets.Size = New System.Drawing.Size(765, 362)
        Me.dgChannelPresets.TabIndex = 4
        Me.dgChannelPresets.TabStop = False
        '
        'btnDeleteChannelPreset
        '
        Me.btnDeleteChannelPreset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteChannelPreset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeleteChannelPreset.Location = New System.Drawing.Point(170, 376)
        Me.btnDeleteChannelPreset.Name = "btnDeleteChannelPreset"
        Me.btnDeleteChannelPreset.Size = New System.Drawing.Size(75, 23)
        Me.btnDeleteChannelPreset.TabIndex = 3
        Me.btnDeleteChannelPreset.TabStop = False
        Me.btnDeleteChannelPreset.Text = "Delete"
        '
        'btnEditChannelPreset
        '
        Me.btnEditChannelPreset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditChannelPreset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditChannelPreset.Location = New System.Drawing.Point(89, 376)
        Me.btnEditChannelPreset.Name = "btnEditChannelPreset"
        Me.btnEditChannelPreset.Size = New System.Drawing.Size(75, 23)
        Me.btnEditChannelPreset.TabIndex = 2
        Me.btnEditChannelPreset.TabStop = False
        Me.btnEditChannelPreset.Text = "Edit"
        '
        'btnAddChannelPreset
        '
        Me.btnAddChannelPreset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddChannelPreset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddChannelPreset.Location = New System.Drawing.Point(8, 376)
        Me.btnAddChannelPreset.Name = "btnAddChannelPreset"
        Me.btnAddChannelPreset.Size = New System.Drawing.Size(75, 23)
        Me.btnAddChannelPreset.TabIndex = 1
        Me.btnAddChannelPreset.TabStop = False
        Me.btnAddChannelPreset.Text = "Add"
        '
        'TabPresetMap
        '
        Me.TabPresetMap.Controls.Add(Me.GroupBox5)
        Me.TabPresetMap.Controls.Add(Me.GroupBox4)
        Me.TabPresetMap.Location = New System.Drawing.Point(4, 22)
        Me.TabPresetMap.Name = "TabPresetMap"
        Me.TabPresetMap.Size = New System.Drawing.Size(776, 414)
        Me.TabPresetMap.TabIndex = 6
        Me.TabPresetMap.Text = "Preset Maps"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lstPresetMap)
        Me.GroupBox5.Controls.Add(Me.btnDeletePresetMap)
        Me.GroupBox5.Controls.Add(Me.btnEditPresetMap)
        Me.GroupBox5.Controls.Add(Me.btnAddPresetMap)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 8)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(255, 398)
        Me.GroupBox5.TabIndex = 10
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Preset Maps"
        '
        'lstPresetMap
        '
        Me.lstPresetMap.IntegralHeight = False
        Me.lstPresetMap.Location = New System.Drawing.Point(6, 21)
        Me.lstPresetMap.Name = "lstPresetMap"
        Me.lstPresetMap.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstPresetMap.Size = New System.Drawing.Size(237, 341)
        Me.lstPresetMap.TabIndex = 0
        Me.lstPresetMap.TabStop = False
        '
        'btnDeletePresetMap
        '
        Me.btnDeletePresetMap.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeletePresetMap.Location = New System.Drawing.Point(168, 368)
        Me.btnDeletePresetMap.Name = "btnDeletePresetMap"
        Me.btnDeletePresetMap.Size = New System.Drawing.Size(75, 23)
        Me.btnDeletePresetMap.TabIndex = 4
        Me.btnDeletePresetMap.TabStop = False
        Me.btnDeletePresetMap.Text = "Delete"
        '
        'btnEditPresetMap
        '
        Me.btnEditPresetMap.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditPresetMap.Location = New System.Drawing.Point(87, 368)
        Me.btnEditPresetMap.Name = "btnEditPresetMap"
        Me.btnEditPresetMap.Size = New System.Drawing.Size(75, 23)
        Me.btnEditPresetMap.TabIndex = 3
        Me.btnEditPresetMap.TabStop = False
        Me.btnEditPresetMap.Text = "Edit"
        '
        'btnAddPresetMap
        '
        Me.btnAddPresetMap.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddPresetMap.Location = New System.Drawing.Point(6, 368)
        Me.btnAddPresetMap.Name = "btnAddPresetMap"
        Me.btnAddPresetMap.Size = New System.Drawing.Size(75, 23)
        Me.btnAddPresetMap.TabIndex = 2
        Me.btnAddPresetMap.TabStop = False
        Me.btnAddPresetMap.Text = "Add"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lstChannelPresets)
        Me.GroupBox4.Controls.Add(Me.btnAssignChannelPreset)
        Me.GroupBox4.Controls.Add(Me.GroupBox)
        Me.GroupBox4.Controls.Add(Me.btnRemoveChannelPresetAssignment)
        Me.GroupBox4.Location = New System.Drawing.Point(270, 8)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(407, 398)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Map Channels"
        '
        'lstChannelPresets
        '
        Me.lstChannelPresets.IntegralHeight = False
        Me.lstChannelPresets.Location = New System.Drawing.Point(6, 21)
        Me.lstChannelPresets.Name = "lstChannelPresets"
        Me.lstChannelPresets.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstChannelPresets.Size = New System.Drawing.Size(156, 341)
        Me.lstChannelPresets.TabIndex = 1
        Me.lstChannelPresets.TabStop = False
        '
        'btnAssignChannelPreset
        '
        Me.btnAssignChannelPreset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAssignChannelPreset.Location = New System.Drawing.Point(6, 368)
        Me.btnAssignChannelPreset.Name = "btnAssignChannelPreset"
        Me.btnAssignChannelPreset.Size = New System.Drawing.Size(75, 23)
        Me.btnAssignChannelPreset.TabIndex = 6
        Me.btnAssignChannelPreset.TabStop = False
        Me.btnAssignChannelPreset.Text = "Add..."
        '
        'GroupBox
        '
        Me.GroupBox.Controls.Add(Me.lblPreProgrammed)
        Me.GroupBox.Controls.Add(Me.Label19)
        Me.GroupBox.Controls.Add(Me.lblTxPower)
        Me.GroupBox.Controls.Add(Me.lblSelcallType)
        Me.GroupBox.Controls.Add(Me.lblMode)
        Me.GroupBox.Controls.Add(Me.Label29)
        Me.GroupBox.Controls.Add(Me.Label31)
        Me.GroupBox.Controls.Add(Me.Label32)
        Me.GroupBox.Controls.Add(Me.lblTxFreq)
        Me.GroupBox.Controls.Add(Me.lblRxFreq)
        Me.GroupBox.Controls.Add(Me.lblChannelNumber)
        Me.GroupBox.Controls.Add(Me.Label36)
        Me.GroupBox.Controls.Add(Me.Label37)
        Me.GroupBox.Controls.Add(Me.Label38)
        Me.GroupBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox.Location = New System.Drawing.Point(168, 21)
        Me.GroupBox.Name = "GroupBox"
        Me.GroupBox.Size = New System.Drawing.Size(226, 202)
        Me.GroupBox.TabIndex = 8
        Me.GroupBox.TabStop = False
        Me.GroupBox.Text = "Preset Information"
        '
        'lblPreProgrammed
        '
        Me.lblPreProgrammed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPreProgrammed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPreProgrammed.Location = New System.Drawing.Point(112, 168)
        Me.lblPreProgrammed.Name = "lblPreProgrammed"
        Me.lblPreProgrammed.Size = New System.Drawing.Size(108, 16)
        Me.lblPreProgrammed.TabIndex = 13
        '
        'Label19
        '
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label19.Location = New System.Drawing.Point(8, 168)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 16)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "PreProgrammed :"
        '
        'lblTxPower
        '
        Me.lblTxPower.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTxPower.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTxPower.Location = New System.Drawing.Point(112, 144)
        Me.lblTxPower.Name = "lblTxPower"
        Me.lblTxPower.Size = New System.Drawing.Size(108, 16)
        Me.lblTxPower.TabIndex = 11
        '
        'lblSelcallType
        '
        Me.lblSelcallType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelcallType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelcallType.Location = New System.Drawing.Point(112, 120)
        Me.lblSelcallType.Name = "lblSelcallType"
        Me.lblSelcallType.Size = New System.Drawing.Size(108, 16)
        Me.lblSelcallType.TabIndex = 10
        '
        'lblMode
        '
        Me.lblMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMode.Location = New System.Drawing.Point(112, 96)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(108, 16)
        Me.lblMode.TabIndex = 9
        '
        'Label29
        '
        Me.Label29.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label29.Location = New System.Drawing.Point(8, 144)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(96, 16)
        Me.Label29.TabIndex = 8
        Me.Label29.Text = "Tx Power :"
        '
        'Label31
        '
        Me.Label31.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label31.Location = New System.Drawing.Point(8, 120)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(96, 16)
        Me.Label31.TabIndex = 7
        Me.Label31.Text = "Selcall Type :"
        '
        'Label32
        '
        Me.Label32.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label32.Location = New System.Drawing.Point(8, 96)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(96, 16)
        Me.Label32.TabIndex = 6
        Me.Label32.Text = "Mode :"
        '
        'lblTxFreq
        '
        Me.lblTxFreq.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTxFreq.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTxFreq.Location = New System.Drawing.Point(112, 72)
        Me.lblTxFreq.Name = "lblTxFreq"
        Me.lblTxFreq.Size = New System.Drawing.Size(108, 16)
        Me.lblTxFreq.TabIndex = 5
        '
        'lblRxFreq
        '
        Me.lblRxFreq.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRxFreq.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRxFreq.Location = New System.Drawing.Point(112, 48)
        Me.lblRxFreq.Name = "lblRxFreq"
        Me.lblRxFreq.Size = New System.Drawing.Size(108, 16)
        Me.lblRxFreq.TabIndex = 4
        '
        'lblChannelNumber
        '
        Me.lblChannelNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblChannelNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblChannelNumber.Location = New System.Drawing.Point(112, 24)
        Me.lblChannelNumber.Name = "lblChannelNumber"
        Me.lblChannelNumber.Size = New System.Drawing.Size(108, 16)
        Me.lblChannelNumber.TabIndex = 3
        '
        'Label36
        '
        Me.Label36.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label36.Location = New System.Drawing.Point(8, 72)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(96, 16)
        Me.Label36.TabIndex = 2
        Me.Label36.Text = "Tx Frequency :"
        '
        'Label37
        '
        Me.Label37.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label37.Location = New System.Drawing.Point(8, 48)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(96, 16)
        Me.Label37.TabIndex = 1
        Me.Label37.Text = "Rx Frequency :"
        '
        'Label38
        '
        Me.Label38.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label38.Location = New System.Drawing.Point(8, 24)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(96, 16)
        Me.Label38.TabIndex = 0
        Me.Label38.Text = "Channel No. :"
        '
        'btnRemoveChannelPresetAssignment
        '
        Me.btnRemoveChannelPresetAssignment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemoveChannelPresetAssignment.Location = New System.Drawing.Point(87, 368)
        Me.btnRemoveChannelPresetAssignment.Name = "btnRemoveChannelPresetAssignment"
        Me.btnRemoveChannelPresetAssignment.Size = New System.Drawing.Size(75, 23)
        Me.btnRemoveChannelPresetAssignment.TabIndex = 5
        Me.btnRemoveChannelPresetAssignment.TabStop = False
        Me.btnRemoveChannelPresetAssignment.Text = "Remove"
        '
        'TabNetwork
        '
        Me.TabNetwork.Controls.Add(Me.grpboxNetworkConfiguration)
        Me.TabNetwork.Controls.Add(Me.dgNetwork)
        Me.TabNetwork.Controls.Add(Me.btnDeleteNetwork)
        Me.TabNetwork.Controls.Add(Me.btnEditNetwork)
        Me.TabNetwork.Controls.Add(Me.btnAddNetwork)
        Me.TabNetwork.Location = New System.Drawing.Point(4, 22)
        Me.TabNetwork.Name = "TabNetwork"
        Me.TabNetwork.Size = New System.Drawing.Size(776, 414)
        Me.TabNetwork.TabIndex = 4
        Me.TabNetwork.Text = "Networks"
        '
        'grpboxNetworkConfiguration
        '
        Me.grpboxNetworkConfiguration.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpboxNetworkConfiguration.Location = New System.Drawing.Point(552, 8)
        Me.grpboxNetworkConfiguration.Name = "grpboxNetworkConfiguration"
        Me.grpboxNetworkConfiguration.Size = New System.Drawing.Size(216, 362)
        Me.grpboxNetworkConfiguration.TabIndex = 9
        Me.grpboxNetworkConfiguration.TabStop = False
        Me.grpboxNetworkConfiguration.Text = "Network Configuration"
        '
        'dgNetwork
        '
        Me.dgNetwork.AlternatingBackColor = System.Drawing.Color.MistyRose
        Me.dgNetwork.BackColor = System.Drawing.Color.White
        Me.dgNetwork.BackgroundColor = System.Drawing.Color.White
        Me.dgNetwork.CaptionVisible = False
        Me.dgNetwork.DataMember = ""
        Me.dgNetwork.GridLineColor = System.Drawing.Color.Silver
        Me.dgNetwork.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgNetwork.Location = New System.Drawing.Point(8, 8)
        Me.dgNetwork.Name = "dgNetwork"
        Me.dgNetwork.RowHeadersVisible = False
        Me.dgNetwork.SelectionBackColor = System.Drawing.Color.IndianRed
        Me.dgNetwork.SelectionForeColor = System.Drawing.Color.Black
        Me.dgNetwork.Size = New System.Drawing.Size(538, 362)
        Me.dgNetwork.TabIndex = 7
        Me.dgNetwork.TabStop = False
        '
        'btnDeleteNetwork
        '
        Me.btnDeleteNetwork.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeleteNetwork.Location = New System.Drawing.Point(168, 376)
        Me.btnDeleteNetwork.Name = "btnDeleteNetwork"
        Me.btnDeleteNetwork.Size = New System.Drawing.Size(75, 23)
        Me.btnDeleteNetwork.TabIndex = 6
        Me.btnDeleteNetwork.TabStop = False
        Me.btnDeleteNetwork.Text = "Delete"
        '
        'btnEditNetwork
        '
        Me.btnEditNetwork.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditNetwork.Location = New System.Drawing.Point(88, 376)
        Me.btnEditNetwork.Name = "btnEditNetwork"
        Me.btnEditNetwork.Size = New System.Drawing.Size(75, 23)
        Me.btnEditNetwork.TabIndex = 5
        Me.btnEditNetwork.TabStop = False
        Me.btnEditNetwork.Text = "Edit"
        '
        'btnAddNetwork
        '
        Me.btnAddNetwork.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddNetwork.Location = New System.Drawing.Point(8, 376)
        Me.btnAddNetwork.Name = "btnAddNetwork"
        Me.btnAddNetwork.Size = New System.Drawing.Size(75, 23)
        Me.btnAddNetwork.TabIndex = 4
        Me.btnAddNetwork.TabStop = False
        Me.btnAddNetwork.Text = "Add"
        '
        'TabPresetMessages
        '
        Me.TabPresetMessages.Controls.Add(Me.dgPresetMessages)
        Me.TabPresetMessages.Controls.Add(Me.btnDeletePresetMessage)
        Me.TabPresetMessages.Controls.Add(Me.btnEditPresetMessage)
        Me.TabPresetMessages.Controls.Add(Me.btnAddPresetMessage)
        Me.TabPresetMessages.Location = New System.Drawing.Point(4, 22)
        Me.TabPresetMessages.Name = "TabPresetMessages"
        Me.TabPresetMessages.Size = New System.Drawing.Size(776, 414)
        Me.TabPresetMessages.TabIndex = 3
        Me.TabPresetMessages.Text = "Preset Messages"
        '
        'dgPresetMessages
        '
        Me.dgPresetMessages.AlternatingBackColor = System.Drawing.Color.MistyRose
        Me.dgPresetMessages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgPresetMessages.BackColor = System.Drawing.Color.White
        Me.dgPresetMessages.BackgroundColor = System.Drawing.Color.White
        Me.dgPresetMessages.CaptionVisible = False
        Me.dgPresetMessages.DataMember = ""
        Me.dgPresetMessages.GridLineColor = System.Drawing.Color.Silver
        Me.dgPresetMessages.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPresetMessages.Location = New System.Drawing.Point(8, 8)
        Me.dgPresetMessages.Name = "dgPresetMessages"
        Me.dgPresetMessages.RowHeadersVisible = False
        Me.dgPresetMessages.SelectionBackColor = System.Drawing.Color.IndianRed
        Me.dgPresetMessages.SelectionForeColor = System.Drawing.Color.Black
        Me.dgPresetMessages.Size = New System.Drawing.Size(765, 360)
        Me.dgPresetMessages.TabIndex = 4
        Me.dgPresetMessages.TabStop = False
        '
        'btnDeletePresetMessage
        '
        Me.btnDeletePresetMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeletePresetMessage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeletePresetMessage.Location = New System.Drawing.Point(168, 376)
        Me.btnDeletePresetMessage.Name = "btnDeletePresetMessage"
        Me.btnDeletePresetMessage.Size = New System.Drawing.Size(75, 23)
        Me.btnDeletePresetMessage.TabIndex = 3
        Me.btnDeletePresetMessage.TabStop = False
        Me.btnDeletePresetMessage.Text = "Delete"
        '
        'btnEditPresetMessage
        '
        Me.btnEditPresetMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditPresetMessage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditPresetMessage.Location = New System.Drawing.Point(88, 376)
        Me.btnEditPresetMessage.Name = "btnEditPresetMessage"
        Me.btnEditPresetMessage.Size = New System.Drawing.Size(75, 23)
        Me.btnEditPresetMessage.TabIndex = 2
        Me.btnEditPresetMessage.TabStop = False
        Me.btnEditPresetMessage.Text = "Edit"
        '
        'btnAddPresetMessage
        '
        Me.btnAddPresetMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddPresetMessage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddPresetMessage.Location = New System.Drawing.Point(8, 376)
        Me.btnAddPresetMessage.Name = "btnAddPresetMessage"
        Me.btnAddPresetMessage.Size = New System.Drawing.Size(75, 23)
        Me.btnAddPresetMessage.TabIndex = 1
        Me.btnAddPresetMessage.TabStop = False
        Me.btnAddPresetMessage.Text = "Add"
        '
        'TabSystemSettings
        '
        Me.TabSystemSettings.Controls.Add(Me.Label39)
        Me.TabSystemSettings.Controls.Add(Me.Label35)
        Me.TabSystemSettings.Controls.Add(Me.Label34)
        Me.TabSystemSettings.Controls.Add(Me.Label25)
        Me.TabSystemSettings.Controls.Add(Me.Label3)
        Me.TabSystemSettings.Controls.Add(Me.cboSinadVsBER)
        Me.TabSystemSettings.Controls.Add(Me.Label24)
        Me.TabSystemSettings.Controls.Add(Me.numBERThreshold)
        Me.TabSystemSettings.Controls.Add(Me.Label23)
        Me.TabSystemSettings.Controls.Add(Me.numCallRetryLimit)
        Me.TabSystemSettings.Controls.Add(Me.Label18)
        Me.TabSystemSettings.Controls.Add(Me.cboScanTable)
        Me.TabSystemSettings.Controls.Add(Me.Label8)
        Me.TabSystemSettings.Controls.Add(Me.cboLQAExchangeMode)
        Me.TabSystemSettings.Controls.Add(Me.cboLQADecayRate)
        Me.TabSystemSettings.Controls.Add(Me.Label5)
        Me.TabSystemSettings.Controls.Add(Me.cboLQAAveraging)
        Me.TabSystemSettings.Controls.Add(Me.chkAcceptAnycall)
        Me.TabSystemSettings.Controls.Add(Me.numSinadThreshold)
        Me.TabSystemSettings.Controls.Add(Me.cboGlobalAutoResponse)
        Me.TabSystemSettings.Controls.Add(Me.chkAcceptWildcardCall)
        Me.TabSystemSettings.Controls.Add(Me.Label9)
        Me.TabSystemSettings.Controls.Add(Me.Label10)
        Me.TabSystemSettings.Controls.Add(Me.Label11)
        Me.TabSystemSettings.Controls.Add(Me.Label2)
        Me.TabSystemSettings.Controls.Add(Me.Label13)
        Me.TabSystemSettings.Controls.Add(Me.Label14)
        Me.TabSystemSettings.Controls.Add(Me.Label6)
        Me.TabSystemSettings.Controls.Add(Me.cboScanRate)
        Me.TabSystemSettings.Controls.Add(Me.chkAcceptAllcall)
        Me.TabSystemSettings.Controls.Add(Me.GroupBox1)
        Me.TabSystemSettings.Controls.Add(Me.numRetriesPerScanField)
        Me.TabSystemSettings.Controls.Add(Me.cboAutoTransmit)
        Me.TabSystemSettings.Controls.Add(Me.numListenTime)
        Me.TabSystemSettings.Controls.Add(Me.GroupBox2)
        Me.TabSystemSettings.Controls.Add(Me.Label1)
        Me.TabSystemSettings.Controls.Add(Me.chkLQAExchangeEnabled)
        Me.TabSystemSettings.Controls.Add(Me.Label4)
        Me.TabSystemSettings.Location = New System.Drawing.Point(4, 22)
        Me.TabSystemSettings.Name = "TabSystemSettings"
        Me.TabSystemSettings.Size = New System.Drawing.Size(776, 414)
        Me.TabSystemSettings.TabIndex = 1
        Me.TabSystemSettings.Text = "System Settings"
        '
        'Label39
        '
        Me.Label39.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label39.Location = New System.Drawing.Point(544, 264)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(104, 16)
        Me.Label39.TabIndex = 83
        Me.Label39.Text = "errors permitted"
        '
        'Label35
        '
        Me.Label35.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label35.Location = New System.Drawing.Point(184, 200)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(104, 16)
        Me.Label35.TabIndex = 82
        Me.Label35.Text = "scan table passes"
        '
        'Label34
        '
        Me.Label34.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label34.Location = New System.Drawing.Point(184, 224)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(104, 16)
        Me.Label34.TabIndex = 81
        Me.Label34.Text = "calls"
        '
        'Label25
        '
        Me.Label25.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label25.Location = New System.Drawing.Point(184, 269)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(113, 43)
        Me.Label25.TabIndex = 80
        Me.Label25.Text = "1/3 word increments (131.5ms)"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(176, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 79
        Me.Label3.Text = "channels/sec"
        '
        'cboSinadVsBER
        '
        Me.cboSinadVsBER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSinadVsBER.Items.AddRange(New Object() {"None", "BER", "Sinad", "Both"})
        Me.cboSinadVsBER.Location = New System.Drawing.Point(480, 216)
        Me.cboSinadVsBER.MaxDropDownItems = 4
        Me.cboSinadVsBER.Name = "cboSinadVsBER"
        Me.cboSinadVsBER.Size = New System.Drawing.Size(88, 21)
        Me.cboSinadVsBER.TabIndex = 15
        '
        'Label24
        '
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label24.Location = New System.Drawing.Point(320, 216)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(152, 16)
        Me.Label24.TabIndex = 78
        Me.Label24.Text = "Threshold Test"
        '
        'numBERThreshold
        '
        Me.numBERThreshold.Location = New System.Drawing.Point(480, 264)
        Me.numBERThreshold.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numBERThreshold.Name = "numBERThreshold"
        Me.numBERThreshold.Size = New System.Drawing.Size(56, 22)
        Me.numBERThreshold.TabIndex = 17
        '
        'Label23
        '
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label23.Location = New System.Drawing.Point(320, 264)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(100, 16)
        Me.Label23.TabIndex = 76
        Me.Label23.Text = "Bad Word Count"
        '
        'numCallRetryLimit
        '
        Me.numCallRetryLimit.Location = New System.Drawing.Point(120, 224)
        Me.numCallRetryLimit.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numCallRetryLimit.Name = "numCallRetryLimit"
        Me.numCallRetryLimit.Size = New System.Drawing.Size(56, 22)
        Me.numCallRetryLimit.TabIndex = 4
        '
        'Label18
        '
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label18.Location = New System.Drawing.Point(16, 224)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 16)
        Me.Label18.TabIndex = 73
        Me.Label18.Text = "Call Retry Limit"
        '
        'cboScanTable
        '
        Me.cboScanTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScanTable.Items.AddRange(New Object() {"2", "5"})
        Me.cboScanTable.Location = New System.Drawing.Point(120, 48)
        Me.cboScanTable.Name = "cboScanTable"
        Me.cboScanTable.Size = New System.Drawing.Size(160, 21)
        Me.cboScanTable.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label8.Location = New System.Drawing.Point(16, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 16)
        Me.Label8.TabIndex = 71
        Me.Label8.Text = "Scan Table"
        '
        'cboLQAExchangeMode
        '
        Me.cboLQAExchangeMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLQAExchangeMode.Items.AddRange(New Object() {"Immediate Measurement", "Value from LQA Memory"})
        Me.cboLQAExchangeMode.Location = New System.Drawing.Point(480, 128)
        Me.cboLQAExchangeMode.Name = "cboLQAExchangeMode"
        Me.cboLQAExchangeMode.Size = New System.Drawing.Size(152, 21)
        Me.cboLQAExchangeMode.TabIndex = 12
        '
        'cboLQADecayRate
        '
        Me.cboLQADecayRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLQADecayRate.Items.AddRange(New Object() {"Disable", "1 hour", "2 hours", "4 hours", "8 hours", "24 hours", "48 hours"})
        Me.cboLQADecayRate.Location = New System.Drawing.Point(480, 152)
        Me.cboLQADecayRate.Name = "cboLQADecayRate"
        Me.cboLQADecayRate.Size = New System.Drawing.Size(152, 21)
        Me.cboLQADecayRate.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(16, 248)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 16)
        Me.Label5.TabIndex = 47
        Me.Label5.Text = "Transmit Control"
        '
        'cboLQAAveraging
        '
        Me.cboLQAAveraging.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLQAAveraging.Items.AddRange(New Object() {"Disable", "(old+new) / 2", "((3*old)+new) / 4", "((7*old)+new) / 8"})
        Me.cboLQAAveraging.Location = New System.Drawing.Point(480, 176)
        Me.cboLQAAveraging.Name = "cboLQAAveraging"
        Me.cboLQAAveraging.Size = New System.Drawing.Size(152, 21)
        Me.cboLQAAveraging.TabIndex = 14
        '
        'chkAcceptAnycall
        '
        Me.chkAcceptAnycall.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAcceptAnycall.Location = New System.Drawing.Point(16, 312)
        Me.chkAcceptAnycall.Name = "chkAcceptAnycall"
        Me.chkAcceptAnycall.Size = New System.Drawing.Size(104, 16)
        Me.chkAcceptAnycall.TabIndex = 7
        Me.chkAcceptAnycall.Text = "Accept Anycall"
        '
        'numSinadThreshold
        '
        Me.numSinadThreshold.Location = New System.Drawing.Point(480, 240)
        Me.numSinadThreshold.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numSinadThreshold.Name = "numSinadThreshold"
        Me.numSinadThreshold.Size = New System.Drawing.Size(56, 22)
        Me.numSinadThreshold.TabIndex = 16
        '
        'cboGlobalAutoResponse
        '
        Me.cboGlobalAutoResponse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGlobalAutoResponse.Items.AddRange(New Object() {"Disable", "Enable", "Individually Preset"})
        Me.cboGlobalAutoResponse.Location = New System.Drawing.Point(480, 312)
        Me.cboGlobalAutoResponse.Name = "cboGlobalAutoResponse"
        Me.cboGlobalAutoResponse.Size = New System.Drawing.Size(152, 21)
        Me.cboGlobalAutoResponse.TabIndex = 18
        '
        'chkAcceptWildcardCall
        '
        Me.chkAcceptWildcardCall.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAcceptWildcardCall.Location = New System.Drawing.Point(16, 360)
        Me.chkAcceptWildcardCall.Name = "chkAcceptWildcardCall"
        Me.chkAcceptWildcardCall.Size = New System.Drawing.Size(128, 16)
        Me.chkAcceptWildcardCall.TabIndex = 9
        Me.chkAcceptWildcardCall.Text = "Accept Wildcard Call"
        '
        'Label9
        '
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label9.Location = New System.Drawing.Point(320, 128)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 16)
        Me.Label9.TabIndex = 56
        Me.Label9.Text = "LQA Exchange Mode"
        '
        'Label10
        '
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label10.Location = New System.Drawing.Point(320, 152)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 16)
        Me.Label10.TabIndex = 57
        Me.Label10.Text = "LQA Decay Rate"
        '
        'Label11
        '
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label11.Location = New System.Drawing.Point(320, 176)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 16)
        Me.Label11.TabIndex = 60
        Me.Label11.Text = "LQA Averaging"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(544, 240)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 16)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "dB"
        '
        'Label13
        '
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label13.Location = New System.Drawing.Point(320, 240)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 16)
        Me.Label13.TabIndex = 63
        Me.Label13.Text = "Sinad Threshold"
        '
        'Label14
        '
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label14.Location = New System.Drawing.Point(320, 312)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(152, 16)
        Me.Label14.TabIndex = 66
        Me.Label14.Text = "Response Control"
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Location = New System.Drawing.Point(16, 272)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 16)
        Me.Label6.TabIndex = 49
        Me.Label6.Text = "Listen Time"
        '
        'cboScanRate
        '
        Me.cboScanRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScanRate.Items.AddRange(New Object() {"2", "5"})
        Me.cboScanRate.Location = New System.Drawing.Point(120, 16)
        Me.cboScanRate.Name = "cboScanRate"
        Me.cboScanRate.Size = New System.Drawing.Size(48, 21)
        Me.cboScanRate.TabIndex = 0
        '
        'chkAcceptAllcall
        '
        Me.chkAcceptAllcall.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAcceptAllcall.Location = New System.Drawing.Point(16, 336)
        Me.chkAcceptAllcall.Name = "chkAcceptAllcall"
        Me.chkAcceptAllcall.Size = New System.Drawing.Size(104, 16)
        Me.chkAcceptAllcall.TabIndex = 8
        Me.chkAcceptAllcall.Text = "Accept Allcall"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.numActivityTimeout)
        Me.GroupBox1.Controls.Add(Me.radActivityTimeout_SpecifyTimeout)
        Me.GroupBox1.Controls.Add(Me.radActivityTimeout_NoTimeout)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(16, 96)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(264, 80)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Activity Timeout"
        '
        'numActivityTimeout
        '
        Me.numActivityTimeout.Location = New System.Drawing.Point(24, 48)
        Me.numActivityTimeout.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.numActivityTimeout.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numActivityTimeout.Name = "numActivityTimeout"
        Me.numActivityTimeout.Size = New System.Drawing.Size(88, 22)
        Me.numActivityTimeout.TabIndex = 2
        Me.numActivityTimeout.TabStop = False
        Me.numActivityTimeout.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'radActivityTimeout_SpecifyTimeout
        '
        Me.radActivityTimeout_SpecifyTimeout.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radActivityTimeout_SpecifyTimeout.Location = New System.Drawing.Point(8, 32)
        Me.radActivityTimeout_SpecifyTimeout.Name = "radActivityTimeout_SpecifyTimeout"
        Me.radActivityTimeout_SpecifyTimeout.Size = New System.Drawing.Size(104, 16)
        Me.radActivityTimeout_SpecifyTimeout.TabIndex = 1
        Me.radActivityTimeout_SpecifyTimeout.Text = "Specify Timeout"
        '
        'radActivityTimeout_NoTimeout
        '
        Me.radActivityTimeout_NoTimeout.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radActivityTimeout_NoTimeout.Location = New System.Drawing.Point(8, 16)
        Me.radActivityTimeout_NoTimeout.Name = "radActivityTimeout_NoTimeout"
        Me.radActivityTimeout_NoTimeout.Size = New System.Drawing.Size(88, 16)
        Me.radActivityTimeout_NoTimeout.TabIndex = 0
        Me.radActivityTimeout_NoTimeout.Text = "No Timeout"
        '
        'Label12
        '
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label12.Location = New System.Drawing.Point(120, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.TabIndex = 80
        Me.Label12.Text = "secs"
        '
        'numRetriesPerScanField
        '
        Me.numRetriesPerScanField.Location = New System.Drawing.Point(120, 200)
        Me.numRetriesPerScanField.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numRetriesPerScanField.Name = "numRetriesPerScanField"
        Me.numRetriesPerScanField.Size = New System.Drawing.Size(56, 22)
        Me.numRetriesPerScanField.TabIndex = 3
        '
        'cboAutoTransmit
        '
        Me.cboAutoTransmit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoTransmit.Items.AddRange(New Object() {"Disable", "Enable"})
        Me.cboAutoTransmit.Location = New System.Drawing.Point(120, 248)
        Me.cboAutoTransmit.Name = "cboAutoTransmit"
        Me.cboAutoTransmit.Size = New System.Drawing.Size(160, 21)
        Me.cboAutoTransmit.TabIndex = 5
        '
        'numListenTime
        '
        Me.numListenTime.Location = New System.Drawing.Point(120, 272)
        Me.numListenTime.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numListenTime.Name = "numListenTime"
        Me.numListenTime.Size = New System.Drawing.Size(56, 22)
        Me.numListenTime.TabIndex = 6
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.numScanningCallLength)
        Me.GroupBox2.Controls.Add(Me.radScanningCallLength_Manual)
        Me.GroupBox2.Controls.Add(Me.radScanningCallLength_Auto)
        Me.GroupBox2.Controls.Add(Me.Label33)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(320, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(312, 80)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Scanning Call Length"
        '
        'numScanningCallLength
        '
        Me.numScanningCallLength.Location = New System.Drawing.Point(24, 48)
        Me.numScanningCallLength.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numScanningCallLength.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numScanningCallLength.Name = "numScanningCallLength"
        Me.numScanningCallLength.Size = New System.Drawing.Size(88, 22)
        Me.numScanningCallLength.TabIndex = 2
        Me.numScanningCallLength.TabStop = False
        Me.numScanningCallLength.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'radScanningCallLength_Manual
        '
        Me.radScanningCallLength_Manual.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radScanningCallLength_Manual.Location = New System.Drawing.Point(8, 32)
        Me.radScanningCallLength_Manual.Name = "radScanningCallLength_Manual"
        Me.radScanningCallLength_Manual.Size = New System.Drawing.Size(104, 16)
        Me.radScanningCallLength_Manual.TabIndex = 1
        Me.radScanningCallLength_Manual.Text = "Manual"
        '
        'radScanningCallLength_Auto
        '
        Me.radScanningCallLength_Auto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radScanningCallLength_Auto.Location = New System.Drawing.Point(8, 16)
        Me.radScanningCallLength_Auto.Name = "radScanningCallLength_Auto"
        Me.radScanningCallLength_Auto.Size = New System.Drawing.Size(88, 16)
        Me.radScanningCallLength_Auto.TabIndex = 0
        Me.radScanningCallLength_Auto.Text = "Auto"
        '
        'Label33
        '
        Me.Label33.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label33.Location = New System.Drawing.Point(120, 48)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(168, 16)
        Me.Label33.TabIndex = 81
        Me.Label33.Text = "single word increments (392ms)"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Scan Rate"
        '
        'chkLQAExchangeEnabled
        '
        Me.chkLQAExchangeEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLQAExchangeEnabled.Location = New System.Drawing.Point(320, 104)
        Me.chkLQAExchangeEnabled.Name = "chkLQAExchangeEnabled"
        Me.chkLQAExchangeEnabled.Size = New System.Drawing.Size(144, 14)
        Me.chkLQAExchangeEnabled.TabIndex = 11
        Me.chkLQAExchangeEnabled.Text = "LQA Exchange Enabled"
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(16, 200)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Retries/Scan Table"
        '
        'TabSoundingSettings
        '
        Me.TabSoundingSettings.Controls.Add(Me.Label45)
        Me.TabSoundingSettings.Controls.Add(Me.Label46)
        Me.TabSoundingSettings.Controls.Add(Me.Label47)
        Me.TabSoundingSettings.Controls.Add(Me.cboSoundingInterval_seconds)
        Me.TabSoundingSettings.Controls.Add(Me.cboSoundingInterval_minutes)
        Me.TabSoundingSettings.Controls.Add(Me.cboSoundingInterval_hours)
        Me.TabSoundingSettings.Controls.Add(Me.Label41)
        Me.TabSoundingSettings.Controls.Add(Me.Label44)
        Me.TabSoundingSettings.Controls.Add(Me.Label43)
        Me.TabSoundingSettings.Controls.Add(Me.cboNextSound_seconds)
        Me.TabSoundingSettings.Controls.Add(Me.cboNextSound_minutes)
        Me.TabSoundingSettings.Controls.Add(Me.cboNextSound_hours)
        Me.TabSoundingSettings.Controls.Add(Me.Label42)
        Me.TabSoundingSettings.Controls.Add(Me.cboSoundingAddress)
        Me.TabSoundingSettings.Controls.Add(Me.GroupBox3)
        Me.TabSoundingSettings.Controls.Add(Me.cboSoundingControl)
        Me.TabSoundingSettings.Controls.Add(Me.Label17)
        Me.TabSoundingSettings.Controls.Add(Me.Label16)
        Me.TabSoundingSettings.Controls.Add(Me.Label7)
        Me.TabSoundingSettings.Location = New System.Drawing.Point(4, 22)
        Me.TabSoundingSettings.Name = "TabSoundingSettings"
        Me.TabSoundingSettings.Size = New System.Drawing.Size(776, 414)
        Me.TabSoundingSettings.TabIndex = 2
        Me.TabSoundingSettings.Text = "Sounding Settings"
        '
        'Label45
        '
        Me.Label45.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label45.Location = New System.Drawing.Point(360, 200)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(32, 16)
        Me.Label45.TabIndex = 40
        Me.Label45.Text = "secs"
        '
        'Label46
        '
        Me.Label46.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label46.Location = New System.Drawing.Point(280, 200)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(32, 16)
        Me.Label46.TabIndex = 39
        Me.Label46.Text = "mins"
        '
        'Label47
        '
        Me.Label47.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label47.Location = New System.Drawing.Point(192, 200)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(32, 16)
        Me.Label47.TabIndex = 38
        Me.Label47.Text = "hours"
        '
        'cboSoundingInterval_seconds
        '
        Me.cboSoundingInterval_seconds.Location = New System.Drawing.Point(312, 200)
        Me.cboSoundingInterval_seconds.MaxDropDownItems = 10
        Me.cboSoundingInterval_seconds.Name = "cboSoundingInterval_seconds"
        Me.cboSoundingInterval_seconds.Size = New System.Drawing.Size(40, 21)
        Me.cboSoundingInterval_seconds.TabIndex = 7
        Me.cboSoundingInterval_seconds.Text = "59"
        '
        'cboSoundingInterval_minutes
        '
        Me.cboSoundingInterval_minutes.Location = New System.Drawing.Point(232, 200)
        Me.cboSoundingInterval_minutes.MaxDropDownItems = 10
        Me.cboSoundingInterval_minutes.Name = "cboSoundingInterval_minutes"
        Me.cboSoundingInterval_minutes.Size = New System.Drawing.Size(40, 21)
        Me.cboSoundingInterval_minutes.TabIndex = 6
        Me.cboSoundingInterval_minutes.Text = "59"
        '
        'cboSoundingInterval_hours
        '
        Me.cboSoundingInterval_hours.Location = New System.Drawing.Point(144, 200)
        Me.cboSoundingInterval_hours.MaxDropDownItems = 12
        Me.cboSoundingInterval_hours.Name = "cboSoundingInterval_hours"
        Me.cboSoundingInterval_hours.Size = New System.Drawing.Size(40, 21)
        Me.cboSoundingInterval_hours.TabIndex = 5
        Me.cboSoundingInterval_hours.Text = "23"
        '
        'Label41
        '
        Me.Label41.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label41.Location = New System.Drawing.Point(360, 224)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(32, 16)
        Me.Label41.TabIndex = 34
        Me.Label41.Text = "secs"
        '
        'Label44
        '
        Me.Label44.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label44.Location = New System.Drawing.Point(280, 224)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(32, 16)
        Me.Label44.TabIndex = 33
        Me.Label44.Text = "mins"
        '
        'Label43
        '
        Me.Label43.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label43.Location = New System.Drawing.Point(192, 224)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(32, 16)
        Me.Label43.TabIndex = 32
        Me.Label43.Text = "hours"
        '
        'cboNextSound_seconds
        '
        Me.cboNextSound_seconds.Location = New System.Drawing.Point(312, 224)
        Me.cboNextSound_seconds.MaxDropDownItems = 10
        Me.cboNextSound_seconds.Name = "cboNextSound_seconds"
        Me.cboNextSound_seconds.Size = New System.Drawing.Size(40, 21)
        Me.cboNextSound_seconds.TabIndex = 10
        Me.cboNextSound_seconds.Text = "59"
        '
        'cboNextSound_minutes
        '
        Me.cboNextSound_minutes.Location = New System.Drawing.Point(232, 224)
        Me.cboNextSound_minutes.MaxDropDownItems = 10
        Me.cboNextSound_minutes.Name = "cboNextSound_minutes"
        Me.cboNextSound_minutes.Size = New System.Drawing.Size(40, 21)
        Me.cboNextSound_minutes.TabIndex = 9
        Me.cboNextSound_minutes.Text = "59"
        '
        'cboNextSound_hours
        '
        Me.cboNextSound_hours.Location = New System.Drawing.Point(144, 224)
        Me.cboNextSound_hours.MaxDropDownItems = 12
        Me.cboNextSound_hours.Name = "cboNextSound_hours"
        Me.cboNextSound_hours.Size = New System.Drawing.Size(40, 21)
        Me.cboNextSound_hours.TabIndex = 8
        Me.cboNextSound_hours.Text = "23"
        '
        'Label42
        '
        Me.Label42.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label42.Location = New System.Drawing.Point(40, 232)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(100, 16)
        Me.Label42.TabIndex = 26
        Me.Label42.Text = "Sounding Offset"
        '
        'cboSoundingAddress
        '
        Me.cboSoundingAddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSoundingAddress.Location = New System.Drawing.Point(144, 168)
        Me.cboSoundingAddress.Name = "cboSoundingAddress"
        Me.cboSoundingAddress.Size = New System.Drawing.Size(121, 21)
        Me.cboSoundingAddress.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label40)
        Me.GroupBox3.Controls.Add(Me.radTxSoundLengthSelectLength)
        Me.GroupBox3.Controls.Add(Me.radTxSoundLengthAuto)
        Me.GroupBox3.Controls.Add(Me.numTxSoundLength)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(40, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(184, 80)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tx Sound Length"
        '
        'Label40
        '
        Me.Label40.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label40.Location = New System.Drawing.Point(104, 48)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(72, 16)
        Me.Label40.TabIndex = 81
        Me.Label40.Text = "secs"
        '
        'radTxSoundLengthSelectLength
        '
        Me.radTxSoundLengthSelectLength.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radTxSoundLengthSelectLength.Location = New System.Drawing.Point(8, 32)
        Me.radTxSoundLengthSelectLength.Name = "radTxSoundLengthSelectLength"
        Me.radTxSoundLengthSelectLength.Size = New System.Drawing.Size(104, 16)
        Me.radTxSoundLengthSelectLength.TabIndex = 1
        Me.radTxSoundLengthSelectLength.Text = "Select Length"
        '
        'radTxSoundLengthAuto
        '
        Me.radTxSoundLengthAuto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radTxSoundLengthAuto.Location = New System.Drawing.Point(8, 16)
        Me.radTxSoundLengthAuto.Name = "radTxSoundLengthAuto"
        Me.radTxSoundLengthAuto.Size = New System.Drawing.Size(104, 16)
        Me.radTxSoundLengthAuto.TabIndex = 0
        Me.radTxSoundLengthAuto.Text = "Auto"
        '
        'numTxSoundLength
        '
        Me.numTxSoundLength.Location = New System.Drawing.Point(24, 48)
        Me.numTxSoundLength.Name = "numTxSoundLength"
        Me.numTxSoundLength.Size = New System.Drawing.Size(72, 22)
        Me.numTxSoundLength.TabIndex = 2
        Me.numTxSoundLength.TabStop = False
        '
        'cboSoundingControl
        '
        Me.cboSoundingControl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSoundingControl.Items.AddRange(New Object() {"Disable", "Enable", "Individually Preset"})
        Me.cboSoundingControl.Location = New System.Drawing.Point(144, 144)
        Me.cboSoundingControl.Name = "cboSoundingControl"
        Me.cboSoundingControl.Size = New System.Drawing.Size(121, 21)
        Me.cboSoundingControl.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label17.Location = New System.Drawing.Point(40, 208)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 16)
        Me.Label17.TabIndex = 21
        Me.Label17.Text = "Sounding Interval"
        '
        'Label16
        '
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label16.Location = New System.Drawing.Point(40, 176)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 16)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "Sounding Address"
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Location = New System.Drawing.Point(40, 152)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 16)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Sounding Control"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(632, 458)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'Label30
        '
        Me.Label30.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label30.Location = New System.Drawing.Point(8, 168)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(96, 16)
        Me.Label30.TabIndex = 12
        '
        'Label26
        '
        Me.Label26.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label26.Location = New System.Drawing.Point(8, 144)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(96, 16)
        Me.Label26.TabIndex = 8
        '
        'Label27
        '
        Me.Label27.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label27.Location = New System.Drawing.Point(8, 120)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(96, 16)
        Me.Label27.TabIndex = 7
        '
        'Label28
        '
        Me.Label28.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label28.Location = New System.Drawing.Point(8, 96)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 16)
        Me.Label28.TabIndex = 6
        '
        'Label22
        '
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label22.Location = New System.Drawing.Point(8, 72)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(96, 16)
        Me.Label22.TabIndex = 2
        '
        'Label21
        '
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label21.Location = New System.Drawing.Point(8, 48)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(96, 16)
        Me.Label21.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label20.Location = New System.Drawing.Point(8, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(96, 16)
        Me.Label20.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(712, 458)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 453)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(785, 2)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'ALEConfig
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(802, 487)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ALEConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ALE Configuration"
        Me.TabControl1.ResumeLayout(False)
        Me.TabAddress.ResumeLayout(False)
        CType(Me.dgAddress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabChannelPresets.ResumeLayout(False)
        CType(Me.dgChannelPresets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPresetMap.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox.ResumeLayout(False)
        Me.TabNetwork.ResumeLayout(False)
        CType(Me.dgNetwork, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPresetMessages.ResumeLayout(False)
        CType(Me.dgPresetMessages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSystemSettings.ResumeLayout(False)
        CType(Me.numBERThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCallRetryLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSinadThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.numActivityTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRetriesPerScanField, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numListenTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.numScanningCallLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSoundingSettings.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.numTxSoundLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
