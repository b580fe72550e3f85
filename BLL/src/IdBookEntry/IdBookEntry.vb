' Wraps the rows of the "IDBookEntry" table in typed entry objects and keeps those entries in a
' list that data-bound controls can use. The collection loads a DataSet through the data-access
' class, using the connection string of its transceiver's parent. It wraps each row in an entry,
' and later saves or rolls back that same DataSet. Each entry reads and writes its own DataRow
' directly, turning nulls into defaults and converting the Selcall ID between a digit string and a
' packed number. Every setter raises a change event, which the collection turns into ListChanged
' so bound controls refresh. A Get method must load the DataSet before Create, Update or Undo can
' use it.
#Region " Option & Imports "

Option Explicit On 

Imports System.ComponentModel

#End Region

Namespace BLL.IdBookEntry

	Public Class IdBookEntryInfo
		Implements System.ComponentModel.IDataErrorInfo
		Implements System.ComponentModel.IEditableObject

		'''''''''''''''''''''''''
		' Support routine for ID So types are consistent
		''''''''''''''''''''''''
#Region " Support Routines "
		''' <summary>
		''' The getters of ID, TransceiverID and SelfID return this value when their column holds
		''' DBNull.
		''' </summary>
		Public Const SELF_ID_NA As Integer = -1	' Our Indication that the SelfID IS NA
		''' <summary>
		''' Used only to build the text of SelcallIDTooBigException here.
		''' </summary>
		Public Shared ReadOnly SELCALL_ID_MAX_DIGITS As Integer = 6
#End Region


		''''''''''''''''''''''''''
		' Property changed event
		''''''''''''''''''''''''''
#Region " Property changed events "

		Public Event IDChanged As EventHandler
		Public Event TransceiverIDChanged As EventHandler
		Public Event LabelChanged As EventHandler
		Public Event SelcallIDChanged As EventHandler
		Public Event SelfIDChanged As EventHandler
		Public Event FixedChanged As EventHandler
        Public Event PredialledSelcallChanged As EventHandler

		''' <summary>
		''' Each setter and Undo raise this after any change to the entry. The constructor routes it
		''' to the collection, which raises ListChanged for the entry's index.
		''' </summary>
		Public Event IdBookEntryChanged As EventHandler

#End Region

		''''''''''''''''''''''''''
		' Fields
		'''''''''''''''''''''''''
#Region " Fields and Table Column definitions "
		''' <summary>
		''' The owning collection: it gets change notifications, membership changes from Delete and
		''' Undo, and the Transceiver lookup.
		''' </summary>
		Private m_Container As IdBookEntryInfoCollection
		''' <summary>
		''' The backing row. All properties read and write it directly, so its RowState is the
		''' entry's edit state.
		''' </summary>
		Private m_Row As DataRow

		Public Const COL_ID As String = "ID"
		Public Const COL_TRANSCEIVER_ID As String = "TransceiverID"
		Public Const COL_LABEL As String = "Label"
		Public Const COL_SELCALL_ID As String = "SelcallID"
		Public Const COL_SELFID As String = "SelfID"
		Public Const COL_FIXED As String = "Fixed"
        Public Const COL_PREDIALLEDSELCALL As String = "PredialledSelcall"
#End Region

		''''''''''''
		' Constructor
		''''''''''''
#Region " Constructor "
		''' <summary>
		''' An entry built on a row in Added state, such as one from Create, starts with mIsNew
		''' True. Rows loaded from the database start with it False.
		''' </summary>
		Sub New(ByVal Parent As IdBookEntryInfoCollection, ByVal dr As DataRow)
			m_Container = Parent
			m_Row = dr
			mIsNew = (dr.RowState = DataRowState.Added)

			AddHandler Me.IdBookEntryChanged, AddressOf Me.OnIdBookEntryChanged	' Monitor changes to this entry
		End Sub

		Private Sub OnIdBookEntryChanged(ByVal sender As Object, ByVal e As EventArgs)
			' Raises ListChanged with ItemChanged at this entry's list index. If the entry is no
			' longer in the list, IndexOf gives -1.
			m_Container.IdBookEntryChanged(Me)
		End Sub
#End Region

		''''''''''''
		' Methods
		'''''
#Region " Methods "
		''' <summary>
		''' Marks the row deleted in the DataSet, so Update sends the delete, and drops the wrapper
		''' from the list. A row still in Added state is detached by Delete, so a later Undo on this
		''' entry matches none of its cases.
		''' </summary>
		Public Sub Delete()
			m_Row.Delete()
			m_Container.Remove(Me)
		End Sub

		''' <summary>
		''' Reverses this entry's pending change according to its row state. Deleted puts the entry
		''' back in the list and restores the row. Modified restores the original values. Added
		''' takes the entry out of the list, and RejectChanges then detaches the row from its table.
		''' </summary>
		Public Sub Undo()
			Dim state As DataRowState
			state = Me.RowStatus
			' The entry is re-added before RejectChanges, so the ItemAdded notification comes
			' before the row is restored.
			If state = DataRowState.Deleted Then
				m_Container.Add(Me)
				m_Row.RejectChanges()
				RaiseEvent IdBookEntryChanged(Me, New EventArgs)
			ElseIf state = DataRowState.Modified Then
				m_Row.RejectChanges()
				RaiseEvent IdBookEntryChanged(Me, New EventArgs)
			ElseIf state = DataRowState.Added Then
				m_Container.Remove(Me)
				m_Row.RejectChanges()
			End If
		End Sub
#End Region


		''''''''''''''''
		' Properties
		'''''''''''''
#Region " Properties "
		Public ReadOnly Property Parent() As IdBookEntryInfoCollection
			Get
				Return m_Container
			End Get
		End Property

		Public ReadOnly Property RowStatus() As DataRowState
			Get
				RowStatus = m_Row.RowState
			End Get
		End Property

		''' <summary>
		''' The value is read through its string form and parsed. An empty column reads as
		''' SELF_ID_NA.
		''' </summary>
		Public Property ID() As Integer
			Get
                If m_Row(COL_ID) Is DBNull.Value Then
                    Return SELF_ID_NA
                Else
				    Return CInt(m_Row(COL_ID).ToString)
                End If
			End Get
			Set(ByVal Value As Integer)
				m_Row(COL_ID) = Value
				RaiseEvent IDChanged(Me, New EventArgs)
				RaiseEvent IdBookEntryChanged(Me, New EventArgs)
			End Set
		End Property

		Public Property TransceiverID() As Integer
			Get
				If m_Row(COL_TRANSCEIVER_ID) Is DBNull.Value Then
					Return SELF_ID_NA
				Else
					Return CType(m_Row(COL_TRANSCEIVER_ID).ToString, Integer)
				End If
			End Get
			Set(ByVal Value As Integer)
				m_Row(COL_TRANSCEIVER_ID) = Value
				RaiseEvent TransceiverIDChanged(Me, New EventArgs)
				RaiseEvent IdBookEntryChanged(Me, New EventArgs)
			End Set
		End Property

		Public Property Label() As String
			Get
				If m_Row(COL_LABEL) Is DBNull.Value Then
					Return String.Empty
				Else
					Return m_Row(COL_LABEL).ToString
				End If
			End Get
			Set(ByVal Value As String)
				m_Row(COL_LABEL) = Value
				RaiseEvent LabelChanged(Me, New EventArgs)
				RaiseEvent IdBookEntryChanged(Me, New EventArgs)
			End Set
		End Property

		''' <summary>
		''' The column holds the packed number from EncodeSelcallID, and the getter decodes it back
		''' to 4 or 6 hex digits. Examples: "12" is stored as &amp;HF0012 and reads back as "0012".
		''' </summary>
		Public Property SelcallID() As String
			Get
				If m_Row(COL_SELCALL_ID) Is DBNull.Value Then
					Return String.Empty
				Else
					Return DecodeSelcallID(CLng(m_Row(COL_SELCALL_ID)))
				End If
			End Get
			Set(ByVal Value As String)
				m_Row(COL_SELCALL_ID) = EncodeSelcallID(Value)
				RaiseEvent SelcallIDChanged(Me, New EventArgs)
				RaiseEvent IdBookEntryChanged(Me, New EventArgs)
			End Set
		End Property
		''' <summary>
		''' Packs the digits one nibble each behind a leading F marker. Input of 4 or fewer
		''' characters is padded to 4, and longer input is padded to 6. Trace for "12": it pads to
		''' "0012", then &amp;HF becomes &amp;HF0, &amp;HF00, &amp;HF001 and &amp;HF0012. Six digits
		''' such as "123456" give &amp;HF123456. Each character is parsed with Long.Parse as a
		''' decimal digit. An empty string encodes as &amp;HF0000.
		''' </summary>
		Shared Public Function EncodeSelcallID(ByVal value As String) As Long
			' value is a 4-6 digit hex digits.  The first digit should be Msb of the Msw, so the F is to make sure that the Msb is set.
			Dim Result As Long = &H0000000F

			If value.Length <= 4 Then	'
				value = value.PadLeft(4, "0"c)
			Else
				value = value.PadLeft(6, "0"c)
			End If

			Dim i As Integer
			For i = 0 To value.Length - 1
				Result <<= 4	' Lshift to allow for new value
				Result += Long.Parse(value.Substring(i, 1))	' add in encoded Hex digit
			Next

			Return Result
		End Function

		''' <summary>
		''' Finds the F marker to decide the length. An F at bits 16-19 means 4 digits: &amp;HF0012
		''' gives "0012". Otherwise an F at bits 24-27 means 6 digits: &amp;HF123456 gives "123456".
		''' With neither marker, the low 4 hex digits are returned.
		''' </summary>
		Shared Public Function DecodeSelcallID(ByVal value As Long) As String
			If (value And &HF0000) = &HF0000& Then
				Return Microsoft.VisualBasic.Hex(value And &HFFFF&).PadLeft(4, "0"c)
			ElseIf (value And &HF000000) = &HF000000& Then
				Return Microsoft.VisualBasic.Hex(value And &HFFFFFF&).PadLeft(6, "0"c)
			Else
				Return Microsoft.VisualBasic.Hex(value And &HFFFF&).PadLeft(4, "0"c)
			End If

		End Function

		Public Property SelfID() As Integer
			Get
				If m_Row(COL_SELFID) Is DBNull.Value Then
					Return SELF_ID_NA
				Else
					Return CType(m_Row(COL_SELFID), Integer)
				End If
			End Get
			Set(ByVal Value As Integer)
				m_Row(COL_SELFID) = Value
				RaiseEvent SelfIDChanged(Me, New EventArgs)
				RaiseEvent IdBookEntryChanged(Me, New EventArgs)
			End Set
		End Property
		Public Property Fixed() As Boolean
			Get
				If m_Row(COL_FIXED) Is DBNull.Value Then
					Return False
				Else
					Return CType(m_Row(COL_FIXED), Boolean)
				End If
			End Get
			Set(ByVal Value As Boolean)
				m_Row(COL_FIXED) = Value
				RaiseEvent FixedChanged(Me, New EventArgs)
				RaiseEvent IdBookEntryChanged(Me, New EventArgs)
			End Set
		End Property
        Public Property PredialledSelcall() As Boolean
            Get
                If m_Row(COL_PREDIALLEDSELCALL) Is DBNull.Value Then
                    Return False
                Else
                    Return CType(m_Row(COL_PREDIALLEDSELCALL), Boolean)
                End If
            End Get
            Set(ByVal Value As Boolean)
                m_Row(COL_PREDIALLEDSELCALL) = Value
                RaiseEvent PredialledSelcallChanged(Me, New EventArgs)
                RaiseEvent IdBookEntryChanged(Me, New EventArgs)
            End Set
        End Property

		''' <summary>
		''' Comes from the owning collection and is not stored per entry.
		''' </summary>
		Public ReadOnly Property Transceiver() As BLL.Transceiver.TransceiverInfo
			Get
				Return m_Container.Transceiver
			End Get
		End Property

#End Region

		''''''''''''
		' Functions to support the DELETE option on the parent grid
		'''''''''''''
#Region " DeleteMe support "
		''' <summary>
		''' Raised by CancelEdit for a new entry. The collection subscribes RemoveChild when the
		''' entry is inserted and unsubscribes it when the entry is removed.
		''' </summary>
		Friend Event RemoveMe(ByVal LineItem As IdBookEntryInfo)
#End Region

		'''''''''''''''''''''''''''
		' Support routines to implement IEditableObject
		'''''''''''''''''''''''''''
#Region " IEditableObject "
		''' <summary>
		''' Only records that an edit is open. BeginEdit keeps no snapshot of field values.
		''' </summary>
		Private mEditing As Boolean
		''' <summary>
		''' mIsNew starts True only for an entry whose row is in Added state when it is built, as
		''' with Create. A CancelEdit before any EndEdit then raises RemoveMe, and the collection
		''' drops the entry from the list. Its DataRow is left untouched.
		''' </summary>
		Private mIsNew As Boolean = True
		Private mOldProduct As String
		Private mOldPrice As Double
		Private mOldQuantity As Integer

		Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
			If mEditing Then Exit Sub
			mEditing = True
		End Sub

		''' <summary>
		''' Restores no field values. Apart from clearing mEditing, its only effect is to ask the
		''' collection to drop a new entry that was never committed.
		''' </summary>
		Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
			mEditing = False

			If mIsNew Then
				mIsNew = False
				RaiseEvent RemoveMe(Me)
			End If
		End Sub

		''' <summary>
		''' Once EndEdit has run, a later CancelEdit no longer removes the entry.
		''' </summary>
		Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
			mEditing = False
			mIsNew = False
		End Sub
#End Region


		''''''''''''''''''''''''
		' IDataErrorInfo Implementation
		'''''''''''''''''''''''''
#Region " IDataErrorInfo "
		''' <summary>
		''' Both IDataErrorInfo members return empty strings, so bound controls see no validation
		''' errors.
		''' </summary>
		Private ReadOnly Property Error1() As String Implements System.ComponentModel.IDataErrorInfo.Error
			Get
				Return ""
			End Get
		End Property

		Private ReadOnly Property Item(ByVal columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
			Get
				Return ""
			End Get
		End Property
#End Region


	End Class

	''' <summary>
	''' Holds the entries of one transceiver. The list is the binding surface, and m_ds is the
	''' change-tracked data that Update saves and Undo rolls back.
	''' </summary>
	Public Class IdBookEntryInfoCollection
		Inherits CollectionBase
		Implements System.ComponentModel.IBindingList

		Private Const TABLE_NAME As String = "IDBookEntry"
		''' <summary>
		''' Stays Nothing until GetAllIdBookEntries or GetIdBookEntries runs. Create, Update and
		''' Undo all dereference it.
		''' </summary>
		Dim m_ds As DataSet
		Dim m_Transceiver As BLL.Transceiver.TransceiverInfo

		Sub New(ByVal Transceiver As BLL.Transceiver.TransceiverInfo)
			m_Transceiver = Transceiver
		End Sub

		Public Sub IdBookEntryChanged(ByVal IdBook As IdBookEntryInfo)
			RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, List.IndexOf(IdBook)))
		End Sub

        ''' <summary>
        ''' The list is not cleared first, so entries already present stay beside the newly loaded
        ''' ones, and m_ds is replaced.
        ''' </summary>
        Public Sub GetAllIdBookEntries()
            Dim row As DataRow
            Dim conn As String = m_Transceiver.Parent.ConnectionString
            Dim d As New DAL.DIdBookEntry(conn)

            m_ds = d.SelectAllIdBookEntries()

            For Each row In m_ds.Tables(TABLE_NAME).Rows
                Add(New IdBookEntryInfo(Me, row))
            Next
        End Sub

		Public Sub GetIdBookEntries(ByVal TransceiverID As Integer)
			Dim row As DataRow
			Dim conn As String = m_Transceiver.Parent.ConnectionString
			Dim d As New DAL.DIdBookEntry(conn)

			m_ds = d.SelectIdBookEntries(TransceiverID)

			For Each row In m_ds.Tables(TABLE_NAME).Rows
				Add(New IdBookEntryInfo(Me, row))
			Next
		End Sub

		''' <summary>
		''' Compares against the decoded, padded form. An entry stored from "12" reads back as
		''' "0012", so passing "12" does not match it.
		''' </summary>
		Public Function DoesSelcallIDExist(ByVal SelcallID As String) As Boolean
            Dim i As Integer

            For i = 0 To Count - 1
				If Me.Item(i).SelcallID = SelcallID Then
					Return True
				End If
			Next
			Return False	' No entry matched
		End Function

		''' <summary>
		''' Skips the given entry by reference, so an entry is not reported as clashing with its own
		''' Selcall ID.
		''' </summary>
		Public Function DoesSelcallIDExist(ByVal idbookentry As IdBookEntryInfo)
			Dim i As Integer

			For i = 0 To Count - 1
				If Me.Item(i) IsNot idbookentry AndAlso Me.Item(i).SelcallID = idbookentry.SelcallID Then
					Return True
				End If
			Next
			Return False	' No entry matched
		End Function
		Public Function DoesSelcallIDExist(ByVal SelcallID As String, ByVal EntryToSkip As IdBookEntryInfo)
			Dim i As Integer

			For i = 0 To Count - 1
				If Me.Item(i) IsNot EntryToSkip AndAlso Me.Item(i).SelcallID = SelcallID Then
					Return True
				End If
			Next
			Return False	' No entry matched
		End Function

		''' <summary>
		''' Matches on ID, not SelfID, and returns the first match or Nothing. Entries whose ID is
		''' null read as -1, so asking for -1 returns the first of those.
		''' </summary>
		Public Function GetSelfID(ByVal ID As Integer) As IdBookEntryInfo
			Dim Result As IdBookEntryInfo
			Dim i As Integer

			For i = 0 To Count - 1
				Result = Me.Item(i)
				If Result.ID = ID Then
					Return Result
				End If
			Next
			Return Nothing
		End Function

		''' <summary>
		''' Adding the row to its table puts it in Added state before the wrapper is built, which
		''' makes the entry new for CancelEdit. List.Add then raises ItemAdded.
		''' </summary>
		Public Function Create() As IdBookEntryInfo
			Dim row As DataRow
			row = m_ds.Tables(TABLE_NAME).NewRow
			m_ds.Tables(TABLE_NAME).Rows.Add(row)

			Dim IdBookEntryInfo As New IdBookEntryInfo(Me, row)
			Add(IdBookEntryInfo)    ' Make this effective in our list as well

			Return IdBookEntryInfo
		End Function

		Public Sub Update()
			Dim conn As String = m_Transceiver.Parent.ConnectionString
			Dim d As New DAL.DIdBookEntry(conn)

			' The returned DataSet replaces m_ds and becomes the one that later Create and Undo
			' work on.
			m_ds = d.UpdateIdBookEntries(m_ds)
		End Sub

		''' <summary>
		''' The order matters. Deleted rows are collected and restored first, because after the
		''' table's RejectChanges the Deleted filter would find nothing. Added entries are found by
		''' RowStatus before that call too, since their rows are detached afterwards. Restored rows
		''' get new wrappers, not the ones Delete removed.
		''' </summary>
		Public Sub Undo()
			Dim IdBookEntry As IdBookEntryInfo
			Dim row As DataRow
			Dim deletedRows As DataRow()
			Dim i As Integer

			'Restore any deleted rows
			deletedRows = m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Deleted)
			If deletedRows IsNot Nothing Then
				For Each row In deletedRows
					row.RejectChanges()
					Add(New IdBookEntryInfo(Me, row))
				Next
			End If

			' Walks backwards so removing an item does not shift the indexes still to be visited.
			For i = Count - 1 To 0 Step -1
				IdBookEntry = Me.Item(i)
				If IdBookEntry.RowStatus = DataRowState.Added Then
					Remove(IdBookEntry)
				End If
			Next
			m_ds.Tables(TABLE_NAME).RejectChanges()
			' A single Reset tells bound controls to reread the whole list after these bulk
			' changes.
			RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
		End Sub

		''' <summary>
		''' Sorts ascending by Label with String.Compare. Equal labels may change their relative
		''' order.
		''' </summary>
		Public Sub Sort()
			ShellSort(List, List.Count)
		End Sub


		'*************************************
		'ShellSort:
		'   implementation of Shell's Sort
		'*************************************
		Private Sub ShellSort(ByVal list As IList, ByVal arraySize As Int32)
			' Each gap is halved through CInt, which rounds halves to even. That makes the gaps 3,
			' 2 and 1, and the loop stops when CInt(0.5) gives 0. The last pass, with gap 1, is a
			' plain insertion sort, so it leaves the list fully ordered.
			Dim gap As Integer = 3
			Do While gap > 0
				Dim i As Integer
				For i = 0 To arraySize - 1
					Dim j As Integer = i
					Dim temp As IdBookEntryInfo = list(i)
					Do While j >= gap AndAlso String.Compare(DirectCast(list(j - gap), IdBookEntryInfo).Label, temp.Label) > 0
						' Each write through the IList goes to OnSetComplete, so every move raises
						' ItemChanged.
						list(j) = list(j - gap)
						j -= gap
					Loop
					list(j) = temp
				Next
				If gap / 2 <> 0 Then
					gap = CInt(gap / 2)    'These numbers can be adjusted to fit your situation.
				Else
					If gap = 1 Then
						gap = 0
					Else
						gap = 1
					End If
				End If
			Loop
		End Sub

		Default Public ReadOnly Property Item(ByVal index As Integer) As IdBookEntryInfo
			Get
				Return CType(List(index), IdBookEntryInfo)
			End Get
		End Property

		Public Sub Add(ByVal LineItem As IdBookEntryInfo)
			List.Add(LineItem)
		End Sub

		Public Sub Remove(ByVal LineItem As IdBookEntryInfo)
			List.Remove(LineItem)
		End Sub

		Private Sub RemoveChild(ByVal Child As IdBookEntryInfo)
			List.Remove(Child)
		End Sub

		Public ReadOnly Property Transceiver() As BLL.Transceiver.TransceiverInfo
			Get
				Return m_Transceiver
			End Get
		End Property

		'********************************
		' IBindingList support
		'*******************************

		Public Event ListChanged As System.ComponentModel.ListChangedEventHandler Implements System.ComponentModel.IBindingList.ListChanged

		Public ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
			Get
				Return True
			End Get
		End Property

		''' <summary>
		''' Through IBindingList, bound controls may not add, edit or remove rows, and they get no
		''' searching or sorting. Entries are added with Create and ordered with Sort.
		''' </summary>
		Public ReadOnly Property AllowNew() As Boolean Implements System.ComponentModel.IBindingList.AllowNew
			Get
				Return False
			End Get
		End Property

		Public ReadOnly Property AllowEdit() As Boolean Implements System.ComponentModel.IBindingList.AllowEdit
			Get
				Return False
			End Get
		End Property

		Public ReadOnly Property AllowRemove() As Boolean Implements System.ComponentModel.IBindingList.AllowRemove
			Get
				Return False
			End Get
		End Property

		''' <summary>
		''' Returns Nothing, which is consistent with AllowNew being False.
		''' </summary>
		Public Function AddNew() As Object Implements System.ComponentModel.IBindingList.AddNew
		End Function

		Public ReadOnly Property SupportsSearching() As Boolean Implements System.ComponentModel.IBindingList.SupportsSearching
			Get
				Return False
			End Get
		End Property

		Public ReadOnly Property SupportsSorting() As Boolean Implements System.ComponentModel.IBindingList.SupportsSorting
			Get
				Return False
			End Get
		End Property

		Public ReadOnly Property IsSorted() As Boolean Implements System.ComponentModel.IBindingList.IsSorted
			Get
				Return False
			End Get
		End Property

		Public Sub AddIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.AddIndex

		End Sub

		Public Sub ApplySort(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection) Implements System.ComponentModel.IBindingList.ApplySort

		End Sub

		Public Function Find(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find

		End Function

		Public Sub RemoveIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex

		End Sub

		Public Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort

		End Sub

		Public ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
			Get

			End Get
		End Property

		Public ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
			Get

			End Get
		End Property

		Protected Overrides Sub OnClearComplete()
			RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
		End Sub

		Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
			' Subscribing here means a new entry's CancelEdit can remove it from this list.
			' OnRemoveComplete undoes the subscription.
			AddHandler DirectCast(value, BLL.IdBookEntry.IdBookEntryInfo).RemoveMe, AddressOf RemoveChild
			RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
		End Sub

		Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
			RemoveHandler DirectCast(value, BLL.IdBookEntry.IdBookEntryInfo).RemoveMe, AddressOf RemoveChild
			RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
		End Sub

		Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
			RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
		End Sub

	End Class

	Public Class SelcallIDTooBigException
		Inherits ApplicationException

		Overrides ReadOnly Property Message() As String
			Get
				' Assigning to the property's own name sets its return value, for example "Selcall
				' ID must be no greater than 6 digits".
				message = "Selcall ID must be no greater than " & IdBookEntryInfo.SELCALL_ID_MAX_DIGITS & " digits"
			End Get
		End Property
	End Class

End Namespace
