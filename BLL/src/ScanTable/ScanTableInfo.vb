' Wraps one DataRow of the scan table as a bindable object, with each property reading or writing
' one column of that row. Every setter raises its own event and then ScanTableChanged, which the
' constructor routes to the owning ScanTableInfoCollection so that the list raises ListChanged at
' this item's index. Delete and ChannelAddedRefresh look the channel up through the collection's
' transceiver and raise the collection's channel membership notification. Undo uses the row's
' DataRowState to decide how to restore both the row and the item's place in the list.
Imports System.ComponentModel

Imports BLL.Transceiver
Imports BLL.Channel

Imports TPCDL
Imports DAL

Namespace BLL.ScanTable
Public Class ScanTableInfo
	Implements IEditableObject
	Implements IDataErrorInfo

	Private m_Container As ScanTableInfoCollection
	Private m_Row As DataRow

	Public Const COL_ID As String = "ScanTableID"
	Public Const COL_TRANSCEIVER_ID As String = "TransceiverID"
	Public Const COL_SCAN_TABLE_NO As String = "ScanTableNumber"
	Public Const COL_CHANNEL_ID As String = "ChannelID"

	Friend Event RemoveMe(ByVal LineItem As ScanTableInfo)

	Private mEditing As Boolean
	Private mIsNew As Boolean = True
	Private mOldProduct As String
	Private mOldPrice As Double
	Private mOldQuantity As Integer

	Public Event ScanTableIDChanged As EventHandler
	Public Event TransceiverIDChanged As EventHandler
	Public Event ScanTableNumberChanged As EventHandler
	Public Event ChannelIDChanged As EventHandler

	Public Event ScanTableChanged As EventHandler

	Public Sub New(ByVal Parent As ScanTableInfoCollection, ByVal dr As DataRow)
		m_Container = Parent
		m_Row = dr
		' A row made by Create is Added, so the item starts flagged new; rows loaded from the
		' database are Unchanged.
		mIsNew = (dr.RowState = DataRowState.Added OrElse dr.RowState = DataRowState.Detached)

		' Every setter and Undo raise ScanTableChanged, so this handler is what turns a column
		' change into a ListChanged ItemChanged on the parent list.
		AddHandler ScanTableChanged, AddressOf OnScanTableChanged
	End Sub

	Public Sub OnScanTableChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		m_Container.ScanTableChanged(Me)
	End Sub

	Public Sub Delete()
		' Both values are read before m_Row.Delete, because ADO.NET refuses to read the current
		' values of a row in the Deleted state.
		Dim channelID As Integer = Me.ChannelID
		Dim ScanTableNumber As Integer = Me.ScanTableNumber
		' An Unchanged or Modified row becomes Deleted and stays in the DataTable; an Added row is
		' dropped from the table at once.
		m_Row.Delete()
		m_Container.Remove(Me)

		Dim channels As BLL.Channel.ChannelInfoCollection
		channels = m_Container.Transceiver.Channels
		Dim channel As BLL.Channel.ChannelInfo
		channel = channels.GetChannel(channelID)
		m_Container.ScanTableModified(channel, ScanTableNumber, ScanTableOperation.RemovedFromScanTable)
	End Sub

	''' <summary>
	''' Changes no row; it resolves the channel through the transceiver and raises the collection's
	''' ScanTableChangedEvent with AddedToScanTable for the given table number.
	''' </summary>
	Public Sub ChannelAddedRefresh(ByVal channelID As Integer, ByVal scanTableNumber As Integer)
		Dim channels As BLL.Channel.ChannelInfoCollection
		channels = Me.Parent.Transceiver.Channels
		Dim channel As BLL.Channel.ChannelInfo
		channel = channels.GetChannel(channelID)
		m_Container.ScanTableModified(channel, scanTableNumber, ScanTableOperation.AddedToScanTable)
	End Sub

	Public Sub Undo()
		' Deleted: restore the row, then put the item back, because Delete took it out of the
		' list. Modified: revert the values and report the change. Added: leave the list, and
		' RejectChanges takes the row out of its table. Other states are ignored.
		Dim status As DataRowState = Me.RowStatus

		If status = DataRowState.Deleted Then
			m_Row.RejectChanges()
			m_Container.Add(Me)
			RaiseEvent ScanTableChanged(Me, New System.EventArgs)
		ElseIf status = DataRowState.Modified Then
			m_Row.RejectChanges()
			RaiseEvent ScanTableChanged(Me, New System.EventArgs)
		ElseIf status = DataRowState.Added Then
			m_Container.Remove(Me)
			m_Row.RejectChanges()
		End If
	End Sub

	Public ReadOnly Property Parent() As ScanTableInfoCollection
		Get
			Return m_Container
		End Get
	End Property

	Public ReadOnly Property RowStatus() As DataRowState
		Get
			Return m_Row.RowState
		End Get
	End Property

	Public Property ScanTableID() As Integer
		Get
			' A column that is still DBNull, as in a row from Create before it is filled in, reads
			' as -1; the other Integer properties follow the same rule.
			If m_Row(COL_ID) Is System.DBNull.Value Then
				Return -1
			End If
			Return CType(m_Row(COL_ID), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_Row(COL_ID) = Value
			RaiseEvent ScanTableIDChanged(Me, New System.EventArgs)
			RaiseEvent ScanTableChanged(Me, New System.EventArgs)
		End Set
	End Property

	Public Property TransceiverID() As Integer
		Get
			If m_Row(COL_TRANSCEIVER_ID) Is System.DBNull.Value Then
				Return -1
			End If
			Return CType(m_Row(COL_TRANSCEIVER_ID), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_Row(COL_TRANSCEIVER_ID) = Value
			RaiseEvent TransceiverIDChanged(Me, New System.EventArgs)
			RaiseEvent ScanTableChanged(Me, New System.EventArgs)
		End Set
	End Property

	Public Property ScanTableNumber() As Integer
		Get
			If m_Row(COL_SCAN_TABLE_NO) Is System.DBNull.Value Then
				Return -1
			End If
			Return CType(m_Row(COL_SCAN_TABLE_NO), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_Row(COL_SCAN_TABLE_NO) = Value
			RaiseEvent ScanTableNumberChanged(Me, New System.EventArgs)
			RaiseEvent ScanTableChanged(Me, New System.EventArgs)
		End Set
	End Property

	Public Property ChannelID() As Integer
		Get
			If m_Row(COL_CHANNEL_ID) Is System.DBNull.Value Then
				Return -1
			End If
			Return CType(m_Row(COL_CHANNEL_ID), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_Row(COL_CHANNEL_ID) = Value
			RaiseEvent ChannelIDChanged(Me, New System.EventArgs)
			RaiseEvent ScanTableChanged(Me, New System.EventArgs)
		End Set
	End Property

    Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
        ' Only sets a flag; no original values are saved, so CancelEdit does not roll back column
        ' changes.
        If mEditing = False Then
            mEditing = True
        End If
    End Sub

    Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
        ' An item still flagged new raises RemoveMe, which the collection handles by removing it
        ' from the list; clearing mIsNew first makes this happen only once.
        mEditing = False
        If mIsNew Then
            mIsNew = False
            RaiseEvent RemoveMe(Me)
        End If
    End Sub

    Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
        mEditing = False
        mIsNew = False
    End Sub

	''' <summary>
	''' Both IDataErrorInfo members return empty strings, so bound controls show no validation
	''' errors.
	''' </summary>
	Private ReadOnly Property [Error]() As String Implements System.ComponentModel.IDataErrorInfo.Error
		Get
			Return ""
		End Get
	End Property

	Private ReadOnly Property Item(ByVal columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
		Get
			Return ""
		End Get
	End Property

End Class
End Namespace
