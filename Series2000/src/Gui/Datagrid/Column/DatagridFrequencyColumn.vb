Imports BLL.Channel
Namespace Gui.Datagrid.Column
Public Class DatagridFrequencyColumn
    Inherits DatagridBcdColumn


    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Object
        ' The base column returns "" for DBNull and a Long otherwise, so a String here means the
        ' cell has no value.
        Dim obj As Object = MyBase.GetColumnValueAtRow(cm, RowNum)

        'check for data option not selecetd
        If (obj.GetType Is GetType(System.String)) Then

            'return not applicable
            Return "N/A"
        End If


        If (obj.GetType Is GetType(Long)) Then

            'retrieve as long value
            Dim lValue As Long = CType(obj, Long)

            'convert to kiloHertz
            'if frequency is zero, then channel is disabled
            If lValue <> 0 Then
                ' The result is formatted with thousands grouping and three decimals. For example,
                ' 12345.6 is shown as "12,345.600".
                Dim kValue As Double = ChannelInfo.HertzToKiloHertz(lValue)

                'return converted long value
                Return String.Format("{0:#,###0.000}", kValue)
            Else
                ' A stored frequency of zero marks the channel as disabled.
                Return "Disabled"
            End If
        End If

        Return ""


    End Function

    Protected Overrides Function Commit(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Boolean
        Return MyBase.Commit(cm, RowNum)
    End Function


End Class
End Namespace
