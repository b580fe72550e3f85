Public Class DatagridUtil

    ''' <summary>
    ''' Shared by every caller. DefaultDatagrid must be assigned before CopyDefaultTableStyle runs,
    ''' because every setting there is read from this grid.
    ''' </summary>
    Private Shared s_DefaultDatagrid As System.Windows.Forms.DataGrid = Nothing
    Public Shared Property DefaultDatagrid() As System.Windows.Forms.DataGrid
        Get
            DefaultDatagrid = s_DefaultDatagrid
        End Get
        Set(ByVal Value As System.Windows.Forms.DataGrid)
            s_DefaultDatagrid = Value
        End Set
    End Property

    'Copy all the settings from the system.windows.forms.datagrid.tablestyles into a new gridstyle
    Public Shared Sub CopyDefaultTableStyle(ByRef ts As System.Windows.Forms.DataGridTableStyle)
        ' Copies only the appearance and behaviour settings listed below. The grid's column styles
        ' are left untouched.
        With s_DefaultDatagrid
            ts.AllowSorting = .AllowSorting
            ts.AlternatingBackColor = .AlternatingBackColor
            ts.BackColor = .BackColor
            ts.ColumnHeadersVisible = .ColumnHeadersVisible
            ts.ForeColor = .ForeColor
            ts.GridLineColor = .GridLineColor
            ts.GridLineStyle = .GridLineStyle
            ts.HeaderBackColor = .HeaderBackColor
            ts.HeaderFont = .HeaderFont
            ts.HeaderForeColor = .HeaderForeColor
            ts.LinkColor = .LinkColor
            ts.PreferredColumnWidth = .PreferredColumnWidth
            ts.PreferredRowHeight = .PreferredRowHeight
            ts.ReadOnly = .ReadOnly
            ts.RowHeadersVisible = .RowHeadersVisible
            ts.RowHeaderWidth = .RowHeaderWidth
            ts.SelectionBackColor = .SelectionBackColor
            ts.SelectionForeColor = .SelectionForeColor
        End With
    End Sub

    'this routine was copied from msdn site.
    Public Shared Sub CopyGridColumnStyles(ByRef source As System.Windows.Forms.DataGridTableStyle, ByRef dest As System.Windows.Forms.DataGridTableStyle)

        'dim column styles enumerator.
        ' copy each column style from the original object.
        Dim cs As System.Windows.Forms.DataGridColumnStyle
        Dim csCopy As System.Windows.Forms.DataGridColumnStyle

        ' Every copy is a DataGridTextBoxColumnReadOnly, whatever the source column type is.
        ' Source columns that format their values for display therefore show the raw stored value
        ' in the copy, and no cell can be edited.
        For Each cs In source.GridColumnStyles

            ' Add a new column style to the destination grid table style.
            csCopy = New Series2000.Gui.Datagrid.Column.DataGridTextBoxColumnReadOnly
            'copy dialogs do not enable editing of data


            ' Copy column style properties from the original to the 
            'destination column style copy.
            'NOTE: It is possible to copy the contents of the bracketed section manually.
            'Alternatively, you can persist the original column-style to
            'persist the property bag as an XML document.
            'You can use the XML document to copy back to the original object or
            ' create and initiailze a new object if the object supports serialization.
            csCopy.MappingName = cs.MappingName
            ' Only the mapping name, header text, alignment, read-only flag and width are carried
            ' over. Any other setting of the source column stays at its default in the copy.
            csCopy.HeaderText = cs.HeaderText
            csCopy.Alignment = cs.Alignment
            csCopy.ReadOnly = cs.ReadOnly

            csCopy.Width = cs.Width
            '   End of copy column style properties.

            ' Add the new copied column style.
            dest.GridColumnStyles.Add(csCopy)

        Next cs
    End Sub

End Class
