Namespace Gui.FormsNative
''' <summary>
''' Help › About: the program's name, its software version and the client list (database)
''' version it writes, from ApplicationConstants.
''' </summary>
Public Class About

    Private Const PRODUCT_NAME As String = "2000 Series Programming Software"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Text = "About " & PRODUCT_NAME
        Me.lblProductName.Text = PRODUCT_NAME
        Me.lblVersion.Text = "Version " & ApplicationConstants.SOFTWARE_VERSION
        Me.lblDatabaseVersion.Text = "Client list version " & ApplicationConstants.DATABASE_VERSION
    End Sub

End Class
End Namespace
