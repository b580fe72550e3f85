Partial Class FormAddress
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cboAddressTablePresetMap As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents numWaitForReplyTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTuneTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtAddressTableAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtAddressTableAlias As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents WorkAroundPanel_ToMakeComboBoxBackColorWork As System.Windows.Forms.Panel
    Friend WithEvents cboAddressType As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cboAddressTablePresetMap = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.numWaitForReplyTime = New System.Windows.Forms.NumericUpDown()
        Me.numTuneTime = New System.Windows.Forms.NumericUpDown()
        Me.txtAddressTableAddress = New System.Windows.Forms.TextBox()
        Me.txtAddressTableAlias = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork = New System.Windows.Forms.Panel()
        Me.cboAddressType = New System.Windows.Forms.ComboBox()
        CType(Me.numWaitForReplyTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTuneTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(136, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(48, 184)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'cboAddressTablePresetMap
        '
        Me.cboAddressTablePresetMap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAddressTablePresetMap.Location = New System.Drawing.Point(8, 128)
        Me.cboAddressTablePresetMap.Name = "cboAddressTablePresetMap"
        Me.cboAddressTablePresetMap.Size = New System.Drawing.Size(112, 21)
        Me.cboAddressTablePresetMap.TabIndex = 5
        '
        'Label21
        '
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label21.Location = New System.Drawing.Point(8, 116)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(104, 16)
        Me.Label21.TabIndex = 36
        Me.Label21.Text = "Wait For Reply Time"
        '
        'numWaitForReplyTime
        '
        Me.numWaitForReplyTime.BackColor = System.Drawing.SystemColors.Window
        Me.numWaitForReplyTime.Location = New System.Drawing.Point(8, 104)
        Me.numWaitForReplyTime.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
        Me.numWaitForReplyTime.Name = "numWaitForReplyTime"
        Me.numWaitForReplyTime.Size = New System.Drawing.Size(112, 20)
        Me.numWaitForReplyTime.TabIndex = 4
        '
        'numTuneTime
        '
        Me.numTuneTime.BackColor = System.Drawing.SystemColors.Window
        Me.numTuneTime.Location = New System.Drawing.Point(8, 80)
        Me.numTuneTime.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numTuneTime.Name = "numTuneTime"
        Me.numTuneTime.Size = New System.Drawing.Size(112, 20)
        Me.numTuneTime.TabIndex = 3
        '
        'txtAddressTableAddress
        '
        Me.txtAddressTableAddress.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddressTableAddress.Location = New System.Drawing.Point(8, 32)
        Me.txtAddressTableAddress.MaxLength = 15
        Me.txtAddressTableAddress.Name = "txtAddressTableAddress"
        Me.txtAddressTableAddress.Size = New System.Drawing.Size(112, 20)
        Me.txtAddressTableAddress.TabIndex = 1
        Me.txtAddressTableAddress.Text = ""
        '
        'txtAddressTableAlias
        '
        Me.txtAddressTableAlias.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddressTableAlias.Location = New System.Drawing.Point(8, 8)
        Me.txtAddressTableAlias.MaxLength = 15
        Me.txtAddressTableAlias.Name = "txtAddressTableAlias"
        Me.txtAddressTableAlias.Size = New System.Drawing.Size(112, 20)
        Me.txtAddressTableAlias.TabIndex = 0
        Me.txtAddressTableAlias.Text = ""
        '
        'Label23
        '
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label23.Location = New System.Drawing.Point(8, 141)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(72, 16)
        Me.Label23.TabIndex = 32
        Me.Label23.Text = "Preset Map"
        '
        'Label22
        '
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label22.Location = New System.Drawing.Point(8, 92)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(72, 16)
        Me.Label22.TabIndex = 30
        Me.Label22.Text = "Tune Time"
        '
        'Label20
        '
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label20.Location = New System.Drawing.Point(8, 44)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(64, 16)
        Me.Label20.TabIndex = 28
        Me.Label20.Text = "Address"
        '
        'Label19
        '
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label19.Location = New System.Drawing.Point(8, 20)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(64, 16)
        Me.Label19.TabIndex = 26
        Me.Label19.Text = "Alias"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(236, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 16)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "ms"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(236, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 16)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "ms"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(8, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 41
        Me.Label3.Text = "Address Type"
        '
        'WorkAroundPanel_ToMakeComboBoxBackColorWork
        '
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.cboAddressTablePresetMap)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.txtAddressTableAlias)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.txtAddressTableAddress)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.numWaitForReplyTime)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.numTuneTime)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(Me.cboAddressType)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Location = New System.Drawing.Point(112, 8)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Name = "WorkAroundPanel_ToMakeComboBoxBackColorWork"
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.Size = New System.Drawing.Size(128, 160)
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.TabIndex = 0
        '
        'cboAddressType
        '
        Me.cboAddressType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAddressType.ItemHeight = 13
        Me.cboAddressType.Items.AddRange(New Object() {"Self", "Other"})
        Me.cboAddressType.Location = New System.Drawing.Point(8, 56)
        Me.cboAddressType.Name = "cboAddressType"
        Me.cboAddressType.Size = New System.Drawing.Size(112, 21)
        Me.cboAddressType.TabIndex = 2
        '
        'FormAddress
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(258, 223)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.WorkAroundPanel_ToMakeComboBoxBackColorWork)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAddress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormAddress"
        CType(Me.numWaitForReplyTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTuneTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WorkAroundPanel_ToMakeComboBoxBackColorWork.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
