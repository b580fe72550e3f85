Namespace Gui.FormsNative

    Partial Class AddTransceiver
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Clean up any resources being used.
        ''' </summary>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        Friend WithEvents GroupBoxDetails As System.Windows.Forms.GroupBox
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents txtEmail As System.Windows.Forms.TextBox
        Friend WithEvents txtFax As System.Windows.Forms.TextBox
        Friend WithEvents txtPhone As System.Windows.Forms.TextBox
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents txtClientName As System.Windows.Forms.TextBox
        Friend WithEvents GroupBoxNumbers As System.Windows.Forms.GroupBox
        Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents txtServiceEntryPin As System.Windows.Forms.TextBox
        Friend WithEvents Label14 As System.Windows.Forms.Label
        Friend WithEvents txtPowerOnPin As System.Windows.Forms.TextBox
        Friend WithEvents txtKillPassword As System.Windows.Forms.TextBox
        Friend WithEvents Label7 As System.Windows.Forms.Label
        Friend WithEvents Label6 As System.Windows.Forms.Label
        Friend WithEvents GroupBoxCodes As System.Windows.Forms.GroupBox
        Friend WithEvents txtScramblerCode As System.Windows.Forms.TextBox
        Friend WithEvents txtHoppingCode As System.Windows.Forms.TextBox
        Friend WithEvents Label9 As System.Windows.Forms.Label
        Friend WithEvents Label8 As System.Windows.Forms.Label
        Friend WithEvents GroupBoxSelcall As System.Windows.Forms.GroupBox
        Friend WithEvents Label16 As System.Windows.Forms.Label
        Friend WithEvents Label12 As System.Windows.Forms.Label
        Friend WithEvents Label11 As System.Windows.Forms.Label
        Friend WithEvents Label10 As System.Windows.Forms.Label
        Friend WithEvents txtOEMPrivacyKey As System.Windows.Forms.TextBox
        Friend WithEvents Label15 As System.Windows.Forms.Label
        Friend WithEvents btnCancel As System.Windows.Forms.Button
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents txtInt2 As System.Windows.Forms.TextBox
        Friend WithEvents txtOEM2 As System.Windows.Forms.TextBox
        Friend WithEvents txtOEM1 As System.Windows.Forms.TextBox
        Friend WithEvents txtInt1 As System.Windows.Forms.TextBox

        Private components As System.ComponentModel.IContainer

        Friend WithEvents cboTransceiverPack As System.Windows.Forms.ComboBox
        Friend WithEvents GroupBoxTransceiverPack As System.Windows.Forms.GroupBox

        ''' <summary>
        ''' Required method for Designer support - do not modify 
        ''' the contents of this method with the code editor.
        ''' </summary>
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.cboTransceiverPack = New System.Windows.Forms.ComboBox
            Me.GroupBoxTransceiverPack = New System.Windows.Forms.GroupBox
            Me.GroupBoxDetails = New System.Windows.Forms.GroupBox
            Me.Label4 = New System.Windows.Forms.Label
            Me.Label3 = New System.Windows.Forms.Label
            Me.txtEmail = New System.Windows.Forms.TextBox
            Me.txtFax = New System.Windows.Forms.TextBox
            Me.txtPhone = New System.Windows.Forms.TextBox
            Me.Label1 = New System.Windows.Forms.Label
            Me.Label2 = New System.Windows.Forms.Label
            Me.txtClientName = New System.Windows.Forms.TextBox
            Me.GroupBoxNumbers = New System.Windows.Forms.GroupBox
            Me.txtSerialNumber = New System.Windows.Forms.TextBox
            Me.Label5 = New System.Windows.Forms.Label
            Me.txtServiceEntryPin = New System.Windows.Forms.TextBox
            Me.Label14 = New System.Windows.Forms.Label
            Me.txtPowerOnPin = New System.Windows.Forms.TextBox
            Me.txtKillPassword = New System.Windows.Forms.TextBox
            Me.Label7 = New System.Windows.Forms.Label
            Me.Label6 = New System.Windows.Forms.Label
            Me.GroupBoxCodes = New System.Windows.Forms.GroupBox
            Me.txtScramblerCode = New System.Windows.Forms.TextBox
            Me.txtHoppingCode = New System.Windows.Forms.TextBox
            Me.Label9 = New System.Windows.Forms.Label
            Me.Label8 = New System.Windows.Forms.Label
            Me.GroupBoxSelcall = New System.Windows.Forms.GroupBox
            Me.txtInt2 = New System.Windows.Forms.TextBox
            Me.txtOEM2 = New System.Windows.Forms.TextBox
            Me.txtOEM1 = New System.Windows.Forms.TextBox
            Me.txtInt1 = New System.Windows.Forms.TextBox
            Me.Label16 = New System.Windows.Forms.Label
            Me.Label12 = New System.Windows.Forms.Label
            Me.Label11 = New System.Windows.Forms.Label
            Me.Label10 = New System.Windows.Forms.Label
            Me.txtOEMPrivacyKey = New System.Windows.Forms.TextBox
            Me.Label15 = New System.Windows.Forms.Label
            Me.btnCancel = New System.Windows.Forms.Button
            Me.btnOK = New System.Windows.Forms.Button
            Me.GroupBoxTransceiverPack.SuspendLayout()
            Me.GroupBoxDetails.SuspendLayout()
            Me.GroupBoxNumbers.SuspendLayout()
            Me.GroupBoxCodes.SuspendLayout()
            Me.GroupBoxSelcall.SuspendLayout()
            Me.SuspendLayout()
            '
            'cboTransceiverPack
            '
            Me.cboTransceiverPack.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboTransceiverPack.Location = New System.Drawing.Point(6, 17)
            Me.cboTransceiverPack.Name = "cboTransceiverPack"
            Me.cboTransceiverPack.Size = New System.Drawing.Size(213, 21)
            Me.cboTransceiverPack.TabIndex = 0
            '
            'GroupBoxTransceiverPack
            '
            Me.GroupBoxTransceiverPack.Controls.Add(Me.cboTransceiverPack)
            Me.GroupBoxTransceiverPack.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.GroupBoxTransceiverPack.Location = New System.Drawing.Point(302, 216)
            Me.GroupBoxTransceiverPack.Name = "GroupBoxTransceiverPack"
            Me.GroupBoxTransceiverPack.Size = New System.Drawing.Size(225, 48)
            Me.GroupBoxTransceiverPack.TabIndex = 1
            Me.GroupBoxTransceiverPack.TabStop = False
            Me.GroupBoxTransceiverPack.Text = "Default Transceiver Template"
            '
            'GroupBoxDetails
            '
            Me.GroupBoxDetails.BackColor = System.Drawing.Color.Transparent
            Me.GroupBoxDetails.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.GroupBoxDetails.Controls.Add(Me.Label4)
            Me.GroupBoxDetails.Controls.Add(Me.Label3)
            Me.GroupBoxDetails.Controls.Add(Me.txtEmail)
            Me.GroupBoxDetails.Controls.Add(Me.txtFax)
            Me.GroupBoxDetails.Controls.Add(Me.txtPhone)
            Me.GroupBoxDetails.Controls.Add(Me.Label1)
            Me.GroupBoxDetails.Controls.Add(Me.Label2)
            Me.GroupBoxDetails.Controls.Add(Me.txtClientName)
            Me.GroupBoxDetails.Location = New System.Drawing.Point(8, 12)
            Me.GroupBoxDetails.Name = "GroupBoxDetails"
            Me.GroupBoxDetails.Size = New System.Drawing.Size(288, 120)
            Me.GroupBoxDetails.TabIndex = 6
            Me.GroupBoxDetails.TabStop = False
            Me.GroupBoxDetails.Text = "Details"
            '
            'Label4
            '
            Me.Label4.Location = New System.Drawing.Point(16, 97)
            Me.Label4.Name = "Label4"
            Me.Label4.Size = New System.Drawing.Size(80, 16)
            Me.Label4.TabIndex = 4
            Me.Label4.Text = "Fax"
            '
            'Label3
            '
            Me.Label3.Location = New System.Drawing.Point(16, 71)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(80, 16)
            Me.Label3.TabIndex = 3
            Me.Label3.Text = "Phone"
            '
            'txtEmail
            '
            Me.txtEmail.Location = New System.Drawing.Point(112, 42)
            Me.txtEmail.MaxLength = 150
            Me.txtEmail.Name = "txtEmail"
            Me.txtEmail.Size = New System.Drawing.Size(170, 20)
            Me.txtEmail.TabIndex = 1
            '
            'txtFax
            '
            Me.txtFax.Location = New System.Drawing.Point(112, 94)
            Me.txtFax.MaxLength = 50
            Me.txtFax.Name = "txtFax"
            Me.txtFax.Size = New System.Drawing.Size(170, 20)
            Me.txtFax.TabIndex = 3
            '
            'txtPhone
            '
            Me.txtPhone.Location = New System.Drawing.Point(112, 68)
            Me.txtPhone.MaxLength = 50
            Me.txtPhone.Name = "txtPhone"
            Me.txtPhone.Size = New System.Drawing.Size(170, 20)
            Me.txtPhone.TabIndex = 2
            '
            'Label1
            '
            Me.Label1.Location = New System.Drawing.Point(16, 19)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(80, 16)
            Me.Label1.TabIndex = 0
            Me.Label1.Text = "Pack Name"
            '
            'Label2
            '
            Me.Label2.Location = New System.Drawing.Point(16, 45)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(80, 16)
            Me.Label2.TabIndex = 2
            Me.Label2.Text = "Email Address"
            '
            'txtClientName
            '
            Me.txtClientName.Location = New System.Drawing.Point(112, 16)
            Me.txtClientName.MaxLength = 150
            Me.txtClientName.Name = "txtClientName"
            Me.txtClientName.Size = New System.Drawing.Size(170, 20)
            Me.txtClientName.TabIndex = 0
            '
            'GroupBoxNumbers
            '
            Me.GroupBoxNumbers.BackColor = System.Drawing.Color.Transparent
            Me.GroupBoxNumbers.Controls.Add(Me.txtSerialNumber)
            Me.GroupBoxNumbers.Controls.Add(Me.Label5)
            Me.GroupBoxNumbers.Controls.Add(Me.txtServiceEntryPin)
            Me.GroupBoxNumbers.Controls.Add(Me.Label14)
            Me.GroupBoxNumbers.Controls.Add(Me.txtPowerOnPin)
            Me.GroupBoxNumbers.Controls.Add(Me.txtKillPassword)
            Me.GroupBoxNumbers.Controls.Add(Me.Label7)
            Me.GroupBoxNumbers.Controls.Add(Me.Label6)
            Me.GroupBoxNumbers.Location = New System.Drawing.Point(302, 12)
            Me.GroupBoxNumbers.Name = "GroupBoxNumbers"
            Me.GroupBoxNumbers.Size = New System.Drawing.Size(225, 120)
            Me.GroupBoxNumbers.TabIndex = 7
            Me.GroupBoxNumbers.TabStop = False
            Me.GroupBoxNumbers.Text = "Numbers"
            '
            'txtSerialNumber
            '
            Me.txtSerialNumber.Location = New System.Drawing.Point(110, 94)
            Me.txtSerialNumber.MaxLength = 10
            Me.txtSerialNumber.Name = "txtSerialNumber"
            Me.txtSerialNumber.Size = New System.Drawing.Size(109, 20)
            Me.txtSerialNumber.TabIndex = 3
            '
            'Label5
            '
            Me.Label5.Location = New System.Drawing.Point(16, 97)
            Me.Label5.Name = "Label5"
            Me.Label5.Size = New System.Drawing.Size(88, 16)
            Me.Label5.TabIndex = 27
            Me.Label5.Text = "Serial Number"
            '
            'txtServiceEntryPin
            '
            Me.txtServiceEntryPin.Location = New System.Drawing.Point(110, 68)
            Me.txtServiceEntryPin.MaxLength = 4
            Me.txtServiceEntryPin.Name = "txtServiceEntryPin"
            Me.txtServiceEntryPin.Size = New System.Drawing.Size(109, 20)
            Me.txtServiceEntryPin.TabIndex = 2
            '
            'Label14
            '
            Me.Label14.Location = New System.Drawing.Point(16, 71)
            Me.Label14.Name = "Label14"
            Me.Label14.Size = New System.Drawing.Size(93, 16)
            Me.Label14.TabIndex = 24
            Me.Label14.Text = "Service Entry Pin"
            '
            'txtPowerOnPin
            '
            Me.txtPowerOnPin.Location = New System.Drawing.Point(110, 42)
            Me.txtPowerOnPin.MaxLength = 4
            Me.txtPowerOnPin.Name = "txtPowerOnPin"
            Me.txtPowerOnPin.Size = New System.Drawing.Size(109, 20)
            Me.txtPowerOnPin.TabIndex = 1
            '
            'txtKillPassword
            '
            Me.txtKillPassword.Location = New System.Drawing.Point(110, 16)
            Me.txtKillPassword.MaxLength = 8
            Me.txtKillPassword.Name = "txtKillPassword"
            Me.txtKillPassword.Size = New System.Drawing.Size(109, 20)
            Me.txtKillPassword.TabIndex = 0
            '
            'Label7
            '
            Me.Label7.Location = New System.Drawing.Point(16, 45)
            Me.Label7.Name = "Label7"
            Me.Label7.Size = New System.Drawing.Size(80, 16)
            Me.Label7.TabIndex = 21
            Me.Label7.Text = "Power On Pin"
            '
            'Label6
            '
            Me.Label6.Location = New System.Drawing.Point(16, 19)
            Me.Label6.Name = "Label6"
            Me.Label6.Size = New System.Drawing.Size(80, 16)
            Me.Label6.TabIndex = 20
            Me.Label6.Text = "Kill Password"
            '
            'GroupBoxCodes
            '
            Me.GroupBoxCodes.BackColor = System.Drawing.Color.Transparent
            Me.GroupBoxCodes.Controls.Add(Me.txtScramblerCode)
            Me.GroupBoxCodes.Controls.Add(Me.txtHoppingCode)
            Me.GroupBoxCodes.Controls.Add(Me.Label9)
            Me.GroupBoxCodes.Controls.Add(Me.Label8)
            Me.GroupBoxCodes.Location = New System.Drawing.Point(302, 138)
            Me.GroupBoxCodes.Name = "GroupBoxCodes"
            Me.GroupBoxCodes.Size = New System.Drawing.Size(225, 72)
            Me.GroupBoxCodes.TabIndex = 8
            Me.GroupBoxCodes.TabStop = False
            Me.GroupBoxCodes.Text = "Codes"
            '
            'txtScramblerCode
            '
            Me.txtScramblerCode.Location = New System.Drawing.Point(110, 42)
            Me.txtScramblerCode.MaxLength = 4
            Me.txtScramblerCode.Name = "txtScramblerCode"
            Me.txtScramblerCode.Size = New System.Drawing.Size(109, 20)
            Me.txtScramblerCode.TabIndex = 1
            '
            'txtHoppingCode
            '
            Me.txtHoppingCode.Location = New System.Drawing.Point(110, 16)
            Me.txtHoppingCode.MaxLength = 8
            Me.txtHoppingCode.Name = "txtHoppingCode"
            Me.txtHoppingCode.Size = New System.Drawing.Size(109, 20)
            Me.txtHoppingCode.TabIndex = 0
            '
            'Label9
            '
            Me.Label9.Location = New System.Drawing.Point(16, 19)
            Me.Label9.Name = "Label9"
            Me.Label9.Size = New System.Drawing.Size(80, 16)
            Me.Label9.TabIndex = 22
            Me.Label9.Text = "Hopping"
            '
            'Label8
            '
            Me.Label8.Location = New System.Drawing.Point(16, 45)
            Me.Label8.Name = "Label8"
            Me.Label8.Size = New System.Drawing.Size(80, 16)
            Me.Label8.TabIndex = 21
            Me.Label8.Text = "Secure"
            '
            'GroupBoxSelcall
            '
            Me.GroupBoxSelcall.BackColor = System.Drawing.Color.Transparent
            Me.GroupBoxSelcall.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.GroupBoxSelcall.Controls.Add(Me.txtInt2)
            Me.GroupBoxSelcall.Controls.Add(Me.txtOEM2)
            Me.GroupBoxSelcall.Controls.Add(Me.txtOEM1)
            Me.GroupBoxSelcall.Controls.Add(Me.txtInt1)
            Me.GroupBoxSelcall.Controls.Add(Me.Label16)
            Me.GroupBoxSelcall.Controls.Add(Me.Label12)
            Me.GroupBoxSelcall.Controls.Add(Me.Label11)
            Me.GroupBoxSelcall.Controls.Add(Me.Label10)
            Me.GroupBoxSelcall.Controls.Add(Me.txtOEMPrivacyKey)
            Me.GroupBoxSelcall.Controls.Add(Me.Label15)
            Me.GroupBoxSelcall.Location = New System.Drawing.Point(8, 138)
            Me.GroupBoxSelcall.Name = "GroupBoxSelcall"
            Me.GroupBoxSelcall.Size = New System.Drawing.Size(288, 158)
            Me.GroupBoxSelcall.TabIndex = 9
            Me.GroupBoxSelcall.TabStop = False
            Me.GroupBoxSelcall.Text = "Selcalls"
            '
            'txtInt2
            '
            Me.txtInt2.Location = New System.Drawing.Point(112, 42)
            Me.txtInt2.MaxLength = 150
            Me.txtInt2.Name = "txtInt2"
            Me.txtInt2.Size = New System.Drawing.Size(170, 20)
            Me.txtInt2.TabIndex = 41
            '
            'txtOEM2
            '
            Me.txtOEM2.Location = New System.Drawing.Point(112, 94)
            Me.txtOEM2.MaxLength = 50
            Me.txtOEM2.Name = "txtOEM2"
            Me.txtOEM2.Size = New System.Drawing.Size(170, 20)
            Me.txtOEM2.TabIndex = 43
            '
            'txtOEM1
            '
            Me.txtOEM1.Location = New System.Drawing.Point(112, 68)
            Me.txtOEM1.MaxLength = 50
            Me.txtOEM1.Name = "txtOEM1"
            Me.txtOEM1.Size = New System.Drawing.Size(170, 20)
            Me.txtOEM1.TabIndex = 42
            '
            'txtInt1
            '
            Me.txtInt1.Location = New System.Drawing.Point(112, 16)
            Me.txtInt1.MaxLength = 150
            Me.txtInt1.Name = "txtInt1"
            Me.txtInt1.Size = New System.Drawing.Size(170, 20)
            Me.txtInt1.TabIndex = 40
            '
            'Label16
            '
            Me.Label16.Location = New System.Drawing.Point(16, 97)
            Me.Label16.Name = "Label16"
            Me.Label16.Size = New System.Drawing.Size(80, 16)
            Me.Label16.TabIndex = 39
            Me.Label16.Text = "OEM 2"
            '
            'Label12
            '
            Me.Label12.Location = New System.Drawing.Point(16, 71)
            Me.Label12.Name = "Label12"
            Me.Label12.Size = New System.Drawing.Size(80, 16)
            Me.Label12.TabIndex = 38
            Me.Label12.Text = "OEM 1"
            '
            'Label11
            '
            Me.Label11.Location = New System.Drawing.Point(16, 45)
            Me.Label11.Name = "Label11"
            Me.Label11.Size = New System.Drawing.Size(80, 16)
            Me.Label11.TabIndex = 37
            Me.Label11.Text = "International 2"
            '
            'Label10
            '
            Me.Label10.Location = New System.Drawing.Point(16, 19)
            Me.Label10.Name = "Label10"
            Me.Label10.Size = New System.Drawing.Size(80, 16)
            Me.Label10.TabIndex = 36
            Me.Label10.Text = "International 1"
            '
            'txtOEMPrivacyKey
            '
            Me.txtOEMPrivacyKey.Location = New System.Drawing.Point(112, 120)
            Me.txtOEMPrivacyKey.MaxLength = 8
            Me.txtOEMPrivacyKey.Name = "txtOEMPrivacyKey"
            Me.txtOEMPrivacyKey.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
            Me.txtOEMPrivacyKey.Size = New System.Drawing.Size(170, 20)
            Me.txtOEMPrivacyKey.TabIndex = 4
            '
            'Label15
            '
            Me.Label15.Location = New System.Drawing.Point(16, 123)
            Me.Label15.Name = "Label15"
            Me.Label15.Size = New System.Drawing.Size(95, 16)
            Me.Label15.TabIndex = 28
            Me.Label15.Text = "OEM Privacy Key"
            '
            'btnCancel
            '
            Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnCancel.Location = New System.Drawing.Point(450, 273)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(75, 23)
            Me.btnCancel.TabIndex = 11
            Me.btnCancel.Text = "Cancel"
            '
            'btnOK
            '
            Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnOK.Location = New System.Drawing.Point(369, 273)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.Size = New System.Drawing.Size(75, 23)
            Me.btnOK.TabIndex = 10
            Me.btnOK.Text = "OK"
            '
            'AddTransceiver
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.ClientSize = New System.Drawing.Size(537, 308)
            Me.Controls.Add(Me.GroupBoxDetails)
            Me.Controls.Add(Me.GroupBoxNumbers)
            Me.Controls.Add(Me.GroupBoxCodes)
            Me.Controls.Add(Me.GroupBoxSelcall)
            Me.Controls.Add(Me.btnCancel)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.GroupBoxTransceiverPack)
            Me.DoubleBuffered = True
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "AddTransceiver"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Pack Properties"
            Me.GroupBoxTransceiverPack.ResumeLayout(False)
            Me.GroupBoxDetails.ResumeLayout(False)
            Me.GroupBoxDetails.PerformLayout()
            Me.GroupBoxNumbers.ResumeLayout(False)
            Me.GroupBoxNumbers.PerformLayout()
            Me.GroupBoxCodes.ResumeLayout(False)
            Me.GroupBoxCodes.PerformLayout()
            Me.GroupBoxSelcall.ResumeLayout(False)
            Me.GroupBoxSelcall.PerformLayout()
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
