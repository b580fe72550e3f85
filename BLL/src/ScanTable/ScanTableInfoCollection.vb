' Holds the ScanTableInfo items of one transceiver, each wrapping a row of the ScanTable table in
' a DataSet loaded through DScanTable. GetScanTables has to run first, because m_ds is set there
' and Create, Update and Undo all use it. Items report their edits back through ScanTableChanged
' and ScanTableModified, which become ListChanged for data binding and ScanTableChangedEvent for
' channel membership. The CollectionBase hooks keep ListChanged in step with inserts and removals,
' and they hook or unhook each item's RemoveMe.
Imports System.ComponentModel
Imports DAL

Namespace BLL.ScanTable
Public Class ScanTableInfoCollection
	Inherits CollectionBase
	Implements IBindingList

	Private Const TABLE_NAME As String = "ScanTable"

	Private m_ds As DataSet
	''' <summary>
	''' Supplies the connection string and, through ScanTableInfo, the channel list used to resolve
	''' channel IDs.
	''' </summary>
	Private m_Transceiver As BLL.Transceiver.TransceiverInfo

	''' <summary>
	''' Reports a channel joining or leaving a numbered scan table, separate from ListChanged, which
	''' reports edits to items.
	''' </summary>
	Public Event ScanTableChangedEvent(ByVal channel As BLL.Channel.ChannelInfo, ByVal ScanTableNumber As Integer, ByVal Operation As ScanTableOperation)

	Public Sub New(ByVal transceiver As BLL.Transceiver.TransceiverInfo)
		' Set the reference to the parent
		m_Transceiver = transceiver
	End Sub

	Public Sub ScanTableChanged(ByVal ScanTable As ScanTableInfo)
		Dim ndx As Integer

		' IndexOf gives -1 for an item that is not in the list, for example one already taken out
		' by Delete, and that -1 is sent as the changed index.
		ndx = List.IndexOf(ScanTable)
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, ndx))
	End Sub

	Public Sub ScanTableModified(ByVal channel As BLL.Channel.ChannelInfo, ByVal ScanTableNumber As Integer, _
										ByVal Operation As ScanTableOperation)
		RaiseEvent ScanTableChangedEvent(channel, ScanTableNumber, Operation)
	End Sub

	''' <summary>
	''' Existing items are not cleared; each call replaces m_ds and appends one new item for every
	''' row returned.
	''' </summary>
	Public Sub GetScanTables(ByVal TransceiverID As Integer)
		Dim dr As DataRow
		Dim xs As New DScanTable(m_Transceiver.Parent.ConnectionString)

		m_ds = xs.SelectScanTableEntries(TransceiverID)
		For Each dr In m_ds.Tables(TABLE_NAME).Rows
			Me.Add(New ScanTableInfo(Me, dr))
		Next
	End Sub

	''' <summary>
	''' A linear search that must match both the channel ID and the table number. With items
	''' (channel 5, table 1) and (channel 5, table 2), channel 5 and table 2 gives True, while table
	''' 3 gives False.
	''' </summary>
	Public Function InScanTable(ByVal channel As BLL.Channel.ChannelInfo, ByVal scanTableNumber As Integer) As Boolean
		Dim ndx As Integer

		For ndx = 0 To Me.Count - 1
			If channel.ID = Me.Item(ndx).ChannelID AndAlso _
			  Me.Item(ndx).ScanTableNumber = scanTableNumber Then
				Return True
			End If
		Next

		Return False
	End Function

	Public Function GetScanTable(ByVal channel As BLL.Channel.ChannelInfo, ByVal scanTableNumber As Integer) As ScanTableInfo
		Dim ndx As Integer

		For ndx = 0 To Me.Count - 1
			If channel.ID = Me.Item(ndx).ChannelID AndAlso _
			  Me.Item(ndx).ScanTableNumber = scanTableNumber Then
				Return Me.Item(ndx)
			End If
		Next

		Return Nothing
	End Function

	''' <summary>
	''' Counts the items with this table number, whatever their channel; items (5,1), (7,1) and
	''' (5,2) give 2 for table 1 and 0 for table 4.
	''' </summary>
	Public Function NumberOfScanTables(ByVal scanTableNumber As Integer) As Integer
		Dim total As Integer = 0
		Dim ndx As Integer
		Dim scanTable As ScanTableInfo
		For ndx = 0 To Me.Count - 1
			scanTable = Me.Item(ndx)
			If scanTable.ScanTableNumber = scanTableNumber Then
				total += 1
			End If
		Next
		Return total
	End Function

	Public Function GetScanTable(ByVal channelID As Integer, ByVal scanTableNumber As Integer) As ScanTableInfo
		Dim ndx As Integer

		For ndx = 0 To Me.Count - 1
			If channelID = Me.Item(ndx).ChannelID AndAlso _
			  Me.Item(ndx).ScanTableNumber = scanTableNumber Then
				Return Me.Item(ndx)
			End If
		Next

		Return Nothing
	End Function

	Public Function Create() As ScanTableInfo
		Dim dr As DataRow
		Dim ScanTable As ScanTableInfo

		' NewRow alone leaves the row Detached; adding it to Rows makes it Added, so the new item
		' starts flagged new and Undo knows it was never saved.
		dr = m_ds.Tables(TABLE_NAME).NewRow
		m_ds.Tables(TABLE_NAME).Rows.Add(dr)

		ScanTable = New ScanTableInfo(Me, dr)
		Me.Add(ScanTable)

		Return ScanTable
	End Function

	Public Sub Update()
		Dim db As New DScanTable(m_Transceiver.Parent.ConnectionString)

		' m_ds becomes whatever DataSet the data layer returns; items keep the DataRow objects
		' they were built with.
		m_ds = db.UpdateScanTableEntries(m_ds)
	End Sub

	Public Sub Undo()
		Dim ndx As Integer
		Dim clmn As ScanTableInfo
		Dim row As DataRow

		' Rejecting a deleted row restores it in place, so the row count and the indices stay
		' valid; a new item is made because Delete already took the old one out of the list.
		For ndx = 0 To m_ds.Tables(TABLE_NAME).Rows.Count - 1
			row = m_ds.Tables(TABLE_NAME).Rows(ndx)

			If row.RowState = DataRowState.Deleted Then
				row.RejectChanges()
				Me.Add(New ScanTableInfo(Me, row))
			End If
		Next

		' Added items are gathered first and removed afterwards, because removing them inside the
		' index loop would shift later items and skip some.
		Dim notInDB As New ArrayList
		For ndx = 0 To Me.Count - 1
			clmn = Me.Item(ndx)

			If clmn.RowStatus = DataRowState.Added Then
				notInDB.Add(clmn)
			End If
		Next

		For ndx = 0 To notInDB.Count - 1
			Me.Remove(CType(notInDB.Item(ndx), ScanTableInfo))
		Next

		' Added rows leave the table and modified rows get their original values back.
		m_ds.Tables(TABLE_NAME).RejectChanges()
	End Sub

	Default Public ReadOnly Property Item(ByVal index As Integer) As ScanTableInfo
		Get
			Return CType(List.Item(index), ScanTableInfo)
		End Get
	End Property

	Public Sub Add(ByVal S As ScanTableInfo)
		List.Add(S)
	End Sub

	Public Sub Remove(ByVal S As ScanTableInfo)
		List.Remove(S)
	End Sub

	Private Sub RemoveChild(ByVal Child As ScanTableInfo)
		List.Remove(Child)
	End Sub

	Public ReadOnly Property Transceiver() As BLL.Transceiver.TransceiverInfo
		Get
			Return m_Transceiver
		End Get
	End Property

#Region " IBindingList Members "

    Public Event ListChanged As System.ComponentModel.ListChangedEventHandler Implements System.ComponentModel.IBindingList.ListChanged

	Public ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
		Get
			Return True
		End Get
	End Property

    ''' <summary>
    ''' Bound controls are told not to add, edit or remove through the list; new entries come from
    ''' Create and removals come from ScanTableInfo.Delete.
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

	Public Function AddNew() As Object Implements System.ComponentModel.IBindingList.AddNew
		Return Nothing
	End Function

	''' <summary>
	''' Searching and sorting are reported as unsupported, and the members below that belong to them
	''' do nothing.
	''' </summary>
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
		Return
	End Sub

    Public Sub ApplySort(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection) Implements System.ComponentModel.IBindingList.ApplySort
        Return
    End Sub

	Public Function Find(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find
		Return Nothing
	End Function

	Public Sub RemoveIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex
		Return
	End Sub

	Public Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort
		Return
	End Sub

	Public ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
		Get
			Return Nothing
		End Get
	End Property

	Public ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
		Get
			Return Nothing
		End Get
	End Property

#End Region


	Protected Overrides Sub OnClearComplete()
		' Clear raises a single Reset, so bound controls reload the whole list.
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))

	End Sub

	Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
		' Each inserted item has its RemoveMe routed to RemoveChild, so a CancelEdit on a new item
		' takes it out of the list.
		AddHandler CType(value, ScanTableInfo).RemoveMe, AddressOf RemoveChild

		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
	End Sub

	Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
		' Unhooking here stops a removed item's CancelEdit from reaching this list again.
		RemoveHandler CType(value, ScanTableInfo).RemoveMe, AddressOf RemoveChild
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
	End Sub

	Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
		RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
	End Sub

End Class
End Namespace
