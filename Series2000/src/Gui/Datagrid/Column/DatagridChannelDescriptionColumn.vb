' Grid column that shows a channel number from the bound row as that channel's label, looked up in
' the collection passed to the constructor. Reading a cell goes through GetColumnValueAtRow. Edit
' is overridden empty, so the column opens no edit box of its own. Commit writes DBNull back when
' the text box is empty.
Imports BLL.ChannelLabel
Namespace Gui.Datagrid.Column
Public Class DatagridChannelDescriptionColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    ''' <summary>
    ''' Set by the constructor and read on each cell lookup, so the labels shown follow whatever
    ''' this collection holds at that moment.
    ''' </summary>
    Private m_ChannelLabelCollection As BLL.ChannelLabel.ChannelLabelInfoCollection


    Public Sub New(ByVal collection As BLL.ChannelLabel.ChannelLabelInfoCollection)
        m_ChannelLabelCollection = collection
        'Format any numerical data shown on the data grid to be centered
        Me.Alignment = Windows.Forms.HorizontalAlignment.Center
    End Sub

    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Object
        Dim obj As Object = MyBase.GetColumnValueAtRow(cm, RowNum)

        'check for data option not selecetd
        If (obj.GetType Is GetType(System.DBNull)) Then

            'return empty string
            Return String.Empty
        Else

            ' Any exception from the integer conversion or the label lookup is swallowed and shows
            ' as a blank cell. A channel with no label entry also shows blank.
            Try
                'retrieve as integer value
                Dim chanNumber As Integer = CType(obj, Integer)

                'return the label of the channel
                Dim channelLabel As ChannelLabelInfo = m_ChannelLabelCollection.GetChannelLabel(chanNumber)
                If Not channelLabel Is Nothing Then
                    Return channelLabel.ChannelLabel
                Else
                    Return String.Empty
                End If

            Catch
                Return String.Empty
            End Try


        End If
    End Function

    Protected Overrides Function Commit(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Boolean

        ' The edit box is hidden before the mode check, so it is gone even when Commit returns
        ' early without writing.
        HideEditBox()

        Dim tbNumeric As System.Windows.Forms.DataGridTextBox = TextBox
        If tbNumeric.IsInEditOrNavigateMode Then
            Return True
        End If

        'check for empty string
        If TextBox.Text = "" Then

            SetColumnValueAtRow(cm, RowNum, DBNull.Value)

        Else

            Dim chanNum As Boolean
            Try

            Catch
                Return False
            End Try


            'set column value to object
            SetColumnValueAtRow(cm, RowNum, chanNum)


        End If

        'end editting
        Me.EndEdit()

        Return True
    End Function


    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal isReadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
    End Sub
End Class
End Namespace
