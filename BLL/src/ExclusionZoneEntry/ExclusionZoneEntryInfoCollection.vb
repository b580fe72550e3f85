Imports System.Data.SqlClient
Imports System.ComponentModel

Namespace BLL.ExclusionZoneEntry

#Region " ExclusionZoneEntryInfoCollection "

    ''' <summary>
    ''' Holds one ExclusionZoneEntryInfo per row of m_ds. GetAllExclusionZoneEntries or
    ''' GetExclusionZoneEntries must run first, because Create, Update and Undo use m_ds.
    ''' </summary>
    Public Class ExclusionZoneEntryInfoCollection
    Inherits CollectionBase
    Implements IBindingList

#Region " Member Variables "

        Public Const MAX_ENTRIES As Integer = 32
        Private Const TABLE_NAME As String = "ExclusionZone"

        Dim m_ConnString As String = String.Empty

        Dim m_ds As DataSet
        Public Sub New(ByRef ConnString As String)
            m_ConnString = ConnString
        End Sub

        ''' <summary>
        ''' If the entry is no longer in the list, IndexOf gives -1 and that index is passed on as
        ''' is.
        ''' </summary>
        Public Sub ExclusionZoneEntryChanged(ByVal ExclusionZoneEntry As ExclusionZoneEntryInfo)
            ' An item's value has changed, so find it's index in the list and raise the ListChanged event (for data binding)
            Dim index As Integer = List.IndexOf(ExclusionZoneEntry)

            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
        End Sub
#End Region

#Region " Public Methods & Properties "
        '--------------------------------------------------------------------------
        'FUNCTION:	        IsValidZoneEntry
        'DESCRIPTION:       This function checks that LowValue is below HighValue.
        'RETURNS:           True or false
        '--------------------------------------------------------------------------
        Public Function IsValidZoneEntry(ByVal LowValue As Integer, ByVal HighValue As Integer) As Boolean
            ' Equal edges count as invalid, so a zero-width band is rejected. This overload does
            ' not look at other entries.
            If LowValue >= HighValue Then
                Return False
            End If

            Return True
        End Function

        '--------------------------------------------------------------------------
        'FUNCTION:	        IsValidZoneEntry
        'DESCRIPTION:       This function checks to see of LowValue and HighValue
        '                   is within the range of any other entry, except the 
        '                   ExclusionZoneEntryInfo that is being passed in.
        'RETURNS:           True or false
        '--------------------------------------------------------------------------
        Public Function IsValidZoneEntry(ByVal LowValue As Integer, _
                                         ByVal HighValue As Integer, _
                                         ByVal ZoneEntrySkip As ExclusionZoneEntryInfo) As Boolean
            ' Pass the entry being edited as ZoneEntrySkip so it is not compared with itself;
            ' Nothing compares against all entries.
            If LowValue >= HighValue Then
                Return False
            End If

            ' Shared edges are allowed. With 2000000–3000000 stored, 3000000–4000000 passes, but
            ' 1500000–2500000 fails because its high edge falls inside, and 2000000–3000000 fails
            ' because it encloses the stored zone.
            For Each zoneInfo As ExclusionZoneEntryInfo In List
                If zoneInfo IsNot ZoneEntrySkip Then
                    ' Check to see if the new range encloses an existing entry
                    If LowValue <= zoneInfo.Low And HighValue >= zoneInfo.High Then
                        Return False
                    End If

                    ' Check to see if new LowValue is between any other existing values
                    If LowValue > zoneInfo.Low And LowValue < zoneInfo.High Then
                        Return False
                    End If

                    ' Check to see if new HighValue is between any other existing values
                    If HighValue > zoneInfo.Low And HighValue < zoneInfo.High Then
                        Return False
                    End If
                End If
            Next

            Return True
        End Function

        ''' <summary>
        ''' Earlier items are not cleared, so a repeated load appends new objects for the new rows.
        ''' </summary>
        Sub GetAllExclusionZoneEntries()
            Dim dr As DataRow
            Dim DExclusionZone As New DAL.DExclusionZone(m_ConnString)

            ' Get data from Datasource
            m_ds = DExclusionZone.SelectAllExclusionZoneEntries

            ' Create ExclusionZoneEntryInfo and add to collection
            For Each dr In m_ds.Tables(TABLE_NAME).Rows
                Add(New ExclusionZoneEntryInfo(Me, dr))
            Next dr
        End Sub

        Sub GetExclusionZoneEntries(ByVal TransceiverID As Integer)
            Dim dr As DataRow
            Dim DExclusionZone As New DAL.DExclusionZone(m_ConnString)

            ' Get data from Datasource
            m_ds = DExclusionZone.SelectExclusionZoneEntries(TransceiverID)

            ' Create ExclusionZoneEntryInfo and add to collection
            For Each dr In m_ds.Tables(TABLE_NAME).Rows
                Add(New ExclusionZoneEntryInfo(Me, dr))
            Next dr
        End Sub

        ''' <summary>
        ''' The row goes into the table first so it is in Added state; Undo and DataAdapter.Update
        ''' rely on that state.
        ''' </summary>
        Public Function Create() As ExclusionZoneEntryInfo
            ' Create a new DataRow and add it to the table

            Dim dr As DataRow = m_ds.Tables(TABLE_NAME).NewRow
            m_ds.Tables(TABLE_NAME).Rows.Add(dr)

            ' Return object which is based on the new row added to the end of the table

            Dim obj As New ExclusionZoneEntryInfo(Me, dr)
            Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' m_ds takes whatever data set the data layer returns; later Create and Undo work on that
        ''' one.
        ''' </summary>
        Public Sub Update()
            Dim DExclusionZone As New DAL.DExclusionZone(m_ConnString)

            ' Update underlying data source
            m_ds = DExclusionZone.UpdateExclusionZoneEntries(m_ds)
        End Sub

        ''' <summary>
        ''' Restored deleted entries get new objects at the end of the list before Added entries are
        ''' removed.
        ''' </summary>
        Public Sub Undo()

            Dim obj As ExclusionZoneEntryInfo
            Dim dr As DataRow
            Dim deletedRows As DataRow() = m_ds.Tables(TABLE_NAME).Select("", "", DataViewRowState.Deleted)

            If deletedRows IsNot Nothing Then
                For Each dr In deletedRows
                    dr.RejectChanges()
                    Add(New ExclusionZoneEntryInfo(Me, dr))
                Next
            End If

            ' Remove ExclusionZoneEntryInfo objects based on newly added table rows. Since these were never added
            ' to the DataView, there's no need to repove the row from the DataView with DataRow.Delete()
            For index As Integer = Count - 1 To 0 Step -1
                obj = Item(index)
                If obj.RowStatus = DataRowState.Added Then
                    Remove(obj)
                End If
            Next

            For Each dr In m_ds.Tables(TABLE_NAME).Select("", "", DataViewRowState.Added)
                dr.RejectChanges()
            Next

        End Sub

        ''' <summary>
        ''' This is the only way to sort, because SupportsSorting is False. Every move raises
        ''' ItemChanged through OnSetComplete.
        ''' </summary>
        Public Sub Sort()

            ' Shell sort the entries by their Low value
            ShellSort(List, List.Count)

        End Sub

        ''' <summary>
        ''' Gaps run 3, 2, 1. 3/2 is 1.5 and CInt rounds it to 2; then 2/2 gives 1; then CInt(0.5)
        ''' rounds to 0 and the loop ends. The last pass is a plain insertion sort, so the list
        ''' always ends up ordered by Low, but entries with equal Low may swap.
        ''' </summary>
        Private Sub ShellSort(ByVal list As IList, ByVal arraySize As Integer)
            Dim gap As Integer = 3
            Dim outer, inner As Integer
            While gap > 0

                For outer = 0 To arraySize - 1

                    ' hop backwards by gap size while
                    ' the inner element is greater than
                    ' the one "gap-elements" below it
                    inner = outer

                    ' Taken before shifting, because list(outer) is overwritten when larger items
                    ' move up.
                    Dim temp As ExclusionZoneEntryInfo = list(outer)

                    ' AndAlso stops before list(inner - gap) is read with a negative index.
                    While inner >= gap AndAlso _
                        list(inner - gap).Low > temp.Low

                        list(inner) = list(inner - gap)
                        inner -= gap

                    End While

                    list(inner) = temp

                Next

                If gap / 2 <> 0 Then
                    gap = CInt(gap / 2)
                ElseIf gap = 1 Then
                    gap = 0
                Else
                    gap = 1
                End If
            End While
        End Sub

#Region " Collection Members "

        Default Public ReadOnly Property Item(ByVal index As Integer) As ExclusionZoneEntryInfo
            Get
                Return CType(List(index), ExclusionZoneEntryInfo)
            End Get
        End Property
        Public Overloads Sub Add(ByVal LineItem As ExclusionZoneEntryInfo)
            List.Add(LineItem)
        End Sub
        Public Overloads Sub Remove(ByVal LineItem As ExclusionZoneEntryInfo)
            List.Remove(LineItem)
        End Sub
        ''' <summary>
        ''' Handler for the RemoveMe event; it takes the item out of the list only.
        ''' </summary>
        Private Sub RemoveChild(ByVal Child As ExclusionZoneEntryInfo)
            List.Remove(Child)
        End Sub
#End Region

#End Region

#Region " IBindingList Members "

        ' List Changed Event - allows Grid to update automatically
        Public Event ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Implements IBindingList.ListChanged


        ReadOnly Property SupportsChangeNotification() As Boolean Implements IBindingList.SupportsChangeNotification
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' With AllowNew False, grids do not call AddNew, which returns Nothing.
        ''' </summary>
        ReadOnly Property AllowNew() As Boolean Implements IBindingList.AllowNew
            Get
                Return False
            End Get
        End Property

        Public Function AddNew() As Object Implements IBindingList.AddNew

        End Function

        ''' <summary>
        ''' Grid editing is off, so values change only through the entry properties in code.
        ''' </summary>
        ReadOnly Property AllowEdit() As Boolean Implements IBindingList.AllowEdit
            Get
                Return False    ' Do not allow edit via Grid
            End Get
        End Property

        ReadOnly Property AllowRemove() As Boolean Implements IBindingList.AllowRemove
            Get
                Return False    ' Do not allow deletes via Grid
            End Get
        End Property

        ReadOnly Property SupportsSearching() As Boolean Implements IBindingList.SupportsSearching
            Get
                Return False
            End Get
        End Property

        ReadOnly Property SupportsSorting() As Boolean Implements IBindingList.SupportsSorting
            Get
                Return False    ' Do not allow sorts
            End Get
        End Property

        ReadOnly Property IsSorted() As Boolean Implements IBindingList.IsSorted
            Get
                Return False
            End Get
        End Property

        Sub AddIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements IBindingList.AddIndex
        End Sub

        Sub ApplySort(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection) Implements IBindingList.ApplySort
        End Sub

        Function Find(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer Implements IBindingList.Find
        End Function

        Sub RemoveIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements IBindingList.RemoveIndex
        End Sub

        Sub RemoveSort() Implements IBindingList.RemoveSort
        End Sub

        ''' <summary>
        ''' Returns the default value Ascending, and SortProperty returns Nothing, which fits
        ''' IsSorted being False.
        ''' </summary>
        ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements IBindingList.SortDirection
            Get
            End Get
        End Property

        ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements IBindingList.SortProperty
            Get
            End Get
        End Property

#End Region

#Region " CollectionBase Events "

        ''' <summary>
        ''' Reset makes bound grids reload the whole list after Clear.
        ''' </summary>
        Protected Overrides Sub OnClearComplete()
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
        End Sub

        ''' <summary>
        ''' Every inserted item gets a handler, including ones re-added by Undo.
        ''' </summary>
        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            ' When an item is added to the collection, hook up its RemoveMe event,
            ' which the item raises from CancelEdit, to this collection's
            ' RemoveChild method
            AddHandler CType(value, ExclusionZoneEntryInfo).RemoveMe, AddressOf Me.RemoveChild

            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
        End Sub

        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            RemoveHandler CType(value, ExclusionZoneEntryInfo).RemoveMe, AddressOf Me.RemoveChild
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
        End Sub

        Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
        End Sub

#End Region

    End Class

#End Region

End Namespace
