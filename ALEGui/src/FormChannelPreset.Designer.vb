Partial Public Class FormChannelPreset
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboChannelPresetNumber As System.Windows.Forms.ComboBox
    Friend WithEvents cboSounding As System.Windows.Forms.ComboBox
    Friend WithEvents cboSoundingAddress As System.Windows.Forms.ComboBox
    Friend WithEvents cboAutomaticResponse As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents cboSoundingInterval_seconds As System.Windows.Forms.ComboBox
    Friend WithEvents cboSoundingInterval_minutes As System.Windows.Forms.ComboBox
    Friend WithEvents cboSoundingInterval_hours As System.Windows.Forms.ComboBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents cboNextSound_seconds As System.Windows.Forms.ComboBox
    Friend WithEvents cboNextSound_minutes As System.Windows.Forms.ComboBox
    Friend WithEvents cboNextSound_hours As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboChannelPresetNumber = New System.Windows.Forms.ComboBox()
        Me.cboSounding = New System.Windows.Forms.ComboBox()
        Me.cboSoundingAddress = New System.Windows.Forms.ComboBox()
        Me.cboAutomaticResponse = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.cboSoundingInterval_seconds = New System.Windows.Forms.ComboBox()
        Me.cboSoundingInterval_minutes = New System.Windows.Forms.ComboBox()
        Me.cboSoundingInterval_hours = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.cboNextSound_seconds = New System.Windows.Forms.ComboBox()
        Me.cboNextSound_minutes = New System.Windows.Forms.ComboBox()
        Me.cboNextSound_hours = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(8, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Channel Preset Number"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(8, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Sounding"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(8, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Sounding Address"
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(8, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Sounding Interval"
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(8, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 16)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Sounding Offset"
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Location = New System.Drawing.Point(8, 133)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 16)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Automatic Response"
        '
        'cboChannelPresetNumber
        '
        Me.cboChannelPresetNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChannelPresetNumber.Location = New System.Drawing.Point(8, 8)
        Me.cboChannelPresetNumber.Name = "cboChannelPresetNumber"
        Me.cboChannelPresetNumber.Size = New System.Drawing.Size(120, 21)
        Me.cboChannelPresetNumber.TabIndex = 0
        '
        'cboSounding
        '
        Me.cboSounding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSounding.Items.AddRange(New Object() {"Disable", "Enable"})
        Me.cboSounding.Location = New System.Drawing.Point(8, 32)
        Me.cboSounding.Name = "cboSounding"
        Me.cboSounding.Size = New System.Drawing.Size(208, 21)
        Me.cboSounding.TabIndex = 1
        '
        'cboSoundingAddress
        '
        Me.cboSoundingAddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSoundingAddress.Location = New System.Drawing.Point(8, 56)
        Me.cboSoundingAddress.Name = "cboSoundingAddress"
        Me.cboSoundingAddress.Size = New System.Drawing.Size(208, 21)
        Me.cboSoundingAddress.TabIndex = 2
        '
        'cboAutomaticResponse
        '
        Me.cboAutomaticResponse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutomaticResponse.Items.AddRange(New Object() {"Normal Rx/Tx mode", "Block Automatic Responses"})
        Me.cboAutomaticResponse.Location = New System.Drawing.Point(8, 128)
        Me.cboAutomaticResponse.Name = "cboAutomaticResponse"
        Me.cboAutomaticResponse.Size = New System.Drawing.Size(208, 21)
        Me.cboAutomaticResponse.TabIndex = 9
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(120, 160)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(208, 160)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'Label45
        '
        Me.Label45.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label45.Location = New System.Drawing.Point(360, 80)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(32, 16)
        Me.Label45.TabIndex = 52
        Me.Label45.Text = "secs"
        '
        'Label46
        '
        Me.Label46.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label46.Location = New System.Drawing.Point(280, 80)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(32, 16)
        Me.Label46.TabIndex = 51
        Me.Label46.Text = "mins"
        '
        'Label47
        '
        Me.Label47.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label47.Location = New System.Drawing.Point(192, 80)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(32, 16)
        Me.Label47.TabIndex = 50
        Me.Label47.Text = "hours"
        '
        'cboSoundingInterval_seconds
        '
        Me.cboSoundingInterval_seconds.Location = New System.Drawing.Point(176, 80)
        Me.cboSoundingInterval_seconds.MaxDropDownItems = 10
        Me.cboSoundingInterval_seconds.Name = "cboSoundingInterval_seconds"
        Me.cboSoundingInterval_seconds.Size = New System.Drawing.Size(40, 21)
        Me.cboSoundingInterval_seconds.TabIndex = 5
        '
        'cboSoundingInterval_minutes
        '
        Me.cboSoundingInterval_minutes.Location = New System.Drawing.Point(96, 80)
        Me.cboSoundingInterval_minutes.MaxDropDownItems = 10
        Me.cboSoundingInterval_minutes.Name = "cboSoundingInterval_minutes"
        Me.cboSoundingInterval_minutes.Size = New System.Drawing.Size(40, 21)
        Me.cboSoundingInterval_minutes.TabIndex = 4
        '
        'cboSoundingInterval_hours
        '
        Me.cboSoundingInterval_hours.Location = New System.Drawing.Point(8, 80)
        Me.cboSoundingInterval_hours.MaxDropDownItems = 12
        Me.cboSoundingInterval_hours.Name = "cboSoundingInterval_hours"
        Me.cboSoundingInterval_hours.Size = New System.Drawing.Size(40, 21)
        Me.cboSoundingInterval_hours.TabIndex = 3
        '
        'Label41
        '
        Me.Label41.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label41.Location = New System.Drawing.Point(360, 104)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(32, 16)
        Me.Label41.TabIndex = 46
        Me.Label41.Text = "secs"
        '
        'Label44
        '
        Me.Label44.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label44.Location = New System.Drawing.Point(280, 104)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(32, 16)
        Me.Label44.TabIndex = 45
        Me.Label44.Text = "mins"
        '
        'Label43
        '
        Me.Label43.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label43.Location = New System.Drawing.Point(192, 104)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(32, 16)
        Me.Label43.TabIndex = 44
        Me.Label43.Text = "hours"
        '
        'cboNextSound_seconds
        '
        Me.cboNextSound_seconds.Location = New System.Drawing.Point(176, 104)
        Me.cboNextSound_seconds.MaxDropDownItems = 10
        Me.cboNextSound_seconds.Name = "cboNextSound_seconds"
        Me.cboNextSound_seconds.Size = New System.Drawing.Size(40, 21)
        Me.cboNextSound_seconds.TabIndex = 8
        '
        'cboNextSound_minutes
        '
        Me.cboNextSound_minutes.Location = New System.Drawing.Point(96, 104)
        Me.cboNextSound_minutes.MaxDropDownItems = 10
        Me.cboNextSound_minutes.Name = "cboNextSound_minutes"
        Me.cboNextSound_minutes.Size = New System.Drawing.Size(40, 21)
        Me.cboNextSound_minutes.TabIndex = 7
        '
        'cboNextSound_hours
        '
        Me.cboNextSound_hours.Location = New System.Drawing.Point(8, 104)
        Me.cboNextSound_hours.MaxDropDownItems = 12
        Me.cboNextSound_hours.Name = "cboNextSound_hours"
        Me.cboNextSound_hours.Size = New System.Drawing.Size(40, 21)
        Me.cboNextSound_hours.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cboSoundingInterval_seconds)
        Me.Panel1.Controls.Add(Me.cboChannelPresetNumber)
        Me.Panel1.Controls.Add(Me.cboAutomaticResponse)
        Me.Panel1.Controls.Add(Me.cboSoundingAddress)
        Me.Panel1.Controls.Add(Me.cboSounding)
        Me.Panel1.Controls.Add(Me.cboNextSound_hours)
        Me.Panel1.Controls.Add(Me.cboNextSound_minutes)
        Me.Panel1.Controls.Add(Me.cboNextSound_seconds)
        Me.Panel1.Controls.Add(Me.cboSoundingInterval_hours)
        Me.Panel1.Controls.Add(Me.cboSoundingInterval_minutes)
        Me.Panel1.Location = New System.Drawing.Point(136, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(224, 160)
        Me.Panel1.TabIndex = 53
        '
        'FormChannelPreset
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(394, 191)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.Label47)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormChannelPreset"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Channel Preset"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
