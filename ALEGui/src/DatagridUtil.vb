' Provides a text column that never enters edit mode, plus a shared helper that copies a reference
' DataGrid's appearance onto table styles. DefaultDatagrid must be assigned before
' CopyDefaultTableStyle is called.
Imports ALE.Library
Public Class DataGridTextBoxColumnReadOnly
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    ''' <summary>
    ''' The empty override means no edit control is ever started for a cell, whatever isReadOnly
    ''' says.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, _
                            ByVal rowNum As Integer, _
                            ByVal bounds As System.Drawing.Rectangle, _
                            ByVal isReadOnly As Boolean, _
                            ByVal instantText As String, _
                            ByVal cellIsVisible As Boolean)
        '******************************************************************************************
        'We intend to leave this column as Read-Only so we override the Edit sub here to do nothing.
        '******************************************************************************************
    End Sub

End Class

Public Class DatagridUtil
    ''' <summary>
    ''' Being Shared, this one default grid serves every caller in the process.
    ''' </summary>
    Shared s_DefaultDatagrid As DataGrid = Nothing
    Public Shared Property DefaultDatagrid() As DataGrid
        Get
            Return s_DefaultDatagrid
        End Get
        Set(ByVal Value As DataGrid)
            s_DefaultDatagrid = Value
        End Set
    End Property

    ''' <summary>
    ''' Copies sorting, colours, fonts, sizes, header visibility and read-only state from the
    ''' default grid onto the given style. If DefaultDatagrid is still Nothing, the first line
    ''' throws a NullReferenceException.
    ''' </summary>
    Public Shared Sub CopyDefaultTableStyle(ByVal ts As DataGridTableStyle)
        ts.AllowSorting = s_DefaultDatagrid.AllowSorting
        ts.AlternatingBackColor = s_DefaultDatagrid.AlternatingBackColor
        ts.BackColor = s_DefaultDatagrid.BackColor
        ts.ColumnHeadersVisible = s_DefaultDatagrid.ColumnHeadersVisible
        ts.ForeColor = s_DefaultDatagrid.ForeColor
        ts.GridLineColor = s_DefaultDatagrid.GridLineColor
        ts.GridLineStyle = s_DefaultDatagrid.GridLineStyle
        ts.HeaderBackColor = s_DefaultDatagrid.HeaderBackColor
        ts.HeaderFont = s_DefaultDatagrid.HeaderFont
        ts.HeaderForeColor = s_DefaultDatagrid.HeaderForeColor
        ts.LinkColor = s_DefaultDatagrid.LinkColor
        ts.PreferredColumnWidth = s_DefaultDatagrid.PreferredColumnWidth
        ts.PreferredRowHeight = s_DefaultDatagrid.PreferredRowHeight
        ts.ReadOnly = s_DefaultDatagrid.ReadOnly
        ts.RowHeadersVisible = s_DefaultDatagrid.RowHeadersVisible
        ts.RowHeaderWidth = s_DefaultDatagrid.RowHeaderWidth
        ts.SelectionBackColor = s_DefaultDatagrid.SelectionBackColor
        ts.SelectionForeColor = s_DefaultDatagrid.SelectionForeColor

    End Sub

End Class
