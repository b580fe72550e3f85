Imports BLL.SelfId
Namespace Gui.Datagrid.Column
Public Class DatagridSelfIDSelcallColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn


    Private WithEvents m_SelfIdCollection As SelfIdInfoCollection

    Private Const MODE_INTERNATIONAL As String = "International"
    Private Const MODE_OEM1 As String = "OEM"

    Public Sub New(ByVal SelfIDList As SelfIdInfoCollection)
        MyBase.New()
        m_SelfIdCollection = SelfIDList
        'Format any numerical data shown on the data grid to be centered
        Me.Alignment = Windows.Forms.HorizontalAlignment.Center
    End Sub

    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Object
        ' Both DBNull and -1 are shown as "N/A". Only other values are looked up in the self-ID
        ' collection.
        Dim obj As Object = MyBase.GetColumnValueAtRow(cm, RowNum)

        'check for data option not selected
        If (obj.GetType Is GetType(System.DBNull)) Then

            'return not applicable
            Return "N/A"
        Else

            'retrieve as integer value
            Dim iValue As Integer = CType(obj, Integer)
            Dim sStr As String = String.Empty

            If (iValue = -1) Then
                Return "N/A"
            End If

            'Since the combobox string is based on the Selfaddress type
            '(the ID is different for each check, but the type still must match the selfaddress)
            'we can search for the ID int the collection to get the Selfaddress
            Dim item As SelfIdInfo
            ' Linear search by ID. If IDs are duplicated, the first match wins.
            For Each item In m_SelfIdCollection
                If item.ID = iValue Then
                    Return item.SelcallID
                End If
            Next

            ' An ID that is not in the collection is shown as "Unknown" rather than blank.
            Return "Unknown" 'This should never happen

        End If
    End Function

    ''' <summary>
    ''' Left empty so that no edit box is ever shown over these cells.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal isReadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
    End Sub

End Class
End Namespace
