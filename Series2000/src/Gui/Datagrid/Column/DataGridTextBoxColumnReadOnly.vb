Namespace Gui.Datagrid.Column
''' <summary>
''' Used by CopyGridColumnStyles for every copied column. Because Edit is empty, no edit box is ever
''' opened.
''' </summary>
Public Class DataGridTextBoxColumnReadOnly
    Inherits System.Windows.Forms.DataGridTextBoxColumn


    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal isReadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        'always have cells Set as read only allows us to set the preferred column and row dimensions without displaying a editbox
        'display requires column to be re-sized manually to show the entire field setting
    End Sub
End Class
End Namespace
