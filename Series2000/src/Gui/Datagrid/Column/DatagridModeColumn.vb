' Grid column that shows an integer mode code as a text name and maps the name back to its code on
' commit. GetColumnValueAtRow and Commit use the same five constants in mirrored Select blocks, so
' a new mode must be added to both with the same number. Edit is overridden empty, so the column
' opens no edit box of its own.
Imports BLL.Channel
Namespace Gui.Datagrid.Column
Public Class DatagridModeColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    ''' <summary>
    ''' Display names for codes 0 to 4, in order. The text must match one of these exactly for
    ''' Commit to find it.
    ''' </summary>
    Private Const MODE_USB As String = "USB"
    Private Const MODE_LSB As String = "LSB"
    Private Const MODE_AM As String = "AM"
    Private Const MODE_CW As String = "CW"
    Private Const MODE_AFSK As String = "AFSK"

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
            Dim sStr As String = ""
            ' Codes outside 0 to 4 match no Case and fall through to the empty string; for
            ' example, 7 shows as a blank cell.
            Select Case iValue
                Case 0
                    sStr = MODE_USB
                Case 1
                    sStr = MODE_LSB
                Case 2
                    sStr = MODE_AM
                Case 3
                    sStr = MODE_CW
                Case 4
                    sStr = MODE_AFSK
            End Select

            'return converted mode
            Return sStr


        End If
    End Function

    Protected Overrides Function Commit(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Boolean
        HideEditBox()

        Dim tbNumeric As System.Windows.Forms.DataGridTextBox = TextBox
        ' While the text box reports edit or navigate mode, the commit is accepted as done and the
        ' stored value is left unchanged.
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
                ' Text that matches no constant leaves Value at its default of 0, so it is stored
                ' as 0, the code shown as USB.
                Select Case sValue
                    Case MODE_USB
                        Value = 0
                    Case MODE_LSB
                        Value = 1
                    Case MODE_AM
                        Value = 2
                    Case MODE_CW
                        Value = 3
                    Case MODE_AFSK
                        Value = 4
                End Select

            Catch
                Return False
            End Try

            'set column value to object
            SetColumnValueAtRow(cm, RowNum, Value)


        End If

        'end editting
        Me.EndEdit()

        Return True
    End Function


    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal isReadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
    End Sub
End Class
End Namespace
