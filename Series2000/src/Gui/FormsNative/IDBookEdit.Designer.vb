Namespace Gui.FormsNative
Partial Class IDBookEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSelcallID As System.Windows.Forms.TextBox
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboSelfID As System.Windows.Forms.ComboBox
    Friend WithEvents chkFixed As System.Windows.Forms.CheckBox
    Friend WithEvents chkPredialledSelcall As System.Windows.Forms.CheckBox
    Friend WithEvents chkLinkedToSelfID As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkFixed = New System.Windows.Forms.CheckBox
        Me.chkPredialledSelcall = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSelcallID = New System.Windows.Forms.TextBox
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboSelfID = New System.Windows.Forms.ComboBox
        Me.chkLinkedToSelfID = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'chkFixed
        '
        Me.chkFixed.Enabled = False
        Me.chkFixed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFixed.Location = New System.Drawing.Point(80, 88)
        Me.chkFixed.Name = "chkFixed"
        Me.chkFixed.TabIndex = 4
        Me.chkFixed.Text = "Fixed"
        '
        'chkPredialledSelcall
        '
        Me.chkPredialledSelcall.Enabled = False
        Me.chkPredialledSelcall.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPredialledSelcall.Location = New System.Drawing.Point(80, 112)
        Me.chkPredialledSelcall.Name = "chkPredialledSelcall"
        Me.chkPredialledSelcall.TabIndex = 5
        Me.chkPredialledSelcall.Text = "Predialled"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(176, 144)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(88, 144)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "OK"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(16, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Selcall I.D."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSelcallID
        '
        Me.txtSelcallID.Location = New System.Drawing.Point(80, 40)
        Me.txtSelcallID.MaxLength = 6
        Me.txtSelcallID.Name = "txtSelcallID"
        Me.txtSelcallID.Size = New System.Drawing.Size(224, 20)
        Me.txtSelcallID.TabIndex = 1
        Me.txtSelcallID.Text = ""
        '
        'txtLabel
        '
        Me.txtLabel.Location = New System.Drawing.Point(80, 16)
        Me.txtLabel.MaxLength = 22
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.Size = New System.Drawing.Size(224, 20)
        Me.txtLabel.TabIndex = 0
        Me.txtLabel.Text = ""
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(16, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboSelfID
        '
        Me.cboSelfID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSelfID.Enabled = False
        Me.cboSelfID.Location = New System.Drawing.Point(200, 64)
        Me.cboSelfID.Name = "cboSelfID"
        Me.cboSelfID.Size = New System.Drawing.Size(104, 21)
        Me.cboSelfID.TabIndex = 3
        '
        'chkLinkedToSelfID
        '
        Me.chkLinkedToSelfID.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLinkedToSelfID.Location = New System.Drawing.Point(80, 64)
        Me.chkLinkedToSelfID.Name = "chkLinkedToSelfID"
        Me.chkLinkedToSelfID.Size = New System.Drawing.Size(112, 24)
        Me.chkLinkedToSelfID.TabIndex = 2
        Me.chkLinkedToSelfID.Text = "Linked to Self I.D."
        '
        'IDBookEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(344, 175)
        Me.Controls.Add(Me.chkLinkedToSelfID)
        Me.Controls.Add(Me.cboSelfID)
        Me.Controls.Add(Me.chkFixed)
        Me.Controls.Add(Me.chkPredialledSelcall)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSelcallID)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IDBookEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit ID Book Entry"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
