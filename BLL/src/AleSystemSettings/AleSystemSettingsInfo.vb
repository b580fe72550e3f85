' Wraps one DataRow of ALE system settings and exposes each column as a typed property, returning
' a fixed default whenever the column holds DBNull. Every setter writes straight into the row,
' raises that property's own change event, then raises AleSystemSettingsChanged. The constructor
' subscribes the object to AleSystemSettingsChanged, so each setter also ends by passing the item
' to the owning collection's AleSystemSettingsChanged method. Setters do not check values against
' the public range constants. The IEditableObject members track only an editing flag and a
' new-item flag, and the IDataErrorInfo members report no errors.
Option Strict On

Imports System.ComponentModel

Namespace BLL.AleSystemSettings
    Public Class AleSystemSettingsInfo
        Inherits Object
        Implements IEditableObject, System.ComponentModel.IDataErrorInfo
        ''' <summary>
        ''' Owning collection. It receives every aggregate change notification through
        ''' OnAleSystemSettingsChanged, and Delete removes this item from it.
        ''' </summary>
        Private m_Container As AleSystemSettingsInfoCollection

        ''' <summary>
        ''' Backing row for all properties. Each getter and setter reads or writes it by one of the
        ''' PARAM_ column-name constants below, so no values are cached in this object.
        ''' </summary>
        Private m_Row As DataRow
        ''' <summary>
        ''' Zero sits just below ACTIVITY_TIMEOUT_MIN_VALUE, so the no-timeout value can never be
        ''' mistaken for a real timeout in the 1 to 600 range.
        ''' </summary>
        Public Const ACTIVITY_TIMEOUT_NO_TIMEOUT As Integer = 0
        Public Const ACTIVITY_TIMEOUT_MIN_VALUE As Integer = 1
        Public Const ACTIVITY_TIMEOUT_MAX_VALUE As Integer = 600
        Public Const LINK_RETRIES_MIN_VALUE As Integer = 0
        Public Const LINK_RETRIES_MAX_VALUE As Integer = 99
        Public Const LISTEN_TIME_MIN_VALUE As Integer = 0
        Public Const LISTEN_TIME_MAX_VALUE As Integer = 99
        ''' <summary>
        ''' 100 is one above SCANNING_CALL_LENGTH_MAX_VALUE (99), so the automatic marker cannot
        ''' collide with a real length. ScanningCallLength also returns it when the column is
        ''' DBNull.
        ''' </summary>
        Public Const SCANNING_CALL_LENGTH_AUTO As Integer = 100
        Public Const SCANNING_CALL_LENGTH_MIN_VALUE As Integer = 0
        Public Const SCANNING_CALL_LENGTH_MAX_VALUE As Integer = 99
        Public Const BAD_WORD_COUNT_MIN_VALUE As Integer = 0
        Public Const BAD_WORD_COUNT_MAX_VALUE As Integer = 4
        Public Const SINAD_THRESHOLD_MIN_VALUE As Integer = 0
        Public Const SINAD_THRESHOLD_MAX_VALUE As Integer = 30

        ''' <summary>
        ''' Each per-property event is raised by its setter before AleSystemSettingsChanged.
        ''' Subscribers see the specific change first and the general one second.
        ''' </summary>
        Public Event TransceiverIDChanged As EventHandler
        Public Event ScanRateChanged As EventHandler
        Public Event ActivityTimeoutChanged As EventHandler
        Public Event NoActivityActionChanged As EventHandler
        Public Event LinkRetriesChanged As EventHandler
        Public Event AutomaticTransmitChanged As EventHandler
        Public Event ListenTimeChanged As EventHandler
        Public Event AcceptAnycallStateChanged As EventHandler
        Public Event AcceptAllcallStateChanged As EventHandler
        Public Event AcceptWildcardCallStateChanged As EventHandler
        Public Event ScanningCallLengthChanged As EventHandler
        Public Event LQAExchangeStateChanged As EventHandler
        Public Event LQAExchangeModeChanged As EventHandler
        Public Event LQADecayRateChanged As EventHandler
        Public Event LQAAveragingChanged As EventHandler
        Public Event BadWordCountChanged As EventHandler
        Public Event SinadThresholdChanged As EventHandler
        Public Event OtherStationAutoFillStateChanged As EventHandler
        Public Event GlobalAutomaticResponseChanged As EventHandler
        ''' <summary>
        ''' Raised at the end of every setter. The constructor subscribes the object itself, which
        ''' is how the container learns of any change.
        ''' </summary>
        Public Event AleSystemSettingsChanged As EventHandler
        ''' <summary>
        ''' These strings must match the column names of the row's table. DataRow.Item with an
        ''' unknown column name throws ArgumentException in both getters and setters.
        ''' </summary>
        Private Const PARAM_TRANSCEIVER_ID As String = "TransceiverID"
        Private Const PARAM_SCAN_RATE As String = "ScanRate"
        Private Const PARAM_ACTIVITY_TIMEOUT As String = "ActivityTimeout"
        Private Const PARAM_NO_ACTIVITY_ACTION As String = "NoActivityAction"
        Private Const PARAM_LINK_RETRIES As String = "LinkRetries"
        Private Const PARAM_AUTO_TRANSMIT As String = "AutomaticTransmit"
        Private Const PARAM_LISTEN_TIME As String = "ListenTime"
        Private Const PARAM_ACCEPT_ANYCALL As String = "AcceptAnyCall"
        Private Const PARAM_ACCEPT_ALLCALL As String = "AcceptAllCall"
        Private Const PARAM_ACCEPT_WILDCARDCALL As String = "AcceptWildcardCall"
        Private Const PARAM_SCAN_CALL_LENGTH As String = "ScanningCallLength"
        Private Const PARAM_LQA_EXCHANGE_ENABLED As String = "LQAExchangeEnabled"
        Private Const PARAM_LQA_EXCHANGE_MODE As String = "LQAExchangeMode"
        Private Const PARAM_LQA_DECAY_RATE As String = "LQADecayRate"
        Private Const PARAM_LQA_AVG As String = "LQAAveraging"
        Private Const PARAM_BAD_WORD_COUNT As String = "BadWordCount"
        Private Const PARAM_SINAD_THRESHOLD As String = "SinadThreshold"
        Private Const PARAM_OTHER_STATION_AUTO_FILL_ENABLED As String = "OtherStationAutoFillEnabled"
        Private Const PARAM_GLOBAL_AUTO_RESP As String = "GlobalAutomaticResponse"
        ''' <summary>
        ''' Keeps the container and row as given and derives the new-item flag from the row's
        ''' current state. A Nothing row would fail at the RowState read below.
        ''' </summary>
        Public Sub New(ByVal Parent As AleSystemSettingsInfoCollection, ByVal dr As DataRow)
            m_Container = Parent

            m_Row = dr
            ' Added means the row is in a table but not yet accepted, and Detached means it
            ' belongs to no table. Only these rows count as new, so CancelEdit raises RemoveMe
            ' only for them. Loaded Unchanged or Modified rows start with mIsNew False.
            mIsNew = (dr.RowState = DataRowState.Added OrElse dr.RowState = DataRowState.Detached)
            ' Without this handler, setters would raise only events for outside listeners, and the
            ' container would never be told about changes.
            AddHandler Me.AleSystemSettingsChanged, AddressOf OnAleSystemSettingsChanged
        End Sub
        Private Sub OnAleSystemSettingsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Passes this item, not the sender, so the container gets the typed settings object.
            m_Container.AleSystemSettingsChanged(Me)
        End Sub
        ''' <summary>
        ''' For an Added row, DataRow.Delete removes the row from its table outright. For a loaded
        ''' row, it marks the row Deleted until changes are accepted. Either way, reading a property
        ''' afterwards throws, because a deleted row's current values are inaccessible.
        ''' </summary>
        Public Sub Delete()
            m_Row.Delete()

            ' Runs after the row is deleted, so the collection drops an item whose row is already
            ' gone or marked Deleted.
            m_Container.Remove(Me)
        End Sub
        Public ReadOnly Property Parent() As AleSystemSettingsInfoCollection
            Get
                Return m_Container
            End Get
        End Property
        ''' <summary>
        ''' Reports the backing row's DataRowState directly. Setters move an Unchanged row to
        ''' Modified, and Delete moves a loaded row to Deleted.
        ''' </summary>
        Public ReadOnly Property RowStatus() As System.Data.DataRowState
            Get
                Return m_Row.RowState
            End Get
        End Property
        Public Property TransceiverID() As Integer
            Get
                ' DBNull reads as -1 rather than throwing on the CInt below. Callers can test for
                ' -1 to detect an unset transceiver.
                If (m_Row.Item(PARAM_TRANSCEIVER_ID) Is DBNull.Value) Then
                    Return -1
                End If
                Return CInt(m_Row.Item(PARAM_TRANSCEIVER_ID))
            End Get
            Set(ByVal Value As Integer)
                ' No equality check is made. Assigning the current value again still raises both
                ' events and, for an Unchanged row, marks it Modified.
                m_Row.Item(PARAM_TRANSCEIVER_ID) = Value

                RaiseEvent TransceiverIDChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property ScanRate() As AleScanRateEnum
            Get
                ' An unset scan rate reads as _2_ScansPerSecond. The stored value is cast to
                ' AleScanRateEnum without any check that it matches a defined member.
                If (m_Row.Item(PARAM_SCAN_RATE) Is DBNull.Value) Then
                    Return AleScanRateEnum._2_ScansPerSecond
                End If
                Return CType(m_Row.Item(PARAM_SCAN_RATE), AleScanRateEnum)
            End Get
            Set(ByVal Value As AleScanRateEnum)
                m_Row.Item(PARAM_SCAN_RATE) = Value

                RaiseEvent ScanRateChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property ActivityTimeout() As Integer
            Get
                If (m_Row.Item(PARAM_ACTIVITY_TIMEOUT) Is DBNull.Value) Then
                    ' An unset timeout reads as 180, which lies inside the 1 to 600 range rather
                    ' than being ACTIVITY_TIMEOUT_NO_TIMEOUT.
                    Return 180
                End If
                Return CInt(m_Row.Item(PARAM_ACTIVITY_TIMEOUT))
            End Get
            Set(ByVal Value As Integer)
                m_Row.Item(PARAM_ACTIVITY_TIMEOUT) = Value

                RaiseEvent ActivityTimeoutChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property NoActivityAction() As NoActivityActionEnum
            Get
                If (m_Row.Item(PARAM_NO_ACTIVITY_ACTION) Is DBNull.Value) Then
                    ' An unset column reads as TransmitShutdown, so the action shows even when
                    ' nothing has been stored.
                    Return NoActivityActionEnum.TransmitShutdown
                End If
                Return CType(m_Row.Item(PARAM_NO_ACTIVITY_ACTION), NoActivityActionEnum)
            End Get
            Set(ByVal Value As NoActivityActionEnum)
                m_Row.Item(PARAM_NO_ACTIVITY_ACTION) = Value

                RaiseEvent NoActivityActionChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property LinkRetries() As Integer
            Get
                If (m_Row.Item(PARAM_LINK_RETRIES) Is DBNull.Value) Then
                    ' An unset retry count reads as 0, the bottom of the 0 to 99 range.
                    Return 0
                End If
                Return CInt(m_Row.Item(PARAM_LINK_RETRIES))
            End Get
            Set(ByVal Value As Integer)
                m_Row.Item(PARAM_LINK_RETRIES) = Value

                RaiseEvent LinkRetriesChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property AutomaticTransmit() As AutomaticTransmitEnum
            Get
                If (m_Row.Item(PARAM_AUTO_TRANSMIT) Is DBNull.Value) Then
                    ' An unset column reads as Disable, the same default GlobalAutomaticResponse
                    ' uses.
                    Return AutomaticTransmitEnum.Disable
                End If
                Return CType(m_Row.Item(PARAM_AUTO_TRANSMIT), AutomaticTransmitEnum)
            End Get
            Set(ByVal Value As AutomaticTransmitEnum)
                m_Row.Item(PARAM_AUTO_TRANSMIT) = Value

                RaiseEvent AutomaticTransmitChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property ListenTime() As Integer
            Get
                If (m_Row.Item(PARAM_LISTEN_TIME) Is DBNull.Value) Then
                    ' An unset listen time reads as 5, inside the 0 to 99 range.
                    Return 5
                End If
                Return CInt(m_Row.Item(PARAM_LISTEN_TIME))
            End Get
            Set(ByVal Value As Integer)
                m_Row.Item(PARAM_LISTEN_TIME) = Value

                RaiseEvent ListenTimeChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property AcceptAnycallState() As StateEnum
            Get
                If (m_Row.Item(PARAM_ACCEPT_ANYCALL) Is DBNull.Value) Then
                    ' All three accept-call states fall back to Enable when their column is
                    ' DBNull.
                    Return StateEnum.Enable
                End If
                Return CType(m_Row.Item(PARAM_ACCEPT_ANYCALL), StateEnum)
            End Get
            Set(ByVal Value As StateEnum)
                m_Row.Item(PARAM_ACCEPT_ANYCALL) = Value

                RaiseEvent AcceptAnycallStateChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property AcceptAllcallState() As StateEnum
            Get
                If (m_Row.Item(PARAM_ACCEPT_ALLCALL) Is DBNull.Value) Then
                    Return StateEnum.Enable
                End If
                Return CType(m_Row.Item(PARAM_ACCEPT_ALLCALL), StateEnum)
            End Get
            Set(ByVal Value As StateEnum)
                m_Row.Item(PARAM_ACCEPT_ALLCALL) = Value

                RaiseEvent AcceptAllcallStateChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property AcceptWildcardCallState() As StateEnum
            Get
                If (m_Row.Item(PARAM_ACCEPT_WILDCARDCALL) Is DBNull.Value) Then
                    Return StateEnum.Enable
                End If
                Return CType(m_Row.Item(PARAM_ACCEPT_WILDCARDCALL), StateEnum)
            End Get
            Set(ByVal Value As StateEnum)
                m_Row.Item(PARAM_ACCEPT_WILDCARDCALL) = Value

                RaiseEvent AcceptWildcardCallStateChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property ScanningCallLength() As Integer
            Get
                If (m_Row.Item(PARAM_SCAN_CALL_LENGTH) Is DBNull.Value) Then
                    ' An unset column reads as SCANNING_CALL_LENGTH_AUTO (100) rather than any
                    ' value in 0 to 99.
                    Return SCANNING_CALL_LENGTH_AUTO
                End If
                Return CInt(m_Row.Item(PARAM_SCAN_CALL_LENGTH))
            End Get
            Set(ByVal Value As Integer)
                m_Row.Item(PARAM_SCAN_CALL_LENGTH) = Value

                RaiseEvent ScanningCallLengthChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property LQAExchangeState() As StateEnum
            Get
                If (m_Row.Item(PARAM_LQA_EXCHANGE_ENABLED) Is DBNull.Value) Then
                    ' LQA exchange defaults to Enable, with ImmediateMeasurement mode, _4_hr decay
                    ' and StdAvg averaging when those columns are DBNull.
                    Return StateEnum.Enable
                End If
                Return CType(m_Row.Item(PARAM_LQA_EXCHANGE_ENABLED), StateEnum)
            End Get
            Set(ByVal Value As StateEnum)
                m_Row.Item(PARAM_LQA_EXCHANGE_ENABLED) = Value

                RaiseEvent LQAExchangeStateChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property LQAExchangeMode() As LQAExchangeModeEnum
            Get
                If (m_Row.Item(PARAM_LQA_EXCHANGE_MODE) Is DBNull.Value) Then
                    Return LQAExchangeModeEnum.ImmediateMeasurement
                End If
                Return CType(m_Row.Item(PARAM_LQA_EXCHANGE_MODE), LQAExchangeModeEnum)
            End Get
            Set(ByVal Value As LQAExchangeModeEnum)
                m_Row.Item(PARAM_LQA_EXCHANGE_MODE) = Value

                RaiseEvent LQAExchangeModeChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property LQADecayRate() As LQADecayRateEnum
            Get
                If (m_Row.Item(PARAM_LQA_DECAY_RATE) Is DBNull.Value) Then
                    Return LQADecayRateEnum._4_hr
                End If
                Return CType(m_Row.Item(PARAM_LQA_DECAY_RATE), LQADecayRateEnum)
            End Get
            Set(ByVal Value As LQADecayRateEnum)
                m_Row.Item(PARAM_LQA_DECAY_RATE) = Value

                RaiseEvent LQADecayRateChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property LQAAveraging() As LQAAveragingEnum
            Get
                If (m_Row.Item(PARAM_LQA_AVG) Is DBNull.Value) Then
                    Return LQAAveragingEnum.StdAvg
                End If
                Return CType(m_Row.Item(PARAM_LQA_AVG), LQAAveragingEnum)
            End Get
            Set(ByVal Value As LQAAveragingEnum)
                m_Row.Item(PARAM_LQA_AVG) = Value

                RaiseEvent LQAAveragingChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property BadWordCount() As Integer
            Get
                If (m_Row.Item(PARAM_BAD_WORD_COUNT) Is DBNull.Value) Then
                    ' An unset count reads as 3, inside the 0 to 4 range.
                    Return 3
                End If
                Return CInt(m_Row.Item(PARAM_BAD_WORD_COUNT))
            End Get
            Set(ByVal Value As Integer)
                m_Row.Item(PARAM_BAD_WORD_COUNT) = Value

                RaiseEvent BadWordCountChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property SinadThreshold() As Integer
            Get
                If (m_Row.Item(PARAM_SINAD_THRESHOLD) Is DBNull.Value) Then
                    ' An unset threshold reads as 6, inside the 0 to 30 range.
                    Return 6
                End If
                Return CInt(m_Row.Item(PARAM_SINAD_THRESHOLD))
            End Get
            Set(ByVal Value As Integer)
                m_Row.Item(PARAM_SINAD_THRESHOLD) = Value

                RaiseEvent SinadThresholdChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property OtherStationAutoFillState() As StateEnum
            Get
                If (m_Row.Item(PARAM_OTHER_STATION_AUTO_FILL_ENABLED) Is DBNull.Value) Then
                    ' Unlike the accept-call and LQA exchange states, this state falls back to
                    ' Disable.
                    Return StateEnum.Disable
                End If
                Return CType(m_Row.Item(PARAM_OTHER_STATION_AUTO_FILL_ENABLED), StateEnum)
            End Get
            Set(ByVal Value As StateEnum)
                m_Row.Item(PARAM_OTHER_STATION_AUTO_FILL_ENABLED) = Value

                RaiseEvent OtherStationAutoFillStateChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        Public Property GlobalAutomaticResponse() As GlobalAutomaticResponseEnum
            Get
                If (m_Row.Item(PARAM_GLOBAL_AUTO_RESP) Is DBNull.Value) Then
                    Return GlobalAutomaticResponseEnum.Disable
                End If
                Return CType(m_Row.Item(PARAM_GLOBAL_AUTO_RESP), GlobalAutomaticResponseEnum)
            End Get
            Set(ByVal Value As GlobalAutomaticResponseEnum)
                m_Row.Item(PARAM_GLOBAL_AUTO_RESP) = Value

                RaiseEvent GlobalAutomaticResponseChanged(Me, New EventArgs())
                RaiseEvent AleSystemSettingsChanged(Me, New EventArgs())
            End Set
        End Property
        ''' <summary>
        ''' Raised only by CancelEdit on an item still flagged new. Being Friend, it can be handled
        ''' only from within this assembly.
        ''' </summary>
        Friend Event RemoveMe(ByVal LineItem As AleSystemSettingsInfo)
        ''' <summary>
        ''' Set by BeginEdit and cleared by EndEdit and CancelEdit. Within this class, only
        ''' BeginEdit's guard reads it.
        ''' </summary>
        Private mEditing As Boolean
        ''' <summary>
        ''' The True initializer is always replaced in the constructor by the value worked out from
        ''' the row's state.
        ''' </summary>
        Private mIsNew As Boolean = True
        Private mOldProduct As String
        Private mOldPrice As Double
        Private mOldQuantity As Integer

        ''' <summary>
        ''' Only raises the flag. No row values are copied, so property writes made during the edit
        ''' are already in the row and are not undone by CancelEdit.
        ''' </summary>
        Public Sub BeginEdit() Implements IEditableObject.BeginEdit
            If Not (mEditing) Then
                mEditing = True
            End If
        End Sub
        ''' <summary>
        ''' Clears mIsNew before raising RemoveMe, so a second CancelEdit on the same item does not
        ''' raise the event again.
        ''' </summary>
        Public Sub CancelEdit() Implements IEditableObject.CancelEdit
            mEditing = False
            If mIsNew Then
                mIsNew = False
                RaiseEvent RemoveMe(Me)
            End If
        End Sub
        ''' <summary>
        ''' Clearing mIsNew marks the item as kept, so a later CancelEdit will not raise RemoveMe.
        ''' The row's own state is left as it is; no changes are accepted here.
        ''' </summary>
        Public Sub EndEdit() Implements IEditableObject.EndEdit
            mEditing = False
            mIsNew = False
        End Sub
        ''' <summary>
        ''' Always returns an empty string, so data binding sees no object-level error whatever the
        ''' values are.
        ''' </summary>
        Private ReadOnly Property [Error]() As String Implements System.ComponentModel.IDataErrorInfo.Error
            Get
                Return ""
            End Get
        End Property
        ''' <summary>
        ''' Returns an empty string for every column name, so no property is ever reported as
        ''' invalid, even outside the range constants.
        ''' </summary>
        Private ReadOnly Property Item(ByVal columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
            Get
                Return ""
            End Get
        End Property
    End Class
End Namespace
