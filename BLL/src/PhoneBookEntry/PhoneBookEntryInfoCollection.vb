Imports System.ComponentModel

Namespace BLL.PhoneBookEntry
''' <summary>
''' Same pattern as the menu lock collection for the "PhoneBookEntry" table, plus a sort by label. A
''' Get method must run before Create, Update or Undo, which all use the loaded DataSet.
''' </summary>
Public Class PhoneBookEntryInfoCollection
	Inherits CollectionBase
	Implements IBindingList

#Region "Private variables"
	Private Const TABLE_NAME As String = "PhoneBookEntry"
	Private m_ConnString As String = String.Empty
	Private m_ds As DataSet
#End Region

#Region "Constructor"
	Public Sub New(ByRef ConnString As String)
		m_ConnString = ConnString
	End Sub
#End Region

#Region "Private methods"
	''' <summary>
	''' Called by an entry after any field change. An entry no longer in the list gives index -1.
	''' </summary>
	Public Sub PhoneBookEntryChanged(ByVal PhoneBookEntry As PhoneBookEntryInfo)
		Dim index As Integer = List.IndexOf(PhoneBookEntry)
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
	End Sub
#End Region

#Region "Public methods"
	''' <summary>
	''' Appends without clearing the list, and replaces the held DataSet.
	''' </summary>
	Public Sub GetAllPhoneBookEntries()
		Dim dl As DAL.DPhoneBookEntry = New DAL.DPhoneBookEntry(m_ConnString)
		Dim dr As DataRow
		m_ds = dl.SelectAllPhoneBookEntries
		For Each dr In m_ds.Tables(TABLE_NAME).Rows
			Me.Add(New PhoneBookEntryInfo(Me, dr))
		Next
	End Sub

	Public Sub GetPhoneBookEntries(ByVal TransceiverID As Integer)
		Dim dl As DAL.DPhoneBookEntry = New DAL.DPhoneBookEntry(m_ConnString)
		Dim dr As DataRow
		m_ds = dl.SelectPhoneBookEntries(TransceiverID)
		For Each dr In m_ds.Tables(TABLE_NAME).Rows
			Me.Add(New PhoneBookEntryInfo(Me, dr))
		Next
	End Sub

	Public Function Create() As PhoneBookEntryInfo
		Dim dr As DataRow = m_ds.Tables(TABLE_NAME).NewRow
		Dim PhoneBookEntry As PhoneBookEntryInfo
		' The row is added first so the entry reads Added until saved. No defaults are set: unless
		' the table defines them, ID and TransceiverID read -1 and Label and PhoneNumber read
		' empty.
		m_ds.Tables(TABLE_NAME).Rows.Add(dr)
		PhoneBookEntry = New PhoneBookEntryInfo(Me, dr)
		Me.Add(PhoneBookEntry)
		Return PhoneBookEntry
	End Function

	Public Sub Update()
		Dim dl As DAL.DPhoneBookEntry = New DAL.DPhoneBookEntry(m_ConnString)
		m_ds = CType(dl.UpdatePhoneBookEntries(m_ds), DataSet)
	End Sub

	Public Sub Undo()
		'********************************************************************************
		'* Purpose:
		'*		Undo all of the pending changes that have been made to the
		'*	collection. This is only a local undo. Need to
		'*	call the calling forms after calling UNDO to refresh the grid.
		'********************************************************************************
		'Restore any rows marked for deletion
		Dim dr As DataRow
		' Select returns the table's own rows that are marked deleted. Each deleted row gets a new
		' wrapper appended at the end.
		Dim deletedRows As DataRow() = m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Deleted)
		If deletedRows IsNot Nothing Then
			For Each dr In deletedRows
				dr.RejectChanges()
				'need to add this row back as a PhoneBookEntryInfo object
				Me.Add(New PhoneBookEntryInfo(Me, dr))
			Next
		End If

		'Remove any rows marked as added
		Dim PhoneBookEntry As PhoneBookEntryInfo
		Dim i As Integer
		' Walks backwards so each Remove does not shift an item past the loop.
		For i = Count - 1 To 0 Step -1
			PhoneBookEntry = Me(i)
			If PhoneBookEntry.RowStatus = DataRowState.Added Then
				Me.Remove(PhoneBookEntry)
			End If

		Next
		'Drop added rows and revert modified rows in the table
		m_ds.Tables(TABLE_NAME).RejectChanges()
	End Sub
#End Region

#Region "Sort"
	''' <summary>
	''' Reorders only the list, not the table rows. Every move goes through the indexer, so bound
	''' controls get one ItemChanged per move.
	''' </summary>
	Public Sub Sort()

		ShellSort(List, List.Count)

	End Sub

	Private Sub ShellSort(ByVal sortList As System.Collections.IList, ByVal arraySize As Integer)

		' The gap sequence is 3, 2, 1. gap / 2 is floating division and CInt rounds half to even,
		' so 1.5 becomes 2 and 0.5 becomes 0, which ends the loop. The last pass with gap 1 is a
		' plain insertion sort, so the result is fully ordered whatever the earlier gaps were.
		Dim gap As Integer = 3
		Dim outer As Integer
		Dim inner As Integer
		Dim temp As PhoneBookEntryInfo

		Do While gap > 0
			For outer = 0 To arraySize - 1
				inner = outer
				temp = CType(sortList.Item(outer), PhoneBookEntryInfo)
				Do While inner >= gap AndAlso _
					String.Compare(CType(sortList.Item(inner - gap), PhoneBookEntryInfo).Label, temp.Label) > 0
					sortList(inner) = sortList(inner - gap)
					inner -= gap
				Loop
				sortList(inner) = temp
			Next outer
			If gap / 2 <> 0 Then
				gap = CInt(gap / 2)
			ElseIf gap = 1 Then
				gap = 0
			Else
				gap = 1
			End If
		Loop

	End Sub
#End Region

#Region "CollectionBase Implementation"
	Default Public ReadOnly Property Item(ByVal index As Integer) As PhoneBookEntryInfo
		Get
			Return CType(List.Item(index), PhoneBookEntryInfo)
		End Get
	End Property

	Public Sub Add(ByVal LineItem As PhoneBookEntryInfo)
		List.Add(LineItem)
	End Sub

	Public Sub Remove(ByVal LineItem As PhoneBookEntryInfo)
		List.Remove(LineItem)
	End Sub

	Private Sub RemoveChild(ByVal Child As PhoneBookEntryInfo)
		List.Remove(Child)
	End Sub
#End Region

#Region "InterfaceSub"
'-------Collection events/properties used by data binding----------
	Public Event ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) _
		Implements IBindingList.ListChanged

	'---- Properties ----
	Public ReadOnly Property SupportsChangeNotification() As Boolean _
		Implements IBindingList.SupportsChangeNotification
		Get
			'Yes, PhoneBookEntryInfoCollection supports Change notification
			Return True
		End Get
	End Property

	''' <summary>
	''' AllowNew, AllowEdit and AllowRemove return False, so a bound grid never adds, edits or
	''' removes entries through its own interface.
	''' </summary>
	Public ReadOnly Property AllowNew() As Boolean _
		Implements IBindingList.AllowNew
		Get
			'No, PhoneBookEntryInfoCollection does not allow 
			'         add through a bound grid.
			Return False
		End Get
	End Property

	Public ReadOnly Property AllowEdit() As Boolean _
		Implements IBindingList.AllowEdit
		Get
			'No, PhoneBookEntryInfoCollection does not allow direct edit.
			Return False
		End Get
	End Property

	Public ReadOnly Property AllowRemove() As Boolean _
		Implements IBindingList.AllowRemove
		Get
			'No, PhoneBookEntryInfoCollection does not allow remove 
			'        though a bound grid.
			Return False
		End Get
	End Property

	'---- Methods ----
	Public Function AddNew() As Object _
		Implements IBindingList.AddNew
		' Not supported by this collection
	End Function

	Public ReadOnly Property SupportsSearching() As Boolean _
		Implements IBindingList.SupportsSearching
		Get
			'No, No Search
			Return False
		End Get
	End Property

	Public ReadOnly Property SupportsSorting() As Boolean _
		Implements IBindingList.SupportsSorting
		Get
			'No, No Sort
			Return False
		End Get
	End Property

	Public ReadOnly Property IsSorted() As Boolean _
		Implements IBindingList.IsSorted
		Get
			'No, No Sort
			Return False
		End Get
	End Property

	Public Sub AddIndex(ByVal [property] As PropertyDescriptor) _
		Implements IBindingList.AddIndex
		' Not supported by this collection
	End Sub

	Public Sub ApplySort(ByVal [property] As PropertyDescriptor, ByVal direction As ListSortDirection) _
		Implements IBindingList.ApplySort
		' Not supported by this collection
	End Sub

	Public Function Find(ByVal [property] As PropertyDescriptor, ByVal key As Object) As Integer _
		Implements IBindingList.Find
		' Not supported by this collection
	End Function

	Public Sub RemoveIndex(ByVal [property] As PropertyDescriptor) _
		Implements IBindingList.RemoveIndex
		' Not supported by this collection
	End Sub

	Public Sub RemoveSort() _
		Implements IBindingList.RemoveSort
		' Not supported by this collection
	End Sub

	Public ReadOnly Property SortDirection() As ListSortDirection _
		Implements IBindingList.SortDirection
		Get
			' Not supported by this collection
		End Get
	End Property

	Public ReadOnly Property SortProperty() As PropertyDescriptor _
		Implements IBindingList.SortProperty
		Get
			' Not supported by this collection
		End Get
	End Property
#End Region

#Region "Overrides"
	Protected Overrides Sub OnClearComplete()
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
	End Sub

	''' <summary>
	''' Subscribes to RemoveMe so that CancelEdit on a new entry takes it out of this list. The
	''' handler is detached when the entry leaves the list.
	''' </summary>
	Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
		AddHandler CType(value, PhoneBookEntryInfo).RemoveMe, _
			AddressOf RemoveChild
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
	End Sub

	Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
		RemoveHandler CType(value, PhoneBookEntryInfo).RemoveMe, AddressOf RemoveChild
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
	End Sub

	''' <summary>
	''' Raised for each indexer assignment, including every move made by Sort.
	''' </summary>
	Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
	End Sub
#End Region

End Class
End Namespace
