Namespace Gui.FormsNative

    Partial Class ExclusionZoneEdit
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


        Friend WithEvents btnCancel As System.Windows.Forms.Button
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents txtHigh As System.Windows.Forms.NumericUpDown
        Friend WithEvents txtLow As System.Windows.Forms.NumericUpDown
        Friend WithEvents lblHigh As System.Windows.Forms.Label
        Friend WithEvents lblLow As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents Label1 As System.Windows.Forms.Label
        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.btnCancel = New System.Windows.Forms.Button()
            Me.btnOK = New System.Windows.Forms.Button()
            Me.txtHigh = New System.Windows.Forms.NumericUpDown()
            Me.txtLow = New System.Windows.Forms.NumericUpDown()
            Me.lblHigh = New System.Windows.Forms.Label()
            Me.lblLow = New System.Windows.Forms.Label()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.Label1 = New System.Windows.Forms.Label()
            CType(Me.txtHigh, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.txtLow, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'btnCancel
            '
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnCancel.Location = New System.Drawing.Point(140, 64)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.TabIndex = 3
            Me.btnCancel.Text = "Cancel"
            '
            'btnOK
            '
            Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnOK.Location = New System.Drawing.Point(52, 64)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.TabIndex = 2
            Me.btnOK.Text = "OK"
            '
            'txtHigh
            '
            Me.txtHigh.Location = New System.Drawing.Point(64, 32)
            Me.txtHigh.Name = "txtHigh"
            Me.txtHigh.Size = New System.Drawing.Size(152, 20)
            Me.txtHigh.TabIndex = 1
            '
            'txtLow
            '
            Me.txtLow.Location = New System.Drawing.Point(64, 8)
            Me.txtLow.Name = "txtLow"
            Me.txtLow.Size = New System.Drawing.Size(152, 20)
            Me.txtLow.TabIndex = 0
            '
            'lblHigh
            '
            Me.lblHigh.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.lblHigh.Location = New System.Drawing.Point(8, 35)
            Me.lblHigh.Name = "lblHigh"
            Me.lblHigh.Size = New System.Drawing.Size(48, 16)
            Me.lblHigh.TabIndex = 7
            Me.lblHigh.Text = "High"
            '
            'lblLow
            '
            Me.lblLow.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.lblLow.Location = New System.Drawing.Point(8, 11)
            Me.lblLow.Name = "lblLow"
            Me.lblLow.Size = New System.Drawing.Size(48, 16)
            Me.lblLow.TabIndex = 6
            Me.lblLow.Text = "Low"
            '
            'Label2
            '
            Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.Label2.Location = New System.Drawing.Point(216, 36)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(40, 16)
            Me.Label2.TabIndex = 13
            Me.Label2.Text = "kHz"
            '
            'Label1
            '
            Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.Label1.Location = New System.Drawing.Point(216, 11)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(40, 16)
            Me.Label1.TabIndex = 12
            Me.Label1.Text = "kHz"
            '
            'ExclusionZoneEdit
            '
            Me.AcceptButton = Me.btnOK
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New System.Drawing.Size(266, 95)
            Me.Controls.Add(Me.Label2)
            Me.Controls.Add(Me.Label1)
            Me.Controls.Add(Me.btnCancel)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.txtHigh)
            Me.Controls.Add(Me.txtLow)
            Me.Controls.Add(Me.lblHigh)
            Me.Controls.Add(Me.lblLow)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "ExclusionZoneEdit"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Edit Exclusion Zone"
            CType(Me.txtHigh, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.txtLow, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
