Namespace Gui.FormsNative

Partial Class SelfIDBookEdit

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.radSelcallTypeOEM1 = New System.Windows.Forms.RadioButton
        Me.radSelcallTypeInternational = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSelcallID = New System.Windows.Forms.TextBox
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblSelcallType = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(232, 120)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(144, 120)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'radSelcallTypeOEM1
        '
        Me.radSelcallTypeOEM1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radSelcallTypeOEM1.Location = New System.Drawing.Point(88, 88)
        Me.radSelcallTypeOEM1.Name = "radSelcallTypeOEM1"
        Me.radSelcallTypeOEM1.Size = New System.Drawing.Size(104, 16)
        Me.radSelcallTypeOEM1.TabIndex = 3
        Me.radSelcallTypeOEM1.Text = "OEM"
        '
        'radSelcallTypeInternational
        '
        Me.radSelcallTypeInternational.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radSelcallTypeInternational.Location = New System.Drawing.Point(88, 72)
        Me.radSelcallTypeInternational.Name = "radSelcallTypeInternational"
        Me.radSelcallTypeInternational.Size = New System.Drawing.Size(104, 16)
        Me.radSelcallTypeInternational.TabIndex = 2
        Me.radSelcallTypeInternational.Text = "International"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Selcall I.D."
        '
        'txtSelcallID
        '
        Me.txtSelcallID.Location = New System.Drawing.Point(80, 16)
        Me.txtSelcallID.MaxLength = 6
        Me.txtSelcallID.Name = "txtSelcallID"
        Me.txtSelcallID.Size = New System.Drawing.Size(96, 20)
        Me.txtSelcallID.TabIndex = 0
        Me.txtSelcallID.Text = ""
        '
        'txtLabel
        '
        Me.txtLabel.Location = New System.Drawing.Point(80, 40)
        Me.txtLabel.MaxLength = 22
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.Size = New System.Drawing.Size(224, 20)
        Me.txtLabel.TabIndex = 1
        Me.txtLabel.Text = ""
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(16, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Name"
        '
        'lblSelcallType
        '
        Me.lblSelcallType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelcallType.Location = New System.Drawing.Point(16, 72)
        Me.lblSelcallType.Name = "lblSelcallType"
        Me.lblSelcallType.Size = New System.Drawing.Size(72, 16)
        Me.lblSelcallType.TabIndex = 20
        Me.lblSelcallType.Text = "Selcall Type"
        '
        'SelfIDBookEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(314, 151)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSelcallID)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblSelcallType)
        Me.Controls.Add(Me.radSelcallTypeOEM1)
        Me.Controls.Add(Me.radSelcallTypeInternational)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelfIDBookEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Self ID"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents radSelcallTypeInternational As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSelcallID As System.Windows.Forms.TextBox
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents radSelcallTypeOEM1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblSelcallType As System.Windows.Forms.Label

End Class
End Namespace
