' Wraps one DataRow of sounding settings as a bindable object owned by an
' AleSoundSettingsInfoCollection. Each property reads its column and returns a fixed default when
' the column holds DBNull. Each setter writes the row, then raises its own change event, then
' AleSoundSettingsChanged. The constructor routes AleSoundSettingsChanged to the container, which
' turns it into a ListChanged notification for bound controls. The IEditableObject members track
' only whether an edit is open and whether the item is still new, so cancelling an edit on a new
' item asks the container, through RemoveMe, to drop it from the list.
Imports System.ComponentModel

Namespace BLL.AleSoundSettings

    Public Class AleSoundSettingsInfo
        Implements IEditableObject, IDataErrorInfo

        ''' <summary>
        ''' Owning collection; it receives this item's change notifications and is where Delete
        ''' removes the item from.
        ''' </summary>
        Private m_Container As AleSoundSettingsInfoCollection
        ''' <summary>
        ''' Backing row in the collection's DataSet; every property reads and writes it directly, so
        ''' edits show up in the row's RowState.
        ''' </summary>
        Private m_Row As DataRow


        ''' <summary>
        ''' One above TX_SOUND_LENGTH_MAX, and the value TxSoundLength returns for a DBNull column;
        ''' the setters write values without checking them against any of these MIN/MAX ranges.
        ''' </summary>
        Public Const TX_SOUND_LENGTH_AUTO As Integer = 100
        Public Const TX_SOUND_LENGTH_MIN As Integer = 5
        Public Const TX_SOUND_LENGTH_MAX As Integer = 99

        ''' <summary>
        ''' Likewise one above RX_SOUND_LIMIT_MAX (98), and the value RxSoundLimit returns for a
        ''' DBNull column.
        ''' </summary>
        Public Const RX_SOUND_LIMIT_INFINITE As Integer = 99
        Public Const RX_SOUND_LIMIT_MIN As Integer = 0
        Public Const RX_SOUND_LIMIT_MAX As Integer = 98

        Public Const SOUNDING_INTERVAL_MIN As Integer = 0
        Public Const SOUNDING_INTERVAL_MAX As Integer = 86400

        Public Const NEXT_SOUND_INTERVAL_MIN As Integer = 0
        Public Const NEXT_SOUND_INTERVAL_MAX As Integer = 86400

        '*
        '*  Declare events 
        '*
        Public Event TransceiverIDChanged As EventHandler
        Public Event SoundingControlChanged As EventHandler
        Public Event TxSoundLengthChanged As EventHandler
        Public Event RxSoundLimitChanged As EventHandler
        Public Event SoundingAddressChanged As EventHandler
        Public Event SoundingIntervalChanged As EventHandler
        Public Event NextSoundChanged As EventHandler
        ''' <summary>
        ''' Raised after each property-specific change event; the constructor wires it to the
        ''' container so one handler covers all columns.
        ''' </summary>
        Public Event AleSoundSettingsChanged As EventHandler

        '*
        '*  DB Parameters
        '*
        Private Const PARAM_TRANSCEIVER_ID As String = "TransceiverID"
        ''' <summary>
        ''' These and the constant above are column names in m_Row; SoundingAddress is stored under
        ''' the AddressID column.
        ''' </summary>
        Private Const PARAM_SOUNDING_CONTROL As String = "SoundingControl"
        Private Const PARAM_TX_SOUND_LENGTH As String = "TxSoundLength"
        Private Const PARAM_RX_SOUND_LIMIT As String = "RxSoundLimit"
        Private Const PARAM_SOUNDING_ADDRESS As String = "AddressID"
        Private Const PARAM_SOUNDING_INTERVAL As String = "SoundingInterval"
        Private Const PARAM_NEXT_SOUND As String = "NextSound"

        ''' <summary>
        ''' Raised by CancelEdit for an item that is still new; the collection subscribes
        ''' RemoveChild to it when the item is inserted.
        ''' </summary>
        Friend Event RemoveMe(ByVal LineItem As AleSoundSettingsInfo)

        Private mEditing As Boolean
        ''' <summary>
        ''' Cleared by EndEdit or by CancelEdit; the constructor sets it from the row state.
        ''' </summary>
        Private mIsNew As Boolean = True
        Private mOldProduct As String
        Private mOldPrice As Double
        Private mOldQuantity As Integer


        Public Sub New(ByVal Parent As AleSoundSettingsInfoCollection, _
                       ByVal dr As DataRow)
            m_Container = Parent
            m_Row = dr
            ' Rows created by Create are Added, and a row not yet in a table is Detached; both
            ' count as new, and rows in any other state do not.
            mIsNew = (dr.RowState = DataRowState.Added OrElse dr.RowState = DataRowState.Detached)
            AddHandler AleSoundSettingsChanged, AddressOf OnAleSoundSettingsChanged
        End Sub

        Private Sub OnAleSoundSettingsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' The container looks up this item's index and raises ListChanged ItemChanged for it.
            m_Container.AleSoundSettingsChanged(Me)

        End Sub

        ''' <summary>
        ''' The row is marked deleted first, so that Undo can find it among the table's deleted rows.
        ''' </summary>
        Public Sub Delete()
            ' For a row in Added state, Delete detaches it from the table instead of marking it
            ' deleted, so Undo has nothing to restore for such a row.
            m_Row.Delete()
            ' Removing the item from the list fires ItemDeleted through the collection's
            ' OnRemoveComplete.
            m_Container.Remove(Me)
        End Sub

        Public ReadOnly Property Parent() As AleSoundSettingsInfoCollection
            Get
                Return m_Container
            End Get
        End Property

        Public ReadOnly Property RowStatus() As DataRowState
            Get
                ' Lets the collection's Undo tell added items apart from the others.
                Return m_Row.RowState
            End Get
        End Property


        '*
        '*  Table Column Properties
        '*
        Public Property TransceiverID() As Integer
            Get
                ' A DBNull column reads as -1 instead of failing the Integer cast.
                If m_Row(PARAM_TRANSCEIVER_ID) Is DBNull.Value Then
                    Return -1
                Else
                    Return CType(m_Row(PARAM_TRANSCEIVER_ID), Integer)
                End If
            End Get

            Set(ByVal Value As Integer)
                ' The row is written before the events fire, so handlers that read the property
                ' see the new value.
                m_Row(PARAM_TRANSCEIVER_ID) = Value
                RaiseEvent TransceiverIDChanged(Me, New EventArgs)
                RaiseEvent AleSoundSettingsChanged(Me, New EventArgs)
            End Set
        End Property


        Public Property SoundingControl() As SoundingControlEnum
            Get
                If m_Row(PARAM_SOUNDING_CONTROL) Is DBNull.Value Then
                    Return SoundingControlEnum.Disable
                Else
                    ' The value is converted through Integer so the stored number maps onto the
                    ' enum; a null column reads as Disable.
                    Return CType(CType(m_Row(PARAM_SOUNDING_CONTROL), Integer), SoundingControlEnum)
                End If
            End Get
            Set(ByVal Value As SoundingControlEnum)
                m_Row(PARAM_SOUNDING_CONTROL) = Value
                RaiseEvent SoundingControlChanged(Me, New EventArgs)
                RaiseEvent AleSoundSettingsChanged(Me, New EventArgs)
            End Set
        End Property


        Public Property TxSoundLength() As Integer
            Get
                If m_Row(PARAM_TX_SOUND_LENGTH) Is DBNull.Value Then
                    ' A column that was never set reads as 100, the AUTO value, not as a length in
                    ' the 5..99 range.
                    Return TX_SOUND_LENGTH_AUTO
                Else
                    Return CType(m_Row(PARAM_TX_SOUND_LENGTH), Integer)
                End If
            End Get
            Set(ByVal Value As Integer)
                m_Row(PARAM_TX_SOUND_LENGTH) = Value
                RaiseEvent TxSoundLengthChanged(Me, New EventArgs)
                RaiseEvent AleSoundSettingsChanged(Me, New EventArgs)
            End Set
        End Property

        Public Property RxSoundLimit() As Integer
            Get
                If m_Row(PARAM_RX_SOUND_LIMIT) Is DBNull.Value Then
                    ' A null column reads as 99, RX_SOUND_LIMIT_INFINITE, one past the 0..98
                    ' range.
                    Return RX_SOUND_LIMIT_INFINITE
                Else
                    Return CType(m_Row(PARAM_RX_SOUND_LIMIT), Integer)
                End If
            End Get
            Set(ByVal Value As Integer)
                m_Row(PARAM_RX_SOUND_LIMIT) = Value
                RaiseEvent RxSoundLimitChanged(Me, New EventArgs)
                RaiseEvent AleSoundSettingsChanged(Me, New EventArgs)
            End Set
        End Property

        Public Property SoundingAddress() As Integer
            Get
                ' A DBNull AddressID reads as 0.
                If m_Row(PARAM_SOUNDING_ADDRESS) Is DBNull.Value Then
                    Return 0
                Else
                    Return CType(m_Row(PARAM_SOUNDING_ADDRESS), Integer)
                End If
            End Get
            Set(ByVal Value As Integer)
                m_Row(PARAM_SOUNDING_ADDRESS) = Value
                RaiseEvent SoundingAddressChanged(Me, New EventArgs)
                RaiseEvent AleSoundSettingsChanged(Me, New EventArgs)
            End Set
        End Property


        Public Property SoundingInterval() As Integer
            Get
                If m_Row(PARAM_SOUNDING_INTERVAL) Is DBNull.Value Then
                    ' A null column reads as 1800, which lies inside SOUNDING_INTERVAL_MIN..MAX.
                    Return 1800
                Else
                    Return CType(m_Row(PARAM_SOUNDING_INTERVAL), Integer)
                End If
            End Get
            Set(ByVal Value As Integer)
                m_Row(PARAM_SOUNDING_INTERVAL) = Value
                RaiseEvent SoundingIntervalChanged(Me, New EventArgs)
                RaiseEvent AleSoundSettingsChanged(Me, New EventArgs)
            End Set
        End Property

        Public Property NextSound() As Integer
            Get
                ' A DBNull column reads as 0.
                If m_Row(PARAM_NEXT_SOUND) Is DBNull.Value Then
                    Return 0
                Else
                    Return CType(m_Row(PARAM_NEXT_SOUND), Integer)
                End If
            End Get
            Set(ByVal Value As Integer)
                m_Row(PARAM_NEXT_SOUND) = Value
                RaiseEvent NextSoundChanged(Me, New EventArgs)
                RaiseEvent AleSoundSettingsChanged(Me, New EventArgs)
            End Set
        End Property


        '*
        '*  Basic Edit Transaction Implementation 
        '*

        Public Sub BeginEdit() Implements IEditableObject.BeginEdit
            ' A second BeginEdit while an edit is open changes nothing.
            If Not mEditing Then
                mEditing = True
            End If
        End Sub

        Public Sub CancelEdit() Implements IEditableObject.CancelEdit
            ' No column values are restored here; the only effect beyond closing the edit is
            ' dropping a new item.
            mEditing = False
            ' mIsNew is cleared before the event is raised, so a second CancelEdit does not remove
            ' the item again; the row itself stays in the table in its Added state.
            If mIsNew Then mIsNew = False : RaiseEvent RemoveMe(Me)
        End Sub

        Public Sub EndEdit() Implements IEditableObject.EndEdit
            ' After EndEdit the item is no longer new, so a later CancelEdit leaves it in the
            ' list.
            mEditing = False
            mIsNew = False
        End Sub

        Private ReadOnly Property [Error]() As String Implements IDataErrorInfo.Error
            Get
                Return ""
            End Get
        End Property

        Private ReadOnly Property Item(ByVal columnName As String) As String Implements IDataErrorInfo.Item
            Get
                Return ""
            End Get
        End Property

    End Class

End Namespace
