Imports ALE.Library
Imports System.Drawing

''' <summary>
''' Read-only column that shows the numeric AutomaticResponse value as display text.
''' </summary>
Public Class DatagridAutomaticResponseColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn
    Public Sub New()
        Me.Alignment = HorizontalAlignment.Left
    End Sub

    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Object
        'AutomaticResponse enum:      AutomaticResponse values:
        '   UseStationResponse          0: Station determines response.
        '   NormalRxTxMode              1: Normal Rx/Tx Mode.  Automatic responses allowed.
        '   BlockAutomaticTransmissions 2: Block Automatic Transmissions.  No automatic responses allowed.

        Dim automaticResponseDBValue As Object = MyBase.GetColumnValueAtRow(cm, RowNum)
        ' Null database values show as an empty cell.
        If automaticResponseDBValue.GetType Is GetType(System.DBNull) Then
            Return ""
        End If

        Dim automaticResponseEnum As ALE.Library.ChannelPreset.AutomaticResponseEnum = CInt(automaticResponseDBValue)
        Dim automaticResponseString As String = String.Empty
        'Ga = go ahead ("Normal Rx/Tx Mode" string used in 3030 bytes "GA" for broader understanding of the Automatic Response setting meaning
        Select Case automaticResponseEnum
            Case ChannelPreset.AutomaticResponseEnum.BlockAutomaticTransmissions
                automaticResponseString = "Block Automatic Transmissions"
            Case ChannelPreset.AutomaticResponseEnum.NormalRxTxMode
                automaticResponseString = "Normal Rx/Tx Mode"

        End Select
        Return automaticResponseString
    End Function

    ''' <summary>
    ''' Because Edit does nothing, the cell never enters edit mode, whatever isReadOnly says.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, _
                             ByVal rowNum As Integer, _
                             ByVal bounds As System.Drawing.Rectangle, _
                             ByVal isReadOnly As Boolean, _
                             ByVal instantText As String, _
                             ByVal cellIsVisible As Boolean)
        '******************************************************************************************
        'We intend to leave this column as Read-Only so we override the Edit sub here to do nothing.
        'The "AutomaticResponse" drop-down will be updated by selecting a different preset.
        '******************************************************************************************
    End Sub
End Class
