Namespace Gui.Datagrid.Column
Public Class DatagridIDColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    ''' <summary>
    ''' The only constructor overwrites this value, so the constructor argument always decides the
    ''' padding width.
    ''' </summary>
    Private m_DataSize As Integer = 50 'default data size

    Public Sub New(ByVal DataSize As Integer)
        MyBase.New()
        m_DataSize = DataSize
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
            Dim lValue As Integer = CType(obj, Integer)
            Dim sStr As String = String.Empty
            ' With a data size of 4, the value 42 is shown as "0042". The D specifier pads but
            ' never truncates, so 12345 stays "12345".
            sStr = String.Format("{0:D" & m_DataSize & "}", lValue) 'output zero padded to the data size


            'return formatted value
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
