' Grid column for a two-value type code: GetColumnValueAtRow shows 0 as International and 1 as
' OEM, and Commit maps those names back to 0 and 1. DBNull in the row shows as an empty string,
' and an empty text box writes DBNull back, so a blank cell and an unset value round-trip. Edit is
' overridden empty, so the column opens no edit box.
Namespace Gui.Datagrid.Column
Public Class DatagridSelfIDTypeColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn


    ''' <summary>
    ''' The constant named MODE_OEM1 holds "OEM", and Commit must see that exact text to store 1.
    ''' </summary>
    Private Const MODE_INTERNATIONAL As String = "International"
    Private Const MODE_OEM1 As String = "OEM"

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

            'retrieve as integer value
            Dim iValue As Integer = CType(obj, Integer)
            Dim sStr As String = String.Empty
            ' Any code other than 0 or 1 shows as an empty string.
            Select Case iValue
                Case 0
                    sStr = MODE_INTERNATIONAL
                Case 1
                    sStr = MODE_OEM1
            End Select

            'return converted value
            Return sStr


        End If
    End Function

    Protected Overrides Function Commit(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Boolean
        HideEditBox()

        Dim tbNumeric As System.Windows.Forms.DataGridTextBox = TextBox
        If tbNumeric.IsInEditOrNavigateMode Then
            Return True
        End If

        'check for empty string
        If TextBox.Text = "" Then

            SetColumnValueAtRow(cm, RowNum, DBNull.Value)

        Else

            'try to convert value to integer
            Dim Value As Integer
            Try

                Dim sValue As String = TextBox.Text
                ' Unmatched text, such as "OEM1", leaves Value at 0, so it is stored as the
                ' International code.
                Select Case sValue
                    Case MODE_INTERNATIONAL
                        Value = 0
                    Case MODE_OEM1
                        Value = 1
                End Select

            Catch
                Return False
            End Try

            'set column value to object
            SetColumnValueAtRow(cm, RowNum, Value)


        End If

        'end editting
        Me.EndEdit()

        ' True tells the grid the commit succeeded; the Catch above returns False instead.
        Return True
    End Function


    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal isReadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
    End Sub
End Class
End Namespace
