Imports BLL.Channel
Namespace Gui.Datagrid.Column
''' <summary>
''' Holds a Long value. An empty cell is DBNull, and it is shown blank.
''' </summary>
Public Class DatagridBcdColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn


    Public Sub New()
        MyBase.New()
        'Format any numerical data shown on the data grid to be left aligned
        Me.Alignment = Windows.Forms.HorizontalAlignment.Left
    End Sub

    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Object
        ' DBNull is returned as a String and any stored value as a Long. DatagridFrequencyColumn
        ' relies on that type difference to tell an empty cell from a value.
        Dim obj As Object = MyBase.GetColumnValueAtRow(cm, RowNum)

        'check for data option not selecetd
        If (obj.GetType Is GetType(System.DBNull)) Then

            'return empty string
            Return ""
        Else

            'retrieve as long value
            Dim lValue As Long = CType(obj, Long)

            'return converted long value
            Return lValue


        End If
    End Function

    Protected Overrides Function Commit(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Boolean
        HideEditBox()

        Dim tbNumeric As System.Windows.Forms.DataGridTextBox = TextBox
        ' While the text box is still in edit or navigate mode, this reports success without
        ' writing anything.
        If tbNumeric.IsInEditOrNavigateMode Then
            Return True
        End If

        'check for empty string
        If TextBox.Text = "" Then

            ' Clearing the text stores DBNull, so the cell reads back as blank.
            SetColumnValueAtRow(cm, RowNum, DBNull.Value)

        Else

            'try to convert value to long
            Dim Value As Long
            Try
                ' Text that is not an integer, or that lies outside the Long range, makes the
                ' commit fail, and the cell keeps its old value.
                Value = Long.Parse(TextBox.Text)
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


    ''' <summary>
    ''' Left empty so that no edit box is ever shown over these cells.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal isReadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
    End Sub
End Class
End Namespace
