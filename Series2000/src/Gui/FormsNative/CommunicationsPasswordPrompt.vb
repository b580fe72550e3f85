' A prompt that checks a typed communications password against the stored one. The trimmed input
' goes through ApplicationSettings' GetEncryptedValue and is compared with its
' CommunicationsPassword. A match sets IsCorrectPassword and OkPressed and closes the form. A
' mismatch shows a message and keeps the form open with the text selected. A class style added in
' CreateParams removes the window's close command.
Imports Series2000.GuiEnumerations

Namespace Gui.FormsNative
    Partial Public Class CommunicationsPasswordPrompt
        Private m_IsCorrectPassword As Boolean = False
        Private m_WindowCloseState As WindowCloseState = WindowCloseState.NotClosed

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

        Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
            Get
                Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
                ' 512 is the value for the CS_NOCLOSE class style
                cp.ClassStyle = cp.ClassStyle Or 512
                Return cp
            End Get
        End Property

        Public ReadOnly Property WindowCloseState() As WindowCloseState
            Get
                Return m_WindowCloseState
            End Get
        End Property

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Dim strEncryptedValue As String = ApplicationSettings.GetInstance.GetEncryptedValue(txtCommunicationsPassword.Text.Trim)
            ' Only the encrypted forms are compared, so the typed plain text is never compared
            ' directly with the stored setting.
            If strEncryptedValue <> ApplicationSettings.GetInstance.CommunicationsPassword Then
                ' Incorrect password , try again
                MessageBox.Show(Me, "Password does not match. Try Again.", _
                  "Incorrect Password", MessageBoxButtons.OK, MessageBoxIcon.Information, _
                  MessageBoxDefaultButton.Button1)
                ' Selecting the rejected text and refocusing the box lets the user type straight
                ' over it.
                txtCommunicationsPassword.SelectAll()
                txtCommunicationsPassword.Focus()
            Else
                ' This is the only place that sets IsCorrectPassword to True, so Cancel leaves it
                ' False.
                m_IsCorrectPassword = True
                m_WindowCloseState = WindowCloseState.OkPressed
                Me.Close()
            End If
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            m_WindowCloseState = WindowCloseState.CancelPressed
            Me.Close()
        End Sub

        Public ReadOnly Property IsCorrectPassword() As Boolean
            Get
                Return m_IsCorrectPassword
            End Get
        End Property
    End Class
End Namespace
