Namespace CustomDataGrid

    ''' <summary>
    ''' A DataGrid whose rows are picked whole by a click on any cell, as a list: a plain click
    ''' selects that row only, Ctrl+click adds or removes it, Shift+click selects the rows from the
    ''' current one to it. RowClicked holds the row of the last click, or -1 when the click was on
    ''' no data row (header, empty space), so a double-click handler can tell the two apart.
    ''' </summary>
    Public Class CustomDataGrid
        Inherits System.Windows.Forms.DataGrid

        Private m_RowClicked As Integer = -1

        Public Sub New()
            AddHandler Me.TableStyles.CollectionChanged, AddressOf TableStyles_CollectionChanged
        End Sub

        ''' <summary>
        ''' A table style added with its own columns shows only those. Mono's grid adds a column
        ''' for every other property of the list once the style's MappingName matches it; those
        ''' late additions are taken out again.
        ''' </summary>
        Private Sub TableStyles_CollectionChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
            Dim style As DataGridTableStyle = TryCast(e.Element, DataGridTableStyle)
            If e.Action = System.ComponentModel.CollectionChangeAction.Add AndAlso style IsNot Nothing _
                AndAlso style.GridColumnStyles.Count > 0 Then
                AddHandler style.GridColumnStyles.CollectionChanged, AddressOf GridColumnStyles_CollectionChanged
            End If
        End Sub

        Private Sub GridColumnStyles_CollectionChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
            Dim column As DataGridColumnStyle = TryCast(e.Element, DataGridColumnStyle)
            If e.Action = System.ComponentModel.CollectionChangeAction.Add AndAlso column IsNot Nothing Then
                CType(sender, GridColumnStylesCollection).Remove(column)
            End If
        End Sub

        ''' <summary>
        ''' The row under the last mouse press, or -1 when it was on no data row.
        ''' </summary>
        Public ReadOnly Property RowClicked() As Integer
            Get
                Return m_RowClicked
            End Get
        End Property

        ''' <summary>
        ''' The number of rows in the bound list (0 when nothing is bound).
        ''' </summary>
        Private ReadOnly Property RowCount() As Integer
            Get
                If Me.DataSource Is Nothing OrElse Me.BindingContext Is Nothing Then Return 0
                Return Me.BindingContext(Me.DataSource, Me.DataMember).Count
            End Get
        End Property

        ''' <summary>
        ''' Raised after the grid has painted itself. Mono's DataGrid paints without raising the
        ''' Control's Paint event, which the forms' Paint handlers (row-dependent buttons, the
        ''' selected rows) rely on; this event stands in for it.
        ''' </summary>
        Public Shadows Event Paint As PaintEventHandler

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            RaiseEvent Paint(Me, e)
        End Sub

        Private m_List As System.ComponentModel.IBindingList
        ' The list's count when the grid last heard of it (it has that many rows).
        Private m_Rows As Integer

        ''' <summary>
        ''' Mono's grid, when an empty bound list gets its first item, moves its current row onto
        ''' that item before it has made a row for it, and fails (IndexOutOfRangeException, raised
        ''' into the code that added the item): its CurrencyManager reports the new position before
        ''' the grid hears of the item. The grid asks for its BindingContext before that manager is
        ''' made for a new list, so it hears of the list's changes first, and on a first item it
        ''' binds afresh, which makes the rows.
        ''' </summary>
        Public Overrides Property BindingContext() As BindingContext
            Get
                Dim list As System.ComponentModel.IBindingList = TryCast(Me.DataSource, System.ComponentModel.IBindingList)
                If list IsNot Nothing AndAlso list IsNot m_List Then
                    If m_List IsNot Nothing Then RemoveHandler m_List.ListChanged, AddressOf List_ListChanged
                    m_List = list
                    m_Rows = list.Count
                    AddHandler m_List.ListChanged, AddressOf List_ListChanged
                End If
                Return MyBase.BindingContext
            End Get
            Set(ByVal value As BindingContext)
                MyBase.BindingContext = value
            End Set
        End Property

        Private Sub List_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
            m_Rows = m_List.Count
            If e.ListChangedType <> System.ComponentModel.ListChangedType.ItemAdded OrElse m_List.Count <> 1 _
                OrElse Me.DataSource IsNot m_List OrElse MyBase.BindingContext Is Nothing Then Exit Sub
            Dim member As String = Me.DataMember
            Me.SetDataBinding(Nothing, String.Empty)
            Me.SetDataBinding(m_List, member)
        End Sub

        ''' <summary>
        ''' The main window disables the grid while it adds to the bound list with the list's events
        ''' off and the binding suspended (Pack › Receive). On .NET, ResumeBinding makes the grid
        ''' read the list again; Mono's only clears a flag, so the grid binds afresh when enabled
        ''' with fewer or more rows than the list has; its current and selected rows are kept.
        ''' </summary>
        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            If Me.Enabled AndAlso m_List IsNot Nothing AndAlso Me.DataSource Is m_List AndAlso m_List.Count <> m_Rows Then
                Dim member As String = Me.DataMember
                Dim current As Integer = Me.CurrentRowIndex
                Dim selected As List(Of Integer) = SelectedRows(Math.Min(m_Rows, m_List.Count))
                m_Rows = m_List.Count
                Me.SetDataBinding(Nothing, String.Empty)
                Me.SetDataBinding(m_List, member)
                If current >= 0 AndAlso current < m_List.Count AndAlso Me.IsHandleCreated Then Me.CurrentRowIndex = current
                For Each i As Integer In selected
                    Me.Select(i)
                Next
            End If
            MyBase.OnEnabledChanged(e)
        End Sub

        ''' <summary>
        ''' Mono's grid takes a plain Enter for itself (next row, or the cell's editor, which then
        ''' hands its keys to ProcessKeyPreview) before any KeyPress is raised; the forms open the
        ''' current row on Enter from KeyPress, so Enter is handed to KeyPress here.
        ''' </summary>
        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            If keyData <> Keys.Enter Then Return MyBase.ProcessDialogKey(keyData)
            Me.OnKeyPress(New KeyPressEventArgs(ChrW(13)))
            Return True
        End Function

        Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
            If m.Msg <> &H100 OrElse (CInt(m.WParam) Or Control.ModifierKeys) <> Keys.Enter Then Return MyBase.ProcessKeyPreview(m)
            Me.OnKeyPress(New KeyPressEventArgs(ChrW(13)))
            Return True
        End Function

        ''' <summary>
        ''' The selected rows among the first Count rows.
        ''' </summary>
        Private Function SelectedRows(ByVal Count As Integer) As List(Of Integer)
            Dim selected As New List(Of Integer)
            For i As Integer = 0 To Count - 1
                If Me.IsSelected(i) Then selected.Add(i)
            Next
            Return selected
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim hit As HitTestInfo = Me.HitTest(e.X, e.Y)
            Dim count As Integer = RowCount
            Dim onRow As Boolean = (hit.Type = HitTestType.Cell OrElse hit.Type = HitTestType.RowHeader) _
                AndAlso hit.Row >= 0 AndAlso hit.Row < count

            If Not onRow Then
                m_RowClicked = -1
                MyBase.OnMouseDown(e)
                Exit Sub
            End If

            ' Remember the selection and the anchor row before the base grid moves the current cell.
            Dim anchor As Integer = Me.CurrentRowIndex
            Dim selected As List(Of Integer) = SelectedRows(count)

            m_RowClicked = hit.Row
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Exit Sub

            Dim modifiers As Keys = Control.ModifierKeys
            If (modifiers And Keys.Control) = Keys.Control Then
                If selected.Contains(hit.Row) Then
                    selected.Remove(hit.Row)
                Else
                    selected.Add(hit.Row)
                End If
            ElseIf (modifiers And Keys.Shift) = Keys.Shift AndAlso anchor >= 0 AndAlso anchor < count Then
                selected.Clear()
                For i As Integer = Math.Min(anchor, hit.Row) To Math.Max(anchor, hit.Row)
                    selected.Add(i)
                Next
            Else
                selected.Clear()
                selected.Add(hit.Row)
            End If

            If Me.CurrentRowIndex <> hit.Row Then Me.CurrentRowIndex = hit.Row
            For i As Integer = 0 To count - 1
                If selected.Contains(i) Then
                    Me.Select(i)
                Else
                    Me.UnSelect(i)
                End If
            Next
            Me.Invalidate()
        End Sub

    End Class

End Namespace
