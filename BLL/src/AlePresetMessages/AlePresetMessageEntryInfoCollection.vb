' Holds preset-message entries built from the ALEPresetMessages table of a DataSet fetched through
' the data layer, and exposes them to data binding. One of the Get methods must run first, since
' Create, Update and Undo all work on the DataSet it stores. Entries call back here when their
' fields change, and the CollectionBase hooks turn inserts, removals, replacements and clears into
' ListChanged events. Undo reverses pending deletes and additions across the whole table, and Sort
' orders the list by message text.
Option Explicit On 

Imports DAL.DAlePresetMessages
Imports BLL.ConfigProperties
Imports System.ComponentModel
Imports System.Linq
Imports Constants

Namespace BLL.AlePresetMessages
Public Class AlePresetMessageEntryInfoCollection
	Inherits CollectionBase
	Implements IBindingList

	Private Const TABLE_NAME As String = "ALEPresetMessages"

	Private m_ds As DataSet

	Public Sub New()
		MyBase.New()
	End Sub

	' called from constitutent
	Public Sub PhoneBookEntryChanged(ByVal PresetMessageEntry As AlePresetMessageEntryInfo)
		Dim i As Integer
        ' IndexOf gives -1 for an entry no longer in the list, and that index is passed on
        ' unchanged.
        i = List.IndexOf(PresetMessageEntry)
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, i))
	End Sub

	Public Sub GetAllPresetMessageEntries(ByVal ConnectionString As String)
		Dim dr As DataRow

		Dim dl As New DAL.DAlePresetMessages(ConnectionString)
		' Replaces any earlier DataSet, but entries already in the list stay; each call appends
		' wrappers for the rows just loaded.
		m_ds = dl.SelectAllPresetMessages

		For Each dr In m_ds.Tables(TABLE_NAME).Rows
			Add(New AlePresetMessageEntryInfo(Me, dr))
		Next
	End Sub

	Public Sub GetPresetMessageEntries(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
		Dim dr As DataRow

		Dim dl As New DAL.DAlePresetMessages(ConnectionString)
		m_ds = dl.SelectPresetMessages(TransceiverID)

		For Each dr In m_ds.Tables(TABLE_NAME).Rows
			Add(New AlePresetMessageEntryInfo(Me, dr))
		Next
	End Sub

	' create an empty PresetMessageEntry object
	Public Function Create() As AlePresetMessageEntryInfo
		' Adding the row to the table first puts it in the Added state, so the new entry counts as
		' new and Undo will drop it.
		Dim dr As DataRow = m_ds.Tables(TABLE_NAME).NewRow
		m_ds.Tables(TABLE_NAME).Rows.Add(dr)

		Dim line As New AlePresetMessageEntryInfo(Me, dr)
		Add(line)
		Return line
	End Function

	Public Sub Update(ByVal ConnectionString As String)
		Dim dl As New DAL.DAlePresetMessages(ConnectionString)
		m_ds = dl.UpdatePresetMessages(m_ds)
	End Sub

	Public Sub Undo()
		'move all the deleted rows back
		Dim line As AlePresetMessageEntryInfo
		Dim dr As DataRow
		Dim i As Integer
		' Select returns an array, so rejecting changes inside the loop does not disturb it; each
		' restored row gets a fresh wrapper at the end of the list.
		For Each dr In m_ds.Tables(TABLE_NAME).Select("", "", DataViewRowState.Deleted)
			dr.RejectChanges()
			Add(New AlePresetMessageEntryInfo(Me, dr))
		Next

		'delete all the new rows from collection
		For i = Count - 1 To 0 Step -1
			line = Item(i)
			If line.RowStatus = DataRowState.Added Then
				Remove(line)
			End If
		Next
		' RejectChanges on an Added row takes it out of the table.
		For Each dr In m_ds.Tables(TABLE_NAME).Select("", "", DataViewRowState.Added)
			dr.RejectChanges()
		Next
	End Sub

	Public Sub Sort()
		' Each move goes through the list's setter and fires OnSetComplete, so bound views get one
		' ItemChanged per move.
		ShellSort(List, List.Count)
	End Sub

	Private Sub ShellSort(ByVal sortList As IList, ByVal arraySize As Integer)
		Dim i, j, increment As Integer
		Dim temp As AlePresetMessageEntryInfo
		' Gap sequence: 3, then 3/2 = 1.5 rounds to 2, then 2/2 = 1, then 1/2 = 0.5 rounds to even
		' 0, ending the loop after gaps 3, 2 and 1; the gap-1 pass is a plain insertion sort.
		increment = 3
		While increment > 0
			For i = 0 To arraySize - 1
				j = i
				temp = CType(sortList(i), AlePresetMessageEntryInfo)
				' Shifts earlier items up by one gap while their Message compares greater under
				' String.Compare's culture-aware order; empty messages come first.
				Do While (j >= increment) AndAlso (String.Compare(CType(sortList(j - increment), AlePresetMessageEntryInfo).Message, temp.Message) > 0)
					sortList(j) = sortList(j - increment)
					j = j - increment
				Loop
				sortList(j) = temp
			Next i
			If increment / 2 <> 0 Then
				increment = CInt(increment / 2)
			ElseIf increment = 1 Then
				increment = 0
			Else
				increment = 1
			End If
		End While
	End Sub

	Default Public ReadOnly Property Item(ByVal index As Integer) As AlePresetMessageEntryInfo
		Get
			Return CType(List(index), AlePresetMessageEntryInfo)
		End Get
	End Property

	Public Sub Add(ByVal LineItem As AlePresetMessageEntryInfo)
		List.Add(LineItem)
	End Sub

	Public Sub Remove(ByVal LineItem As AlePresetMessageEntryInfo)
		List.Remove(LineItem)
	End Sub

	''' <summary>
	''' Handler for each entry's RemoveMe event.
	''' </summary>
	Private Sub RemoveChild(ByVal Child As AlePresetMessageEntryInfo)
		List.Remove(Child)
	End Sub
	' END: Code Added for Demo

	'BEGIN Code added for Demo: Adding IBindingList Implementation
	Public Event ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Implements IBindingList.ListChanged

	Public ReadOnly Property SupportsChangeNotification() As Boolean Implements IBindingList.SupportsChangeNotification
		Get
			Return True
		End Get
	End Property

	''' <summary>
	''' With these False, binders are told not to add, edit or remove through the list; changes go
	''' through Create, the entry properties and Delete.
	''' </summary>
	Public ReadOnly Property AllowNew() As Boolean Implements IBindingList.AllowNew
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property AllowEdit() As Boolean Implements IBindingList.AllowEdit
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property AllowRemove() As Boolean Implements IBindingList.AllowRemove
		Get
			Return False
		End Get
	End Property

	Public Function AddNew() As Object Implements IBindingList.AddNew
	End Function

	Public ReadOnly Property SupportsSearching() As Boolean Implements IBindingList.SupportsSearching
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Binders are told sorting is unavailable, so ordering comes from Sort.
	''' </summary>
	Public ReadOnly Property SupportsSorting() As Boolean Implements IBindingList.SupportsSorting
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property IsSorted() As Boolean Implements IBindingList.IsSorted
		Get
			Return False
		End Get
	End Property

	Public Sub AddIndex(ByVal [property] As PropertyDescriptor) Implements IBindingList.AddIndex
	End Sub

	Public Sub ApplySort(ByVal [property] As PropertyDescriptor, ByVal direction As ListSortDirection) _
			Implements IBindingList.ApplySort

	End Sub

	Public Function Find(ByVal [property] As PropertyDescriptor, ByVal key As Object) As Integer _
			Implements IBindingList.Find
	End Function

	Public Sub RemoveIndex(ByVal [property] As PropertyDescriptor) Implements IBindingList.RemoveIndex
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
	''' Reset tells bound controls to reload the whole list.
	''' </summary>
	Protected Overrides Sub OnClearComplete()
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
	End Sub

	Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
		' Subscribing here and unsubscribing on removal keeps RemoveMe connected only while the
		' entry is in the list.
		AddHandler CType(value, AlePresetMessageEntryInfo).RemoveMe, AddressOf RemoveChild
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
	End Sub

	Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
		RemoveHandler CType(value, AlePresetMessageEntryInfo).RemoveMe, AddressOf RemoveChild
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
	End Sub

	Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
	End Sub
	'END Code added for Demo
End Class
End Namespace
