' Wraps one DataRow of a channel table so that every property reads or writes a named column
' directly, with no cached copy. Getters turn DBNull into a default (-1, 0 or False). Setters may
' range-check the value, then write the column, raise the property's own event and then
' ChannelChanged. The constructor wires ChannelChanged to OnChannelChanged, so the owning
' ChannelInfoCollection hears of every edit. Delete and Undo keep membership in that collection in
' step with the row state, and the IEditableObject members only track editing flags.
Imports BLL.ScanTable

Namespace BLL.Channel
  Public Class ChannelInfo
    Implements System.ComponentModel.IEditableObject
    Implements System.ComponentModel.IDataErrorInfo

    'Constants
    Public Const MIN_CHANNEL As Integer = 1
        ''' <summary>
        ''' Inclusive bounds checked by the ChannelNumber setter, so 1 and 9999 are accepted while 0
        ''' and 10000 are rejected.
        ''' </summary>
        Public Const MAX_CHANNEL As Integer = 9999

        ' Maximum and Minimum supported RX frequencies (in hz)
        Public Const MIN_RX_FREQUENCY As Integer = 500000
        ''' <summary>
        ''' RX bounds are in hertz and apply to the RXFrequency setter. A value of 0 is exempt from
        ''' this check.
        ''' </summary>
        Public Const MAX_RX_FREQUENCY As Integer = 30000000

        ' Maximum and Minimum supported TX frequencies (in hz)
        Public Const MIN_TX_FREQUENCY As Integer = 1600000
        ''' <summary>
        ''' The TX lower bound is higher than the RX one, so 1000000 Hz is a legal receive frequency
        ''' but is rejected as a transmit frequency.
        ''' </summary>
        Public Const MAX_TX_FREQUENCY As Integer = 30000000

    'Class member variables
    Private m_Container As ChannelInfoCollection
    ''' <summary>
    ''' All property values live in this row, so RejectChanges on it immediately changes what every
    ''' getter returns.
    ''' </summary>
    Private m_Row As DataRow
    Public Event IDChanged As System.EventHandler
    Public Event TransceiverIDChanged As System.EventHandler
    Public Event ChannelNumberChanged As System.EventHandler
    Public Event RXFrequencyChanged As System.EventHandler
    Public Event TXFrequencyChanged As System.EventHandler
    Public Event ModeChanged As System.EventHandler
    Public Event SelcallTypeChanged As System.EventHandler
    Public Event PowerSelectChanged As System.EventHandler
    Public Event IsAntenna2Changed As System.EventHandler
    Public Event EmergencyChannelChanged As System.EventHandler
    Public Event ModeOverrideChanged As System.EventHandler
    Public Event TxInhibitChanged As System.EventHandler
    Public Event ChannelValidChanged As System.EventHandler
    Public Event DuplexChannelChanged As System.EventHandler
    Public Event PreprogrammedChannelChanged As System.EventHandler
    Public Event ChannelLabelNumberChanged As System.EventHandler
    ''' <summary>
    ''' Each setter raises this after its specific event, and Undo raises it for the Deleted and
    ''' Modified cases. The constructor routes it to the container.
    ''' </summary>
    Public Event ChannelChanged As System.EventHandler


    'Channel Info Column Names
    Public Const COL_ID As String = "ID"
    Public Const COL_TRANSCEIVER_ID As String = "TransceiverID"
    Public Const COL_CHANNEL_NO As String = "ChannelNumber"
    Public Const COL_RX_FREQUENCY As String = "RXFrequency"
    Public Const COL_TX_FREQUENCY As String = "TXFrequency"
    Public Const COL_MODE As String = "Mode"
    Public Const COL_SELCALL_TYPE As String = "SelcallType"
    Public Const COL_POWER_SELECT As String = "PowerSelect"
    Public Const COL_ANTENNA_SELECT As String = "AntennaSelect"
    Public Const COL_EMERGENCY_CHANNEL As String = "EmergencyChannel"
    Public Const COL_MODE_OVERRIDE As String = "ModeOverride"
    Public Const COL_TX_INHIBIT As String = "TxInhibit"
    Public Const COL_CHANNEL_VALID As String = "ChannelValid"
    Public Const COL_DUPLEX_CHANNEL As String = "DuplexChannel"
    Public Const COL_PREPROGRAMMED_CHANNEL As String = "PreprogrammedChannel"
    Public Const COL_CHANNEL_LABEL_NO As String = "ChannelLabelNumber"

    'Constructor
    Public Sub New(ByVal Container As ChannelInfoCollection, ByVal Row As DataRow)
      Me.m_Container = Container
      Me.m_Row = Row
      ' Field initializers run before this body, so this assignment replaces the default True. A
      ' row still Added or Detached has not been accepted into the table's original data.
      Me.mIsNew = (Row.RowState = DataRowState.Added OrElse Row.RowState = DataRowState.Detached)
      ' Subscribing here means any RaiseEvent ChannelChanged in this class reaches
      ' OnChannelChanged without callers having to notify the collection themselves.
      AddHandler ChannelChanged, AddressOf OnChannelChanged
    End Sub

    Public Sub OnChannelChanged(ByVal sender As Object, ByVal e As EventArgs)
      ' Passes this instance so the collection can tell which channel changed.
      m_Container.ChannelChanged(Me)

    End Sub

    Public ReadOnly Property Parent() As ChannelInfoCollection
      Get
        Return Me.m_Container
      End Get
    End Property

    Public ReadOnly Property RowStatus() As System.Data.DataRowState
      Get
        Return Me.m_Row.RowState
      End Get
    End Property

    Public Sub Delete()
      ' The channel leaves the collection before its row is marked deleted. For a row in the Added
      ' state, DataRow.Delete detaches it, so a later Undo sees Detached and matches no case.
      Me.m_Container.Remove(Me)
      Me.m_Row.Delete()
    End Sub

    Public Sub Undo()
      ' Each branch restores collection membership to match the reverted row. Deleted rows are
      ' re-added and then restored. Modified rows get their original values back. Added rows are
      ' removed, and RejectChanges detaches them. Unchanged and Detached rows are left alone.
      Select Case Me.RowStatus
        Case DataRowState.Deleted
          Me.m_Container.Add(Me)
          m_Row.RejectChanges()
          RaiseEvent ChannelChanged(Me, New System.EventArgs)

        Case DataRowState.Modified
          m_Row.RejectChanges()
          RaiseEvent ChannelChanged(Me, New System.EventArgs)

        Case DataRowState.Added
          Me.m_Container.Remove(Me)
          ' No ChannelChanged is raised here, since the channel is no longer in the collection.
          Me.m_Row.RejectChanges()

      End Select
    End Sub

    Public ReadOnly Property Transceiver() As BLL.Transceiver.TransceiverInfo
      Get
        ' Comes from the container, so InScanTable and GetScanTable work only when the collection
        ' has a transceiver.
        Return Me.m_Container.Transceiver
      End Get
    End Property

    Public Function InScanTable(ByVal ScanTableNumber As Integer) As Boolean
      Return Me.Transceiver.ScanTables.InScanTable(Me, ScanTableNumber)
    End Function

    Public Function GetScanTable(ByVal ScanTableNumber As Integer) As ScanTableInfo
      Return Me.Transceiver.ScanTables.GetScanTable(Me, ScanTableNumber)
    End Function

    ''' <summary>
    ''' Converts  a passed value to Hertz
    ''' </summary>
    ''' <param name="kHz">double value in kHz</param>
    ''' <returns>a Long value in Hertz</returns>
    ''' <remarks></remarks>
    Public Shared Function KiloHertzToHertz(ByVal kHz As Double) As Long
      ' CLng rounds to the nearest whole hertz rather than truncating. For example, 2182.5 kHz
      ' gives 2182500 Hz.
      Return CLng(kHz * 1000) ' convert kHz to Hz
    End Function

    ''' <summary>
    ''' Converts  a passed value to Hertz
    ''' </summary>
    ''' <param name="kHz">String  value in kHz</param>
    ''' <returns>a Long value in Hertz</returns>
    ''' <remarks></remarks>
    Public Shared Function KiloHertzToHertz(ByVal kHz As String) As Long
      ' Convert a string value to a double and pass to KiloHertzToHertz function
      Return KiloHertzToHertz(Double.Parse(kHz, System.Globalization.NumberStyles.AllowDecimalPoint))
    End Function

    ''' <summary>
    ''' Converts a passed value to kilohertz
    ''' </summary>
    ''' <param name="Hz">Long value in Hertz</param>
    ''' <returns>DOuble value in Kilohertz</returns>
    ''' <remarks></remarks>
    Public Shared Function HertzToKiloHertz(ByVal Hz As Long) As Double
      ' Dividing by 1000 yields a Double, so 2182500 Hz gives 2182.5 kHz. The frequency setters
      ' use this to show their limits in kHz, turning 500000 into 500.
      Return Hz / 1000 ' convert Hz to KHz

    End Function

    Public Property ID() As Integer
      Get
        ' Converting through ToString lets CInt accept the column whether it holds a number or its
        ' text form. A DBNull reads as -1.
        If m_Row.Item(COL_ID) Is System.DBNull.Value Then Return -1
        Return CInt(m_Row.Item(COL_ID).ToString)
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_ID) = Value
        RaiseEvent IDChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property TransceiverID() As Integer
      Get
        If m_Row.Item(COL_TRANSCEIVER_ID) Is System.DBNull.Value Then Return -1
        Return CInt(m_Row.Item(COL_TRANSCEIVER_ID).ToString)
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_TRANSCEIVER_ID) = Value
        RaiseEvent TransceiverIDChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property ChannelNumber() As Long
      Get
        If m_Row.Item(COL_CHANNEL_NO) Is System.DBNull.Value Then Return -1
        ' A DBNull reads as -1, which the setter can never store because it rejects anything below
        ' 1.
        Return CLng(m_Row.Item(COL_CHANNEL_NO))
      End Get
      Set(ByVal Value As Long)
        ' The check runs before the write, so an out-of-range value leaves the row unchanged and
        ' raises no events.
        If Value < MIN_CHANNEL Or Value > MAX_CHANNEL Then
          Throw New InvalidChannelException("Channel must be between " & _
                                            MIN_CHANNEL & " and " & MAX_CHANNEL)
        End If

        m_Row.Item(COL_CHANNEL_NO) = Value
        RaiseEvent ChannelNumberChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property RXFrequency() As Long
      Get
        If m_Row.Item(COL_RX_FREQUENCY) Is System.DBNull.Value Then Return -1
        Return CLng(m_Row.Item(COL_RX_FREQUENCY))
      End Get
      Set(ByVal Value As Long)
            ' A value of 0 is stored without any range check. For example, 400000 throws with a
            ' message citing "500 and 30000 kHz", while 500000 is accepted.
            If Value <> 0 AndAlso (Value < MIN_RX_FREQUENCY Or Value > MAX_RX_FREQUENCY) Then
                Throw New InvalidChannelException("Rx Frequency must be between " & ChannelInfo.HertzToKiloHertz(MIN_RX_FREQUENCY) & " and " & ChannelInfo.HertzToKiloHertz(MAX_RX_FREQUENCY) & " kHz")
            End If
        m_Row.Item(COL_RX_FREQUENCY) = Value
            RaiseEvent RXFrequencyChanged(Me, New System.EventArgs)
            RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property TXFrequency() As Long
      Get
        If m_Row.Item(COL_TX_FREQUENCY) Is System.DBNull.Value Then Return -1
        Return CLng(m_Row.Item(COL_TX_FREQUENCY))
      End Get
      Set(ByVal Value As Long)
            ' This uses the same pattern as RXFrequency but with the TX bounds, so 1000000 throws
            ' here even though it is valid for RX.
            If Value <> 0 AndAlso (Value < MIN_TX_FREQUENCY Or Value > MAX_TX_FREQUENCY) Then
                Throw New InvalidChannelException("Tx Frequency must be between " & ChannelInfo.HertzToKiloHertz(MIN_TX_FREQUENCY) & " and " & ChannelInfo.HertzToKiloHertz(MAX_TX_FREQUENCY) & " kHz")
            End If
        m_Row.Item(COL_TX_FREQUENCY) = Value
            RaiseEvent TXFrequencyChanged(Me, New System.EventArgs)
            RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property Mode() As Integer
      Get
        If m_Row.Item(COL_MODE) Is System.DBNull.Value Then Return -1
        Return CInt(m_Row.Item(COL_MODE))
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_MODE) = Value
        RaiseEvent ModeChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property SelcallType() As Integer
      Get
        If m_Row.Item(COL_SELCALL_TYPE) Is System.DBNull.Value Then Return -1
        ' Only the stored values -1 through 4 come back unchanged; any other value reads as -1.
        ' The setter does not restrict its input, so storing 7 reads back as -1.
        Select Case m_Row.Item(COL_SELCALL_TYPE)
          Case -1
            Return -1
          Case 0
            Return 0
          Case 1
            Return 1
          Case 2
            Return 2
          Case 3
            Return 3
          Case 4
            Return 4
          Case Else
            Return -1
        End Select
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_SELCALL_TYPE) = Value
        RaiseEvent SelcallTypeChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property PowerSelect() As Integer
      Get
        ' Unlike most integer columns here, a DBNull power setting reads as 0 rather than -1.
        If m_Row.Item(COL_POWER_SELECT) Is System.DBNull.Value Then Return 0
        Return CInt(m_Row.Item(COL_POWER_SELECT))
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_POWER_SELECT) = Value
        RaiseEvent PowerSelectChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property IsAntenna2() As Boolean
      Get
        ' This and the other Boolean flags below read a DBNull as False, so an unset flag and an
        ' explicit False look the same to callers.
        If m_Row.Item(COL_ANTENNA_SELECT) Is System.DBNull.Value Then Return False
        Return CBool(m_Row.Item(COL_ANTENNA_SELECT))
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_ANTENNA_SELECT) = Value
        RaiseEvent IsAntenna2Changed(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property IsEmergencyChannel() As Boolean
      Get
        If m_Row.Item(COL_EMERGENCY_CHANNEL) Is System.DBNull.Value Then Return False
        Return CBool(m_Row.Item(COL_EMERGENCY_CHANNEL))
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_EMERGENCY_CHANNEL) = Value
        RaiseEvent EmergencyChannelChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property IsModeOverride() As Boolean
      Get
        If m_Row.Item(COL_MODE_OVERRIDE) Is System.DBNull.Value Then Return False
        Return CBool(m_Row.Item(COL_MODE_OVERRIDE))
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_MODE_OVERRIDE) = Value
        RaiseEvent ModeOverrideChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property IsTxInhibit() As Boolean
      Get
        If m_Row.Item(COL_TX_INHIBIT) Is System.DBNull.Value Then Return False
        Return CBool(m_Row.Item(COL_TX_INHIBIT))
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_TX_INHIBIT) = Value
        RaiseEvent TxInhibitChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property IsChannelValid() As Boolean
      Get
        If m_Row.Item(COL_CHANNEL_VALID) Is System.DBNull.Value Then Return False
        Return CBool(m_Row.Item(COL_CHANNEL_VALID))
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_CHANNEL_VALID) = Value
        RaiseEvent ChannelValidChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property IsDuplexChannel() As Boolean
      Get
        If m_Row.Item(COL_DUPLEX_CHANNEL) Is System.DBNull.Value Then Return False
        Return CBool(m_Row.Item(COL_DUPLEX_CHANNEL))
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_DUPLEX_CHANNEL) = Value
        RaiseEvent DuplexChannelChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property IsPreprogrammedChannel() As Boolean
      Get
        If m_Row.Item(COL_PREPROGRAMMED_CHANNEL) Is System.DBNull.Value Then Return False
        Return CBool(m_Row.Item(COL_PREPROGRAMMED_CHANNEL))
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_PREPROGRAMMED_CHANNEL) = Value
        RaiseEvent PreprogrammedChannelChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Property ChannelLabelNumber() As Integer
      Get
        If m_Row.Item(COL_CHANNEL_LABEL_NO) Is System.DBNull.Value Then Return -1
        Return CInt(m_Row.Item(COL_CHANNEL_LABEL_NO).ToString)
      End Get
      Set(ByVal Value As Integer)
        ' Storing -1 as DBNull makes it round-trip with the getter, which turns DBNull back into
        ' -1.
        If Value = -1 Then
          m_Row.Item(COL_CHANNEL_LABEL_NO) = System.DBNull.Value
        Else
          m_Row.Item(COL_CHANNEL_LABEL_NO) = Value
        End If
        RaiseEvent ChannelLabelNumberChanged(Me, New System.EventArgs)
        RaiseEvent ChannelChanged(Me, New System.EventArgs)
      End Set
    End Property


    'Interface impolementations for IEditableObject
    'Private member variables
    Friend Event RemoveMe(ByVal LineItem As ChannelInfo)

    ''' <summary>
    ''' Set between BeginEdit and EndEdit or CancelEdit.
    ''' </summary>
    Private mEditing As Boolean
    ''' <summary>
    ''' Decides whether CancelEdit raises RemoveMe. The constructor overwrites this initial value.
    ''' </summary>
    Private mIsNew As Boolean = True
    Private mOldProduct As String
    Private mOldPrice As Double
    Private mOldQuantity As Integer

    ''' <summary>
    ''' Only sets the editing flag and takes no snapshot of column values. Values written during the
    ''' edit stay in the row until Undo calls RejectChanges.
    ''' </summary>
    Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
      If Not mEditing Then
        mEditing = True
      End If
    End Sub

    Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
      mEditing = False
      ' mIsNew is cleared before raising RemoveMe, so cancelling the same new item a second time
      ' raises nothing.
      If mIsNew Then
        ' Tell the collection to remove this instance
        ' because the user rejected it
        mIsNew = False
        RaiseEvent RemoveMe(Me)
      End If
    End Sub

    Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
      mEditing = False
      ' Clearing mIsNew means a CancelEdit after EndEdit no longer raises RemoveMe for this item.
      mIsNew = False
    End Sub

    'Interface implementations for IDataErrorInfo
    Private ReadOnly Property Error1() As String Implements System.ComponentModel.IDataErrorInfo.Error
      Get
        ' Returns an empty string, so bound controls see no object-level error. Invalid values are
        ' rejected instead by exceptions in the setters.
        Return ""
      End Get
    End Property

    Private ReadOnly Property Item(ByVal columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
      Get
        ' Returns an empty string for every column name, so no per-field error is ever reported
        ' through IDataErrorInfo.
        Return ""
      End Get
    End Property
    End Class
End Namespace
