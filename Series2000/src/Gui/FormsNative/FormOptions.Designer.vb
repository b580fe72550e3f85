Namespace Gui.FormsNative
    Partial Class FormOptions
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Friend WithEvents cboTransportMedium As System.Windows.Forms.ComboBox
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button
        Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
        Friend WithEvents lblCommsPasswordOld As System.Windows.Forms.Label
        Friend WithEvents lblCommsPasswordNew As System.Windows.Forms.Label
        Friend WithEvents lblCommsPasswordNewConfirm As System.Windows.Forms.Label
        Friend WithEvents txtCommsPasswordOld As System.Windows.Forms.TextBox
        Friend WithEvents txtCommsPasswordNew As System.Windows.Forms.TextBox
        Friend WithEvents txtCommsPasswordNewConfirm As System.Windows.Forms.TextBox

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.Label1 = New System.Windows.Forms.Label
            Me.cboTransportMedium = New System.Windows.Forms.ComboBox
            Me.btnOK = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            Me.GroupBox1 = New System.Windows.Forms.GroupBox
            Me.txtCommsPasswordNewConfirm = New System.Windows.Forms.TextBox
            Me.txtCommsPasswordNew = New System.Windows.Forms.TextBox
            Me.txtCommsPasswordOld = New System.Windows.Forms.TextBox
            Me.lblCommsPasswordNewConfirm = New System.Windows.Forms.Label
            Me.lblCommsPasswordNew = New System.Windows.Forms.Label
            Me.lblCommsPasswordOld = New System.Windows.Forms.Label
            Me.GroupBox1.SuspendLayout()
            Me.SuspendLayout()
            '
            'Label1
            '
            Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.Label1.Location = New System.Drawing.Point(11, 11)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(100, 16)
            Me.Label1.TabIndex = 0
            Me.Label1.Text = "Serial Port"
            '
            'cboTransportMedium
            '
            Me.cboTransportMedium.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboTransportMedium.Location = New System.Drawing.Point(112, 8)
            Me.cboTransportMedium.Name = "cboTransportMedium"
            Me.cboTransportMedium.Size = New System.Drawing.Size(200, 21)
            Me.cboTransportMedium.TabIndex = 0
            '
            'btnOK
            '
            Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnOK.Location = New System.Drawing.Point(87, 144)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.Size = New System.Drawing.Size(75, 23)
            Me.btnOK.TabIndex = 2
            Me.btnOK.Text = "OK"
            '
            'btnCancel
            '
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnCancel.Location = New System.Drawing.Point(167, 144)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(75, 23)
            Me.btnCancel.TabIndex = 3
            Me.btnCancel.Text = "Cancel"
            '
            'GroupBox1
            '
            Me.GroupBox1.Controls.Add(Me.txtCommsPasswordNewConfirm)
            Me.GroupBox1.Controls.Add(Me.txtCommsPasswordNew)
            Me.GroupBox1.Controls.Add(Me.txtCommsPasswordOld)
            Me.GroupBox1.Controls.Add(Me.lblCommsPasswordNewConfirm)
            Me.GroupBox1.Controls.Add(Me.lblCommsPasswordNew)
            Me.GroupBox1.Controls.Add(Me.lblCommsPasswordOld)
            Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.GroupBox1.Location = New System.Drawing.Point(8, 40)
            Me.GroupBox1.Name = "GroupBox1"
            Me.GroupBox1.Size = New System.Drawing.Size(304, 96)
            Me.GroupBox1.TabIndex = 1
            Me.GroupBox1.TabStop = False
            Me.GroupBox1.Text = "Communication Password"
            '
            'txtCommsPasswordNewConfirm
            '
            Me.txtCommsPasswordNewConfirm.Location = New System.Drawing.Point(152, 64)
            Me.txtCommsPasswordNewConfirm.MaxLength = 8
            Me.txtCommsPasswordNewConfirm.Name = "txtCommsPasswordNewConfirm"
            Me.txtCommsPasswordNewConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
            Me.txtCommsPasswordNewConfirm.Size = New System.Drawing.Size(136, 20)
            Me.txtCommsPasswordNewConfirm.TabIndex = 2
            '
            'txtCommsPasswordNew
            '
            Me.txtCommsPasswordNew.Location = New System.Drawing.Point(152, 40)
            Me.txtCommsPasswordNew.MaxLength = 8
            Me.txtCommsPasswordNew.Name = "txtCommsPasswordNew"
            Me.txtCommsPasswordNew.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
            Me.txtCommsPasswordNew.Size = New System.Drawing.Size(136, 20)
            Me.txtCommsPasswordNew.TabIndex = 1
            '
            'txtCommsPasswordOld
            '
            Me.txtCommsPasswordOld.Location = New System.Drawing.Point(152, 16)
            Me.txtCommsPasswordOld.MaxLength = 8
            Me.txtCommsPasswordOld.Name = "txtCommsPasswordOld"
            Me.txtCommsPasswordOld.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
            Me.txtCommsPasswordOld.Size = New System.Drawing.Size(136, 20)
            Me.txtCommsPasswordOld.TabIndex = 0
            '
            'lblCommsPasswordNewConfirm
            '
            Me.lblCommsPasswordNewConfirm.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.lblCommsPasswordNewConfirm.Location = New System.Drawing.Point(8, 67)
            Me.lblCommsPasswordNewConfirm.Name = "lblCommsPasswordNewConfirm"
            Me.lblCommsPasswordNewConfirm.Size = New System.Drawing.Size(128, 16)
            Me.lblCommsPasswordNewConfirm.TabIndex = 2
            Me.lblCommsPasswordNewConfirm.Text = "Confirm New Password"
            '
            'lblCommsPasswordNew
            '
            Me.lblCommsPasswordNew.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.lblCommsPasswordNew.Location = New System.Drawing.Point(8, 43)
            Me.lblCommsPasswordNew.Name = "lblCommsPasswordNew"
            Me.lblCommsPasswordNew.Size = New System.Drawing.Size(100, 16)
            Me.lblCommsPasswordNew.TabIndex = 1
            Me.lblCommsPasswordNew.Text = "New Password"
            '
            'lblCommsPasswordOld
            '
            Me.lblCommsPasswordOld.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.lblCommsPasswordOld.Location = New System.Drawing.Point(8, 19)
            Me.lblCommsPasswordOld.Name = "lblCommsPasswordOld"
            Me.lblCommsPasswordOld.Size = New System.Drawing.Size(100, 16)
            Me.lblCommsPasswordOld.TabIndex = 0
            Me.lblCommsPasswordOld.Text = "Old Password"
            '
            'FormOptions
            '
            Me.AcceptButton = Me.btnOK
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New System.Drawing.Size(328, 175)
            Me.Controls.Add(Me.GroupBox1)
            Me.Controls.Add(Me.btnCancel)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.cboTransportMedium)
            Me.Controls.Add(Me.Label1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "FormOptions"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Options"
            Me.GroupBox1.ResumeLayout(False)
            Me.GroupBox1.PerformLayout()
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
