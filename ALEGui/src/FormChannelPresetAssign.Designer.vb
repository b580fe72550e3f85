Partial Class FormChannelPresetAssign
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lstUnassignedChannels As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblTxFreq As System.Windows.Forms.Label
    Friend WithEvents lblRxFreq As System.Windows.Forms.Label
    Friend WithEvents lblChannelNumber As System.Windows.Forms.Label
    Friend WithEvents lblSelcallType As System.Windows.Forms.Label
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblTxPower As System.Windows.Forms.Label
    Friend WithEvents lblPreProgrammed As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstUnassignedChannels = New System.Windows.Forms.ListBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblPreProgrammed = New System.Windows.Forms.Label
        Me.lblTxPower = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblSelcallType = New System.Windows.Forms.Label
        Me.lblMode = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblTxFreq = New System.Windows.Forms.Label
        Me.lblRxFreq = New System.Windows.Forms.Label
        Me.lblChannelNumber = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstUnassignedChannels
        '
        Me.lstUnassignedChannels.Location = New System.Drawing.Point(8, 8)
        Me.lstUnassignedChannels.Name = "lstUnassignedChannels"
        Me.lstUnassignedChannels.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstUnassignedChannels.Size = New System.Drawing.Size(216, 199)
        Me.lstUnassignedChannels.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(296, 216)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(384, 216)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblPreProgrammed)
        Me.GroupBox1.Controls.Add(Me.lblTxPower)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.lblSelcallType)
        Me.GroupBox1.Controls.Add(Me.lblMode)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.lblTxFreq)
        Me.GroupBox1.Controls.Add(Me.lblRxFreq)
        Me.GroupBox1.Controls.Add(Me.lblChannelNumber)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(248, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 200)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Preset Information"
        '
        'lblPreProgrammed
        '
        Me.lblPreProgrammed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPreProgrammed.Location = New System.Drawing.Point(96, 168)
        Me.lblPreProgrammed.Name = "lblPreProgrammed"
        Me.lblPreProgrammed.Size = New System.Drawing.Size(96, 16)
        Me.lblPreProgrammed.TabIndex = 15
        '
        'lblTxPower
        '
        Me.lblTxPower.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTxPower.Location = New System.Drawing.Point(96, 144)
        Me.lblTxPower.Name = "lblTxPower"
        Me.lblTxPower.Size = New System.Drawing.Size(112, 16)
        Me.lblTxPower.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Location = New System.Drawing.Point(8, 168)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 16)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "PreProgrammed :"
        '
        'Label10
        '
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label10.Location = New System.Drawing.Point(8, 144)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Tx Power :"
        '
        'lblSelcallType
        '
        Me.lblSelcallType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelcallType.Location = New System.Drawing.Point(96, 120)
        Me.lblSelcallType.Name = "lblSelcallType"
        Me.lblSelcallType.Size = New System.Drawing.Size(112, 16)
        Me.lblSelcallType.TabIndex = 11
        '
        'lblMode
        '
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMode.Location = New System.Drawing.Point(96, 96)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(112, 16)
        Me.lblMode.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Location = New System.Drawing.Point(8, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Selcall Type :"
        '
        'Label9
        '
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label9.Location = New System.Drawing.Point(8, 96)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Mode :"
        '
        'lblTxFreq
        '
        Me.lblTxFreq.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTxFreq.Location = New System.Drawing.Point(96, 72)
        Me.lblTxFreq.Name = "lblTxFreq"
        Me.lblTxFreq.Size = New System.Drawing.Size(112, 16)
        Me.lblTxFreq.TabIndex = 5
        '
        'lblRxFreq
        '
        Me.lblRxFreq.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRxFreq.Location = New System.Drawing.Point(96, 48)
        Me.lblRxFreq.Name = "lblRxFreq"
        Me.lblRxFreq.Size = New System.Drawing.Size(112, 16)
        Me.lblRxFreq.TabIndex = 4
        '
        'lblChannelNumber
        '
        Me.lblChannelNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblChannelNumber.Location = New System.Drawing.Point(96, 24)
        Me.lblChannelNumber.Name = "lblChannelNumber"
        Me.lblChannelNumber.Size = New System.Drawing.Size(112, 16)
        Me.lblChannelNumber.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Tx Freq"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Rx Freq :"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Channel No :"
        '
        'FormChannelPresetAssign
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(480, 247)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lstUnassignedChannels)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormChannelPresetAssign"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Preset"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
