Partial Class FormNetwork
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAlias As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cboPresetMap As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numPadding As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cboMembers As System.Windows.Forms.ComboBox
    Friend WithEvents WorkAroundPanel_ToMakeComboBoxBackColorWork As System.Windows.Forms.Panel
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtAlias = New System.Windows.Forms.TextBox
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cboPresetMap = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.numPadding = New System.Windows.Forms.NumericUpDown
        Me.cboMembers = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork = New System.Windows.Forms.Panel
        CType(Me.numPadding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Alias"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(12, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Address"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(12, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Preset Map"
        '
        'txtAlias
        '
        Me.txtAlias.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAlias.Location = New System.Drawing.Point(8, 8)
        Me.txtAlias.MaxLength = 15
        Me.txtAlias.Name = "txtAlias"
        Me.txtAlias.Size = New System.Drawing.Size(120, 20)
        Me.txtAlias.TabIndex = 0
        '
        'txtAddress
        '
        Me.txtAddress.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddress.Location = New System.Drawing.Point(8, 32)
        Me.txtAddress.MaxLength = 15
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(120, 20)
        Me.txtAddress.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(297, 404)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 21
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(385, 404)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 22
        Me.btnCancel.Text = "Cancel"
        '
        'cboPresetMap
        '
        Me.cboPresetMap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPresetMap.Location = New System.Drawing.Point(8, 56)
        Me.cboPresetMap.MaxDropDownItems = 20
        Me.cboPresetMap.Name = "cboPresetMap"
        Me.cboPresetMap.Size = New System.Drawing.Size(120, 21)
        Me.cboPresetMap.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(12, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Padding"
        '
        'numPadding
        '
        Me.numPadding.Location = New System.Drawing.Point(8, 104)
        Me.numPadding.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numPadding.Name = "numPadding"
        Me.numPadding.Size = New System.Drawing.Size(40, 20)
        Me.numPadding.TabIndex = 4
        '
        'cboMembers
        '
        Me.cboMembers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMembers.Location = New System.Drawing.Point(8, 80)
        Me.cboMembers.MaxDropDownItems = 20
        Me.cboMembers.Name = "cboMembers"
        Me.cboMembers.Size = New System.Drawing.Size(72, 21)
        Me.cboMembers.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(12, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Members"
        '
        'Label25
        '
        Me.Label25.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label25.Location = New System.Drawing.Point(54, 104)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(104, 32)
        Me.Label25.TabIndex = 81
        Me.Label25.Text = "1/3 word increments (131.5ms)"
        '
        'WorkAroundPanel_ToMakeComboBoxBackColorWork
        '
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.Label25)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.txtAlias)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.txtAddress)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.cboPresetMap)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.numPadding)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.cboMembers)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Location = New System.Drawing.Point(85, 12)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Name = "WorkAroundPanel_ToMakeComboBoxBackColorWork"
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Size = New System.Drawing.Size(375, 386)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.TabIndex = 82
        '
        'FormNetwork
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(472, 439)
        Me.Controls.Add(Me.WorkAroundPanel_ToMakeComboBoxBackColorWork)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormNetwork"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Network"
        CType(Me.numPadding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.ResumeLayout(False)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
