' Loads rows of the Transceiver table through the DAL, wraps each row in a TransceiverInfo and
' exposes them as a bindable list, so a grid can display and sort them and be told of changes. The
' Transceiver rows are held in m_ds and the Properties rows in m_pDataSet. Create, Update and Undo
' all work on m_ds, so one of GetAllTransceivers, SortAllTransceivers or GetTransceiverEntry must
' fill it first. Each item added to the list is wired to RemoveChild so it can remove itself.
' ListChanged is raised on every list change unless SuspendEvents has been called.
Imports System.Data.OleDb
Imports System.ComponentModel

Namespace BLL.Transceiver

    Public Class TransceiverInfoCollection
        Inherits CollectionBase
        Implements IBindingList

        ''' <summary>
        ''' Sentinel meaning no version was read; the constructor only replaces it with a larger
        ''' non-null Version from the Properties table.
        ''' </summary>
        Public Const DEFAULT_VERSION As Double = -1
        Public Const TABLE_NAME As String = "Transceiver"

        ''' <summary>
        ''' m_ds holds the Transceiver table the list items wrap; m_pDataSet holds the Properties
        ''' table that UpdateProperties writes back.
        ''' </summary>
        Private m_ds, m_pDataSet As DataSet
        Public LastTransceiverCreated As Transceiver.TransceiverInfo
        Private m_dbVersion As Double = DEFAULT_VERSION
        ''' <summary>
        ''' Column and direction of the last sort, kept so ApplySort can toggle direction and the
        ''' parameterless SortAllTransceivers can repeat the sort.
        ''' </summary>
        Private ColumnNameClicked As String
        Private ColumnSortDirection As ListSortDirection
        Private m_ConnString As String

        Public Sub New(ByRef ConnString As String)
            m_ConnString = ConnString

            'get max version
            Dim pDAL As New DAL.DProperties(m_ConnString)

            ' Any failure while loading is ignored, so the version stays at DEFAULT_VERSION and
            ' m_pDataSet may not have been set.
            Try

                m_pDataSet = pDAL.SelectAllRows
                Dim prgRow As DataRow
                Dim dbField As Object

                For Each prgRow In m_pDataSet.Tables("Properties").Rows

                    dbField = prgRow("Version")

                    ' Keeps the largest non-null Version. For example, rows 1.0, null and 2.5
                    ' leave m_dbVersion at 2.5, because each is compared against the -1 start
                    ' value and then against the running maximum.
                    If dbField IsNot DBNull.Value AndAlso dbField > m_dbVersion Then
                        m_dbVersion = CType(dbField, Double)
                    End If
                Next
            Catch ex As Exception

            End Try

        End Sub

        Public ReadOnly Property ConnectionString As String
            Get
                Return m_ConnString
            End Get
        End Property

        Public ReadOnly Property PropertiesTableName() As String
            Get
                Return "Properties"
            End Get
        End Property

        Public Property Version() As Double
            Get
                Return m_dbVersion
            End Get
            Set(ByVal Value As Double)
                m_dbVersion = Value
            End Set
        End Property

        ''' <summary>
        ''' Reloads every transceiver and replaces the list contents. Clearing raises a Reset event,
        ''' and each Add raises ItemAdded through OnInsertComplete, unless events are suspended.
        ''' </summary>
        Public Sub GetAllTransceivers()
            'get all the Transceivers
            Dim pDAL As New DAL.DTransceivers(m_ConnString)
            m_ds = pDAL.SelectAllTransceivers()

            ' Sets the default sort column once, so a later parameterless SortAllTransceivers has
            ' a column to sort on.
            If ColumnNameClicked Is Nothing Then ColumnNameClicked = "DateCreated"

            Dim TransceiverRow As DataRow

            List.Clear()

            For Each TransceiverRow In m_ds.Tables(TABLE_NAME).Rows
                Add(New Transceiver.TransceiverInfo(Me, TransceiverRow))
            Next

        End Sub

        ''' <summary>
        ''' Fetches a fresh copy of the stored row for one transceiver, separate from m_ds. Fill
        ''' opens and closes the connection itself. If no row matches, Rows(0) throws.
        ''' </summary>
        Public Function GetAllData(ByVal txcvr As TransceiverInfo) As DataRow
            Dim sSQL As String = "SELECT * FROM Transceiver WHERE [TransceiverID] = ? ORDER BY [TransceiverID] ASC"

            Dim oCmd As New OleDbCommand(sSQL, New OleDbConnection(m_ConnString))
            oCmd.Parameters.AddWithValue("?", txcvr.TransceiverID)
            Dim da As New OleDbDataAdapter(oCmd)
            Dim ds As New DataSet()

            da.Fill(ds, TABLE_NAME)
            Return ds.Tables(TABLE_NAME).Rows(0)
        End Function


        ''' <summary>
        ''' Reloads the data already ordered by the DAL, then rebuilds the list in that order, so
        ''' the list order follows the dataset order.
        ''' </summary>
        Public Sub SortAllTransceivers(ByVal SortColumnName As String, ByVal SortDirection As ListSortDirection)
            'sort all transceivers
            Dim pDAL As New DAL.DTransceivers(m_ConnString)
            m_ds = pDAL.SortTransceivers(SortColumnName, SortDirection)

            Dim TransceiverRow As DataRow
            Clear()

            For Each TransceiverRow In m_ds.Tables(TABLE_NAME).Rows
                Add(New TransceiverInfo(Me, TransceiverRow))
            Next

        End Sub


        ''' <summary>
        ''' Lets an item report that it changed, so bound controls refresh just that position.
        ''' IndexOf gives -1 when the item is not in the list.
        ''' </summary>
        Public Sub TransceiverChanged(ByVal Transceiver As Transceiver.TransceiverInfo)
            'get the item's position in the list
            Dim idx As Integer = List.IndexOf(Transceiver)

            'raise event that list changed
            If m_SuspendEvents = False Then RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, idx))
        End Sub


        ''' <summary>
        ''' Loads a single transceiver by ID and appends it without clearing the list, while m_ds is
        ''' replaced by the new result.
        ''' </summary>
        Public Sub GetTransceiverEntry(ByVal TransceiverID As Integer)
            'get the Transceiver entry
            Dim pDAL As New DAL.DTransceivers(m_ConnString)
            m_ds = pDAL.GetTransceiver(TransceiverID)

            Dim TransceiverRow As DataRow

            For Each TransceiverRow In m_ds.Tables(TABLE_NAME).Rows
                Add(New TransceiverInfo(Me, TransceiverRow))
            Next
        End Sub


        ''' <summary>
        ''' Adds a blank row to the loaded table, in the Added state, and wraps it, so the item
        ''' appears in the list at once. Update can persist it and Undo can discard it. It needs
        ''' m_ds to be loaded already.
        ''' </summary>
        Public Function Create() As Transceiver.TransceiverInfo
            Dim TransceiverRow As DataRow = m_ds.Tables(TABLE_NAME).NewRow()
            Dim txcvr As Transceiver.TransceiverInfo

            m_ds.Tables(TABLE_NAME).Rows.Add(TransceiverRow)

            txcvr = New Transceiver.TransceiverInfo(Me, TransceiverRow)
            Add(txcvr)
            LastTransceiverCreated = txcvr
            Return txcvr
        End Function


        Public Sub Update()
            Dim pDAL As New DAL.DTransceivers(m_ConnString)
            ' m_ds is replaced by whatever the DAL returns, so items wrapping rows of the old
            ' dataset no longer point into m_ds if a new one comes back.
            m_ds = pDAL.UpdateTransceivers(m_ds)
        End Sub
        ''' <summary>
        ''' Writes the current Version into the Properties table. If a row already holds that value,
        ''' the last such row is reused; otherwise a new row is appended. For example, loading 3 and
        ''' then setting Version to 4 finds no row equal to 4 and adds one.
        ''' </summary>
        Public Sub UpdateProperties()
            Dim prgDataTable As DataTable = m_pDataSet.Tables("Properties")
            Dim prgRow As DataRow
            Dim prgRow2 As DataRow = Nothing
            Dim dbField As Object

            'get existing row for transceivers
            For Each prgRow In prgDataTable.Rows
                dbField = prgRow("Version")

                ' The TypeOf check skips DBNull versions, so the value comparison only runs on
                ' real numbers.
                If TypeOf dbField Is Double AndAlso prgRow("Version") = m_dbVersion Then
                    prgRow2 = prgRow
                End If
            Next

            'if no row is found, add it
            If prgRow2 Is Nothing Then
                prgRow2 = prgDataTable.NewRow
                prgDataTable.Rows.Add(prgRow2)
            End If
            prgRow2("Version") = m_dbVersion


            Dim pDAL As New DAL.DProperties(m_ConnString)
            m_pDataSet = pDAL.UpdateRows(m_pDataSet)
        End Sub


        ''' <summary>
        ''' Reverts unsaved changes in three ordered steps. First, deleted rows are restored and
        ''' rewrapped. Next, items over new rows are dropped from the list while their rows still
        ''' report Added. Last, those rows are rejected, which takes them out of the table.
        ''' </summary>
        Public Sub Undo()
            For Each DataRow As DataRow In m_ds.Tables(TABLE_NAME).Select(String.Empty, String.Empty, DataViewRowState.Deleted)
                DataRow.RejectChanges()
                Add(New TransceiverInfo(Me, DataRow))
            Next

            ' Walks backwards so that removing an item does not shift the indexes still to be
            ' visited.
            For i As Integer = Count - 1 To 0 Step -1
                Dim TransceiverInfo As TransceiverInfo = Item(i)
                If TransceiverInfo.RowStatus = DataRowState.Added Then
                    Remove(TransceiverInfo)
                End If
            Next

            For Each DataRow As DataRow In m_ds.Tables(TABLE_NAME).Select(String.Empty, String.Empty, DataViewRowState.Added)
                DataRow.RejectChanges()
            Next
        End Sub


        Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As Transceiver.TransceiverInfo
            Get
                Return CType(List(index), Transceiver.TransceiverInfo)
            End Get
        End Property

        Public Overloads Sub Add(ByVal LineItem As Transceiver.TransceiverInfo)
            List.Add(LineItem)
        End Sub


        Public Overloads Sub Remove(ByVal LineItem As Transceiver.TransceiverInfo)
            List.Remove(LineItem)
        End Sub


        Private Sub RemoveChild(ByVal Child As Transceiver.TransceiverInfo)
            List.Remove(Child)
        End Sub

#Region " IBindingList interface "
        ''' <summary>
        ''' While True, every ListChanged raise in this class is skipped; ResumeEvents does not
        ''' raise a catch-up event.
        ''' </summary>
        Private m_SuspendEvents As Boolean = False

        Public Sub SuspendEvents()
            m_SuspendEvents = True
        End Sub

        Public Sub ResumeEvents()
            m_SuspendEvents = False
        End Sub

        Public Event ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Implements IBindingList.ListChanged

        Public ReadOnly Property SupportsChangeNotification() As Boolean Implements IBindingList.SupportsChangeNotification
            Get
                SupportsChangeNotification = True
            End Get
        End Property

        ''' <summary>
        ''' New items come from Create, not from the binding framework, so AddNew returns Nothing.
        ''' </summary>
        Public ReadOnly Property AllowNew() As Boolean Implements IBindingList.AllowNew
            Get
                AllowNew = False
            End Get
        End Property

        Public ReadOnly Property AllowEdit() As Boolean Implements IBindingList.AllowEdit
            Get
                AllowEdit = False
            End Get
        End Property

        Public ReadOnly Property AllowRemove() As Boolean Implements IBindingList.AllowRemove
            Get
                AllowRemove = True
            End Get
        End Property

        Public Function AddNew() As Object Implements IBindingList.AddNew
        End Function

        Public ReadOnly Property SupportsSearching() As Boolean Implements IBindingList.SupportsSearching
            Get
                SupportsSearching = False
            End Get
        End Property

        Public ReadOnly Property SupportsSorting() As Boolean Implements IBindingList.SupportsSorting
            Get
                SupportsSorting = True
            End Get
        End Property

        Public ReadOnly Property IsSorted() As Boolean Implements IBindingList.IsSorted
            Get
                IsSorted = False
            End Get
        End Property

        Public Sub AddIndex(ByVal [property] As PropertyDescriptor) Implements IBindingList.AddIndex
            'can ignore this
        End Sub

        ''' <summary>
        ''' Sorting on the same column again while it is Ascending switches it to Descending; any
        ''' other case sorts Ascending. Clicking Name three times gives Ascending, Descending,
        ''' Ascending. The property's DisplayName is passed to the DAL as the column name.
        ''' </summary>
        Public Sub ApplySort(ByVal [property] As PropertyDescriptor, ByVal direction As ListSortDirection) Implements IBindingList.ApplySort
            Dim tempColumnNameClicked As String = ColumnNameClicked

            'set the column name from the property name
            ColumnNameClicked = [property].DisplayName

            'check if were sorting on the same property
            If tempColumnNameClicked = ColumnNameClicked And ColumnSortDirection = ListSortDirection.Ascending Then
                'we are sorting in reverse
                ColumnSortDirection = ListSortDirection.Descending
            Else
                'new sort column
                ColumnSortDirection = ListSortDirection.Ascending
            End If

            'sort it
            SortAllTransceivers(ColumnNameClicked, ColumnSortDirection)
        End Sub

        Public Function Find(ByVal [property] As PropertyDescriptor, ByVal key As Object) As Integer Implements IBindingList.Find
            'can ignore this
        End Function

        Public Sub RemoveIndex(ByVal [property] As PropertyDescriptor) Implements IBindingList.RemoveIndex
            'can ignore this
        End Sub

        Public Sub RemoveSort() Implements IBindingList.RemoveSort
        End Sub

        Public ReadOnly Property SortDirection() As ListSortDirection Implements IBindingList.SortDirection
            Get
            End Get
        End Property

        Public ReadOnly Property SortProperty() As PropertyDescriptor Implements IBindingList.SortProperty
            Get
            End Get
        End Property

        ''' <summary>
        ''' Repeats the last sort. After GetAllTransceivers with no earlier sort, that is
        ''' DateCreated in the enum's default direction, Ascending.
        ''' </summary>
        Public Sub SortAllTransceivers()
            'sort all Transceivers
            SortAllTransceivers(ColumnNameClicked, ColumnSortDirection)
        End Sub

#End Region

#Region " CollectionBase Event Overrides "

        Protected Overrides Sub OnClearComplete()
            If m_SuspendEvents = False Then RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
        End Sub

        ''' <summary>
        ''' Subscribes to the item's RemoveMe event so that raising it removes the item from this
        ''' list through RemoveChild.
        ''' </summary>
        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            Dim txcvr As Transceiver.TransceiverInfo = CType(value, Transceiver.TransceiverInfo)
            AddHandler txcvr.RemoveMe, AddressOf RemoveChild

            If m_SuspendEvents = False Then RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
        End Sub

        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            If m_SuspendEvents = False Then RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
        End Sub

        Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            If m_SuspendEvents = False Then RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
        End Sub

#End Region

    End Class

End Namespace
