' Wraps one DataRow of the phone book table as a bindable object whose properties read and write
' that row's columns directly. Each setter writes its column, raises its own change event and then
' PhoneBookEntryChanged, which the constructor routes to the owning collection so it reports
' ItemChanged for this entry. Delete and Undo keep the collection's list in step with the row's
' state. The IEditableObject members let a grid cancel a new entry, which raises RemoveMe so the
' collection drops it.
Imports System.ComponentModel

Namespace BLL.PhoneBookEntry
Public Class PhoneBookEntryInfo
Implements IEditableObject, IDataErrorInfo


#Region "Private variables"
	Private m_Container As PhoneBookEntryInfoCollection
	Private m_Row As DataRow
#End Region

#Region "Events"
	Public Event IDChanged As EventHandler
	Public Event TransceiverIDChanged As EventHandler
	Public Event LabelChanged As EventHandler
	Public Event NumberChanged As EventHandler
	Public Event PhoneBookEntryChanged As EventHandler
#End Region

#Region "Column names"
	Public Const COL_ID As String = "ID"
	Public Const COL_TRANSCEIVER_ID As String = "TransceiverID"
	Public Const COL_LABEL As String = "Label"
	Public Const COL_PHONE_NUMBER As String = "PhoneNumber"
#End Region

#Region "Constructor"
	Public Sub New(ByVal Parent As PhoneBookEntryInfoCollection, ByVal dr As DataRow)
        m_Container = Parent
        m_Row = dr
        ' The field initializer runs before this line, so this assignment decides the flag: rows
        ' from a load are Unchanged and give False, while a row from Create is Added and gives
        ' True.
        mIsNew = (dr.RowState = DataRowState.Added OrElse dr.RowState = DataRowState.Detached)

        ' Every setter and Undo raise PhoneBookEntryChanged, so this handler is how the collection
        ' learns about each change.
        AddHandler PhoneBookEntryChanged, AddressOf OnPhoneBookEntryChanged
	End Sub
#End Region

#Region "Public methods"
    ''' <summary>
    ''' Deleting a loaded row only marks it Deleted, but deleting an Added row detaches it, so Undo
    ''' later finds that row Detached and does nothing.
    ''' </summary>
    Public Sub Delete()
        m_Row.Delete()
        m_Container.Remove(Me)
    End Sub

    Public Sub Undo()
        Select Case RowStatus
            Case DataRowState.Deleted
                'need to re-add row.
                m_Container.Add(Me)
                ' The entry is put back into the list first, and then its row is restored to its
                ' original values so its columns can be read again.
                m_Row.RejectChanges()
                RaiseEvent PhoneBookEntryChanged(Me, New EventArgs())

            Case DataRowState.Modified
                m_Row.RejectChanges()
                RaiseEvent PhoneBookEntryChanged(Me, New EventArgs())

            Case DataRowState.Added
                m_Container.Remove(Me)
                ' Rejecting an Added row detaches it from the table, so no change event follows
                ' for an entry that no longer exists.
                m_Row.RejectChanges()
        End Select
    End Sub
#End Region

#Region "Private methods"
	Private Sub OnPhoneBookEntryChanged(ByVal sender As Object, ByVal e As EventArgs)
		'* Purpose:
		'*		To inform the BindingList that this object has changed. 
		'*	Then in PhoneBookEntryInfoCollection listeners are informed about this change. 
		m_Container.PhoneBookEntryChanged(Me)
	End Sub
#End Region

#Region "Public properties"
    Public ReadOnly Property Parent() As PhoneBookEntryInfoCollection
        Get
            Return m_Container
        End Get
    End Property

    Public ReadOnly Property RowStatus() As DataRowState
        Get
            Return m_Row.RowState
        End Get
    End Property

	Public Property ID() As Integer
		Get
			' An empty column reads as -1; any other value goes through its string form before
			' CInt.
			If m_Row(COL_ID) Is DBNull.Value Then
				Return -1
			Else
				Return CInt(m_Row(COL_ID).ToString)
			End If
		End Get
		Set(Value As Integer)
			' The value is written without a check, and then both events are raised in order:
			' first the column's own event, then the one the collection listens to.
			m_Row(COL_ID) = Value
			RaiseEvent IDChanged(Me, New EventArgs())
			RaiseEvent PhoneBookEntryChanged(Me, New EventArgs())
		End Set
	End Property

	Public Property TransceiverID() As Integer
		Get
			If m_Row(COL_TRANSCEIVER_ID) Is DBNull.Value Then
				Return -1
			Else
				Return CInt(m_Row(COL_TRANSCEIVER_ID).ToString)
			End If
		End Get
		Set(Value As Integer)
			m_Row(COL_TRANSCEIVER_ID) = Value
			RaiseEvent TransceiverIDChanged(Me, New EventArgs())
			RaiseEvent PhoneBookEntryChanged(Me, New EventArgs())
		End Set
	End Property

	Public Property Label() As String
		Get
			' An empty column reads as an empty string rather than Nothing.
			If m_Row(COL_LABEL) Is DBNull.Value Then
				Return String.Empty
			Else
				Return m_Row(COL_LABEL).ToString
			End If
		End Get
		Set(Value As String)
			m_Row(COL_LABEL) = Value
			RaiseEvent LabelChanged(Me, New EventArgs())
			RaiseEvent PhoneBookEntryChanged(Me, New EventArgs())
		End Set
	End Property

	Public Property PhoneNumber() As String
		Get
			If m_Row(COL_PHONE_NUMBER) Is DBNull.Value Then
				Return String.Empty
			Else
				Return m_Row(COL_PHONE_NUMBER).ToString
			End If
		End Get
		Set(Value As String)
			m_Row(COL_PHONE_NUMBER) = Value
			RaiseEvent NumberChanged(Me, New EventArgs())
			RaiseEvent PhoneBookEntryChanged(Me, New EventArgs())
		End Set
	End Property
#End Region

#Region "To Remove This Object"
    ''' <summary>
    ''' Friend, so only code in this assembly, such as the collection's OnInsertComplete, can
    ''' subscribe.
    ''' </summary>
    Friend Event RemoveMe(ByVal LineItem As PhoneBookEntryInfo)
#End Region

#Region "InterfaceSub"
'-------IEditableObject Members----------
    Private mEditing As Boolean

    Public Sub BeginEdit() Implements IEditableObject.BeginEdit
        ' Only sets the flag; no copy of the column values is taken here.
        If Not mEditing Then mEditing = True
    End Sub

    Public Sub CancelEdit() Implements IEditableObject.CancelEdit
        mEditing = False

        ' Column values are not restored here; only a new entry is dropped, and the flag is
        ' cleared first so a second CancelEdit does not raise RemoveMe again.
        If mIsNew Then
            mIsNew = False
            RaiseEvent RemoveMe(Me)
        End If
    End Sub

    Public Sub EndEdit() Implements IEditableObject.EndEdit
        mEditing = False
        ' Clearing the flag means a later CancelEdit keeps the entry in the list.
        mIsNew = False
    End Sub
    ''' <summary>
    ''' Starts True for a new row only, not for wrappers of loaded rows. Until EndEdit runs,
    ''' CancelEdit on it raises RemoveMe and the container drops the entry.
    ''' </summary>
    Private mIsNew As Boolean = True

    '----IDataErrorInfo Members
    Private ReadOnly Property ErrorText() As String Implements IDataErrorInfo.Error
        Get
            ' An empty string reports that the entry has no error.
            Return ""
        End Get
    End Property

    Private ReadOnly Property Item(ByVal columnName As String) As String Implements IDataErrorInfo.Item
        Get
            Return ""
        End Get
    End Property
#End Region
End Class
End Namespace
