''' <summary>
''' Lists the given addresses by their AddressAlias and returns the chosen one through
''' SelectedAddress. OK is enabled only while exactly one item is selected. Double-clicking an item
''' clicks OK, which sets DialogResult to OK and so closes the dialog.
''' </summary>
Public Class frmSelectAddress

    Public Sub New(ByVal Title As String, ByRef AddressInfo() As ALE.Library.AddressList.AddressInfo)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Text = Title
        m_address_info = AddressInfo

    End Sub

    Dim m_address_info() As ALE.Library.AddressList.AddressInfo

    Private Sub UpdateGUI()

        ' This runs on load and after each selection change. An empty selection, or two or more
        ' items in a multi-select list, disables OK.
        If (lstAddress.SelectedItems.Count = 1) Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If

    End Sub

    Public ReadOnly Property SelectedAddress() As ALE.Library.AddressList.AddressInfo
        Get
            Dim o As Object = lstAddress.SelectedItem
            If (o Is Nothing) Then
                ' With no selection the property returns Nothing. Otherwise it returns one of the
                ' array elements bound as the data source in Load.
                Return Nothing
            Else
                Return CType(o, ALE.Library.AddressList.AddressInfo)
            End If
        End Get
    End Property

    Private Sub frmSelectAddress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load

        lstAddress.DataSource = m_address_info
        lstAddress.DisplayMember = "AddressAlias"
        UpdateGUI()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = DialogResult.OK
    End Sub

    Private Sub lstAddress_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAddress.DoubleClick
        btnOK.PerformClick()
    End Sub

    Private Sub lstAddress_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAddress.SelectedIndexChanged
        UpdateGUI()
    End Sub

End Class
