Namespace Gui.FormsNative
''' <summary>
''' Progress dialog. Closeable controls both the close box and whether Escape closes the form.
''' </summary>
Public Class FormProgress

    ' --------------------------------------------------------------------------
    ' Events
    ' --------------------------------------------------------------------------
    ' Fired when the form has been closed
    Public Event ExitPressed As EventHandler

    ' --------------------------------------------------------------------------
    ' Private variables
    ' --------------------------------------------------------------------------
    ' Manages the closebox activity
    Private m_CloseBoxActive As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ' --------------------------------------------------------------------------
    ' SetTitle
    ' Allows the caller to set the progress bar title
    ' --------------------------------------------------------------------------
    Public Sub SetTitle(ByVal title As String)
        Me.Text = title
    End Sub

    ' --------------------------------------------------------------------------
    ' CloseBox Enabled Boolean property
    ' If reading, returns whether closebox is enabled.
    ' If writing, sets whether closebox is enabled or disabled.
    ' --------------------------------------------------------------------------
    Public Property Closeable() As Boolean
        Get
            Return Me.m_CloseBoxActive
        End Get
        Set(ByVal Value As Boolean)
            ' The field and ControlBox are kept in step, so Escape follows the same setting as the
            ' visible close box.
            Me.m_CloseBoxActive = Value
            Me.ControlBox = Value
        End Set
    End Property

    ' --------------------------------------------------------------------------
    ' Raises ExitPressed when the form has been closed
    ' --------------------------------------------------------------------------
    Private Sub FormProgress_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Raised on every close path, whether by Escape, the close box or a call to Close. The
        ' form itself is passed as sender.
        RaiseEvent ExitPressed(sender, e)
    End Sub

    ' --------------------------------------------------------------------------
    ' Handles KeyPress events for the closing of form
    ' --------------------------------------------------------------------------
    Private Sub FormProgress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Character 27 is Escape. It is ignored while Closeable is False.
        If e.KeyChar.Equals(Convert.ToChar(27)) And Me.m_CloseBoxActive = True Then
            Me.Close()
        End If
    End Sub

    Private Sub lblPercentage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPercentage.Click

    End Sub
End Class
End Namespace
