Namespace Gui.FormsNative
Partial Class ImportTransceiver
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents DataGridTransceiver As CustomDataGrid.CustomDataGrid
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabTransceivers As System.Windows.Forms.TabPage
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataGridTransceiver = New CustomDataGrid.CustomDataGrid
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabTransceivers = New System.Windows.Forms.TabPage
        CType(Me.DataGridTransceiver, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabTransceivers.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridTransceiver
        '
        Me.DataGridTransceiver.AllowNavigation = False
        Me.DataGridTransceiver.AlternatingBackColor = System.Drawing.Color.MistyRose
        Me.DataGridTransceiver.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridTransceiver.BackColor = System.Drawing.Color.White
        Me.DataGridTransceiver.BackgroundColor = System.Drawing.Color.White
        Me.DataGridTransceiver.CaptionVisible = False
        Me.DataGridTransceiver.DataMember = ""
        Me.DataGridTransceiver.ForeColor = System.Drawing.Color.Black
        Me.DataGridTransceiver.GridLineColor = System.Drawing.Color.Silver
        Me.DataGridTransceiver.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTransceiver.Location = New System.Drawing.Point(8, 8)
        Me.DataGridTransceiver.Name = "DataGridTransceiver"
        Me.DataGridTransceiver.ReadOnly = True
        Me.DataGridTransceiver.RowHeadersVisible = False
        Me.DataGridTransceiver.SelectionBackColor = System.Drawing.Color.IndianRed
        Me.DataGridTransceiver.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridTransceiver.Size = New System.Drawing.Size(760, 400)
        Me.DataGridTransceiver.TabIndex = 0
        Me.DataGridTransceiver.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(712, 456)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(632, 456)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabTransceivers)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(784, 440)
        Me.TabControl1.TabIndex = 0
        '
        'TabTransceivers
        '
        Me.TabTransceivers.Controls.Add(Me.DataGridTransceiver)
        Me.TabTransceivers.Location = New System.Drawing.Point(4, 22)
        Me.TabTransceivers.Name = "TabTransceivers"
        Me.TabTransceivers.Size = New System.Drawing.Size(776, 414)
        Me.TabTransceivers.TabIndex = 3
        Me.TabTransceivers.Text = "Packs"
        Me.TabTransceivers.Visible = False
        '
        'ImportTransceiver
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.BackgroundImage = My.Resources.Resources.gradient_bar_up
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(802, 487)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImportTransceiver"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select the Packs to Import"
        CType(Me.DataGridTransceiver, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabTransceivers.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
