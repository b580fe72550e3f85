Imports BLL
Namespace Gui.Datagrid.Column
''' <summary>
''' Shows a stored Boolean as "Yes" or "No". An empty cell (DBNull) is shown blank.
''' </summary>
Public Class DatagridPreProgrammedColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    Private Const PREPROGRAMMED As String = "Yes"
    Private Const NOT_PREPROGRAMMED As String = "No"

    Public Sub New()
        MyBase.New()
        'Format any numerical data shown on the data grid to be centered
        Me.Alignment = Windows.Forms.HorizontalAlignment.Center
    End Sub

    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Object
        Dim obj As Object = MyBase.GetColumnValueAtRow(cm, RowNum)

        'check for data option not selecetd
        If (obj.GetType Is GetType(System.DBNull)) Then

            'return empty string
            Return ""
        Else

            'retrieve as boolean value
            Dim iValue As Boolean = CType(obj, Boolean)
            Dim sStr As String = String.Empty
            ' Starts as "No", so only a True value changes it to "Yes".
            sStr = NOT_PREPROGRAMMED
            If iValue Then
                sStr = PREPROGRAMMED
            End If


            'return converted value
            Return sStr


        End If
    End Function

    ''' <summary>
    ''' Left empty so that no edit box is ever shown over these cells.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal isReadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
    End Sub
End Class
End Namespace
