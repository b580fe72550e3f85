' Wraps one DataRow of preset messages as a bindable entry whose typed properties read and write
' the row's ID, TransceiverID and Message columns, turning DBNull into -1 or an empty string. Each
' setter raises its own change event and then the shared entry-changed event. The constructor
' wires that shared event to the owning collection so it can announce an ItemChanged for this
' entry. Delete and Undo keep the collection's list in step with the row's state.
Option Explicit On 

Imports DAL.DAlePresetMessages
Imports System.ComponentModel
Imports Constants

Namespace BLL.AlePresetMessages
Public Class AlePresetMessageEntryInfo
  Implements IEditableObject, IDataErrorInfo

  ''' <summary>
  ''' Owning collection; Delete, Undo and every change notification call back into it.
  ''' </summary>
  Private m_Container As AlePresetMessageEntryInfoCollection
  Private m_Row As DataRow

  ' change events
  Public Event IDChanged As EventHandler
	Public Event TransceiverIDChanged As EventHandler
  Public Event MessageChanged As EventHandler
	Public Event AlePresetMessageEntryChanged As EventHandler

  'Column Names
  Public Const COL_ID As String = "ID"
	Public Const COL_TRANSCEIVER_ID As String = "TransceiverID"
  Public Const COL_MESSAGE As String = "Message"


  Public Sub New(ByVal Parent As AlePresetMessageEntryInfoCollection, ByVal dr As DataRow)
    m_Container = Parent
    m_Row = dr
    ' Create adds its row to the table before wrapping it, so such entries count as new; rows in
    ' any other state start as not new, overriding the field's True default.
    mIsNew = (dr.RowState = DataRowState.Added OrElse dr.RowState = DataRowState.Detached)

    AddHandler AlePresetMessageEntryChanged, AddressOf OnAlePresetMessageEntryChanged
  End Sub

  ''' <summary>
  ''' For a row still in the Added state, DataRow.Delete takes it out of the table, so its RowState
  ''' becomes Detached and a later Undo falls to Case Else and does nothing.
  ''' </summary>
  Public Sub Delete()
    m_Row.Delete()
    m_Container.Remove(Me)
  End Sub

  ''' <summary>
  ''' A Deleted entry is added back at the end of the list, not at its old index.
  ''' </summary>
  Public Sub Undo()
    ' roll back the change
    Select Case RowStatus

    Case DataRowState.Deleted
      m_Container.Add(Me)
      m_Row.RejectChanges()
      RaiseEvent AlePresetMessageEntryChanged(Me, New EventArgs)

    Case DataRowState.Modified
      m_Row.RejectChanges()
      RaiseEvent AlePresetMessageEntryChanged(Me, New EventArgs)

    ' No change event is raised here because the entry leaves the list.
    Case DataRowState.Added
      m_Container.Remove(Me)
      m_Row.RejectChanges()

    Case Else

    End Select
  End Sub

  ''' <summary>
  ''' Hands this entry to the collection so it can raise ItemChanged at the entry's current index.
  ''' </summary>
  Private Sub OnAlePresetMessageEntryChanged(ByVal sender As Object, ByVal e As EventArgs)
    m_Container.PhoneBookEntryChanged(Me)
  End Sub

  Public ReadOnly Property Parent() As AlePresetMessageEntryInfoCollection
    Get
      Return m_Container
    End Get
  End Property

  Public ReadOnly Property RowStatus() As DataRowState
    Get
      Return m_Row.RowState
    End Get
  End Property

  ' Properties
  Public Property ID() As Integer
    Get
      ' A missing ID reads as -1; otherwise the stored value comes back as text and is converted
      ' to Integer on return.
      If m_Row(COL_ID) Is DBNull.Value Then Return -1
      Return m_Row(COL_ID).ToString
    End Get
    Set(ByVal Value As Integer)
      m_Row(COL_ID) = Value
      RaiseEvent IDChanged(Me, New EventArgs)
      RaiseEvent AlePresetMessageEntryChanged(Me, New EventArgs)
    End Set
  End Property

	Public Property TransceiverID() As Integer
		Get
			If m_Row(COL_TRANSCEIVER_ID) Is DBNull.Value Then Return -1
			Return m_Row(COL_TRANSCEIVER_ID).ToString
		End Get
		Set(ByVal Value As Integer)
			m_Row(COL_TRANSCEIVER_ID) = Value
			RaiseEvent TransceiverIDChanged(Me, New EventArgs)
			RaiseEvent AlePresetMessageEntryChanged(Me, New EventArgs)
		End Set
	End Property

  Public Property Message() As String
    Get
      If m_Row(COL_MESSAGE) Is DBNull.Value Then Return String.Empty
      Return m_Row(COL_MESSAGE).ToString
    End Get
    Set(ByVal Value As String)
      m_Row(COL_MESSAGE) = Value
      RaiseEvent MessageChanged(Me, New EventArgs)
      RaiseEvent AlePresetMessageEntryChanged(Me, New EventArgs)
    End Set
  End Property

  ''' <summary>
  ''' The collection listens to this only while the entry is in its list, so raising it removes the
  ''' entry from the list but leaves its row alone.
  ''' </summary>
  Friend Event RemoveMe(ByVal LineItem As AlePresetMessageEntryInfo)
	' BEGIN: IEditableObject Members implementation
  Private mEditing As Boolean
  Private mIsNew As Boolean = True
  Private mOldProduct As String
  Private mOldPrice As Double
  Private mOldQuantity As Integer

  Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
    If Not mEditing Then
      mEditing = True
    End If
  End Sub

  ''' <summary>
  ''' mIsNew starts True for a new row only, so CancelEdit on it before the first EndEdit raises
  ''' RemoveMe and the collection drops the entry. The row is left as it is.
  ''' </summary>
  Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
    mEditing = False
    If mIsNew Then
      mIsNew = False
      RaiseEvent RemoveMe(Me)
    End If
  End Sub

  ''' <summary>
  ''' Clearing mIsNew here means a later CancelEdit no longer removes the entry.
  ''' </summary>
  Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
    mEditing = False
    mIsNew = False
  End Sub

  ' END: IEditableObject Members implementation

  ' BEGIN: IDataErrorInfo implementation

  Private ReadOnly Property Error_Dummy() As String Implements System.ComponentModel.IDataErrorInfo.Error
    Get
      ' Empty strings report no error for the entry or any of its columns.
      Return ""
    End Get
  End Property

  Private ReadOnly Property Item(ByVal columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
    Get
      Return ""
    End Get
  End Property
  ' END: IDataErrorInfo implementation
End Class
End Namespace
