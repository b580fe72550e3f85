Imports BLL.Channel
Namespace Gui.Datagrid.Column
Public Class DatagridTxPowerColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    Public Sub New()
        MyBase.New()
        'Format any numerical data shown on the data grid to be centered
        Me.Alignment = Windows.Forms.HorizontalAlignment.Center
    End Sub

    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Object
        Dim obj As Object = MyBase.GetColumnValueAtRow(cm, RowNum)

        'check for data option not selected
        If (obj.GetType Is GetType(System.DBNull)) Then

            'return empty string
            Return ""
        Else

            'retrieve as power select value
            Dim iValue As PowerSelectEnum = CType(obj, Integer)
            ' Shows the enum member name. An integer with no named member in PowerSelectEnum
            ' prints as the plain number.
            Return iValue.ToString

        End If
    End Function

    ''' <summary>
    ''' Left empty so that no edit box is ever shown over these cells.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal isReadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
    End Sub

End Class 'DatagridTxPowerColumn
End Namespace
