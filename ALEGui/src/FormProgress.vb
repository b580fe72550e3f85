Public Class FormProgress

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "Methods"
    Public Event ExitPressed As EventHandler
    Private CloseBoxActive As Boolean = True

    Public Sub SetTitle(ByVal title As String)
        Me.Text = title
    End Sub

    ''' <summary>
    ''' Keeps the Escape flag and the title-bar close box in step, so one setting enables or
    ''' disables both.
    ''' </summary>
    Public Property Closeable() As Boolean
        Get
            Return CloseBoxActive
        End Get
        Set(ByVal Value As Boolean)
            CloseBoxActive = Value
            Me.ControlBox = Value
        End Set
    End Property

    ''' <summary>
    ''' Raised on every close, including one made from code, not only on Escape or the close box.
    ''' </summary>
    Private Sub FormProgress_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        RaiseEvent ExitPressed(sender, e)
    End Sub

    Private Sub FormProgress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' We only want to close on ESC, pressing X on the GUI will work as well.
        If e.KeyChar.Equals(Convert.ToChar(27)) And CloseBoxActive Then
            MyBase.Close()
        End If
    End Sub

#End Region


End Class
