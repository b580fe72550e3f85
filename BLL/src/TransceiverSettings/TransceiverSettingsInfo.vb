Option Strict On
Option Explicit On

Imports System.ComponentModel

Namespace BLL.TransceiverSettings

  ''' <summary>
  ''' Contains information about a <see cref="BLL.TransceiverSettings.TransceiverSettingsInfo">TransceiverSettings'</see> collection.
  ''' </summary>
  Public Class TransceiverSettingsInfo
    Implements IEditableObject
    Implements IDataErrorInfo

#Region " Properties "
    ''' <summary>
    ''' These strings are column names of the DataTable that owns the wrapped row and must match it
    ''' exactly. A property whose column is missing throws ArgumentException on first access.
    ''' Property names do not always follow column names, so trace a column through its constant.
    ''' For example, IsOptionalIfFilterFitted reads NarrowFilter and IsOptionalIfFilterWide reads
    ''' NFilterState.
    ''' </summary>
    Private Const COL_TRANSCEIVER_ID As String = "TransceiverID"
    ''' <summary>
    ''' Secure mode is stored as a flag and read through CBool, so the column may hold a Boolean, a
    ''' number, or text that CBool can parse.
    ''' </summary>
    Private Const COL_SECURE_MODE As String = "SecureMode"
    Private Const COL_AUDIOMUTE As String = "AudioMute"
    Private Const COL_SSL_MUTE As String = "SSLMute"
    Private Const COL_MUTE_STATE As String = "MuteState"
    ''' <summary>
    ''' Backs SelAudioInTx. GetFriendlySelAudioInTxName turns that value into Off, Low or High text.
    ''' </summary>
    Private Const COL_SEL_AUDIO_IN_TX As String = "SelAudioInTx"
    Private Const COL_AUDIO_BW As String = "AudioBW"
    Private Const COL_LINE_OUT_LEVEL As String = "LineOutLevel"
    Private Const COL_LINE_IN_LEVEL As String = "LineInLevel"
    Private Const COL_TX_POWER As String = "TXPower"
    Private Const COL_NOISE_BLANKER As String = "NoiseBlanker"
    Private Const COL_SPECIAL_MODES As String = "SpecialModes"
    Private Const COL_SCANNING As String = "Scanning"
    ''' <summary>
    ''' The three SCall columns back the IsSelcall...LockEnabled properties. Despite the lock
    ''' wording, those properties read their columns as plain flags through CBool, not as
    ''' Enumerations.LockEnum values like the lock columns further down.
    ''' </summary>
    Private Const COL_SCALL_ALL As String = "SCallAll"
    Private Const COL_SCALL_GROUP As String = "SCallGroup"
    Private Const COL_SCALL_SUBGROUP As String = "SCallSubgroup"
    Private Const COL_OPTIONAL_FILTER As String = "NarrowFilter"
    Private Const COL_OPTIONAL_FILTER_WIDE As String = "NFilterState"
    Private Const COL_PREAMP As String = "Preamp"
    Private Const COL_BROADCAST_FILTER As String = "BroadcastFilter"
    Private Const COL_BACKLIGHT_LEVEL As String = "BackLightLevel"
    Private Const COL_BACKLIGHT_TIMEOUT As String = "BackLightTimeout"
    Private Const COL_SCANTABLE As String = "ScanTable"
    Private Const COL_AFSK_MODE As String = "AFSKMode"
    Private Const COL_PTT_OVER_NOISE As String = "PTTOverNoise"
    Private Const COL_ALE_ENABLED As String = "ALEEnabled"
    Private Const COL_ANTENNA2 As String = "Antenna2"
    Private Const COL_EMERGENCY As String = "Emergency"
    Private Const COL_OEM_PRIVACY_KEY As String = "OEMPrivacyKey"
    Private Const COL_MIC_FUNCTION As String = "MicFunction"
    Private Const COL_RS232_OUT As String = "RS232Out"
    Private Const COL_BEEP_STATE As String = "BeepState"
    ''' <summary>
    ''' These are two separate columns. GPSState backs IsGPSFitted and GPSEnabled backs
    ''' IsGPSEnabled. Each setter writes only its own column, so marking GPS enabled does not mark
    ''' it fitted.
    ''' </summary>
    Private Const COL_GPS_STATE As String = "GPSState"
    Private Const COL_GPS_ENABLED As String = "GPSEnabled"
    ''' <summary>
    ''' The column name keeps its underscore, as does the property that reads it. If the table's
    ''' column were named without the underscore, both accessors would throw on first use.
    ''' </summary>
    Private Const COL_PTT_TIMEOUT As String = "PTT_Timeout"
    ''' <summary>
    ''' Despite its RS prefix, this constant names the receive configuration column. RxConfiguration
    ''' reads it and GetFriendlyRxConfigurationName displays it.
    ''' </summary>
    Private Const COL_RS_CONFIG As String = "RxConfiguration"
    Private Const COL_TX_CONFIG As String = "TxConfiguration"
    Private Const COL_TX_PROGRAMMING As String = "TXProgramming"
    Private Const COL_PREPROGRAMMED As String = "PreProgrammed"
    Private Const COL_ANTENNA_TYPE As String = "AntennaType"
    Private Const COL_CLARIFY_LIMIT As String = "ClarifyLimit"
    ''' <summary>
    ''' SelcallType is read back as a plain Integer with a -1 fallback. No enum cast or
    ''' friendly-name conversion is applied to it in this class.
    ''' </summary>
    Private Const COL_SELCALL_TYPE As String = "SelcallType"
    Private Const COL_EXT_ALARM As String = "ExternalAlarm"
    Private Const COL_EXT_ALARM_TYPE As String = "ExtAlarmType"
    Private Const COL_RS232_CONTROL As String = "RS232Control"
    Private Const COL_USB_LOCK As String = "USBLock"
    ''' <summary>
    ''' Each lock column holds a number that the getter casts to Enumerations.LockEnum with CType.
    ''' The cast does not check that the number matches a defined member, so an out-of-range stored
    ''' value comes back unchanged.
    ''' </summary>
    Private Const COL_LSB_LOCK As String = "LSBLock"
    Private Const COL_AM_LOCK As String = "AMLock"
    Private Const COL_CW_LOCK As String = "CWLock"
    Private Const COL_FSK_LOCK As String = "FSKLock"
    Private Const COL_SSL_MUTE_LOCK As String = "SSLMuteLock"
    Private Const COL_AUD_MUTE_LOCK As String = "AudMuteLock"
    Private Const COL_SEL_MUTE_LOCK As String = "SelMuteLock"
    ''' <summary>
    ''' The selcall history in and out pointers are stored and returned as raw integers, with -1
    ''' when unset. This class does no arithmetic or bounds checking on them.
    ''' </summary>
    Private Const COL_SEL_HIST_IN_PTR As String = "SelHistInPtr"
    Private Const COL_SEL_HIST_OUT_PTR As String = "SelHistOutPtr"
    Private Const COL_SCAN_RATE As String = "ScanRate"
    Private Const COL_SCAN_DWELL As String = "ScanDwell"
    Private Const COL_LAST_MMSI_ID As String = "LastMMSIID"
    Private Const COL_SELCALL_PREAMBLE As String = "SelcallPreamble"
    Private Const COL_SCAN_RESUME As String = "ScanResume"
    Private Const COL_PIN_ENABLED As String = "PinEnabled"
    Private Const COL_LINE_AUDIO_FOLLOWS_MUTE As String = "LineAudioFollowsMute"
    Private Const COL_NOISE_REDUCTION_LEVEL As String = "NoiseReductionLevel"
    Private Const COL_NOISE_REDUCTION_ENABLED As String = "NoiseReductionEnabled"
    ''' <summary>
    ''' The four frequency-scroll columns are stored and returned as raw integers, with -1 for
    ''' DBNull. No setter compares them, so a lower limit above the upper limit is stored as given.
    ''' </summary>
    Private Const COL_FREQ_SCROLL_UPPER As String = "FreqScrollUpper"
    Private Const COL_FREQ_SCROLL_LOWER As String = "FreqScrollLower"
    Private Const COL_FREQ_SCROLL_STEP As String = "FreqScrollStep"
    Private Const COL_FREQ_SCROLL_RATE As String = "FreqScrollRate"
    ''' <summary>
    ''' The five key-lock columns and RxScrollLock below are read the same way as the mode lock
    ''' columns above. Each has its own property and its own change event.
    ''' </summary>
    Private Const COL_CHAN_KEYLOCK As String = "ChanKeylock"
    Private Const COL_MODE_KEYLOCK As String = "ModeKeylock"
    Private Const COL_MUTE_KEYLOCK As String = "MuteKeylock"
    Private Const COL_SCAN_KEYLOCK As String = "ScanKeylock"
    Private Const COL_ALARM_KEYLOCK As String = "AlarmKeylock"
    Private Const COL_RX_SCROLL_LOCK As String = "RxScrollLock"

    Private Const COL_SECURITY_LEVEL As String = "SecurityLevel"

    'The sates above seem redundent
    'however, some parts of the settings go out during some changes
    'but not others, so they may seem redundent but they are however, 
    'requirred

#End Region ' Properties

#Region " Data Access Layer "

    ''' <summary>
    ''' Set only in the constructor. OnTransceiverSettingsChanged and Delete both dereference it,
    ''' and Parent exposes it. It still points at the collection after Delete has removed this
    ''' instance from it.
    ''' </summary>
    Private m_Container As TransceiverSettingsInfoCollection
    ''' <summary>
    ''' All property accessors and RowStatus go through this row without a null check. The
    ''' constructor reads its RowState, so passing Nothing fails at construction with a
    ''' NullReferenceException.
    ''' </summary>
    Private m_Row As DataRow
    ''' <summary>
    ''' The True initializer is always replaced by the constructor, which derives the flag from the
    ''' row's state. After that, only CancelEdit and EndEdit change it, and both set it to False.
    ''' </summary>
    Private mIsNew As Boolean = True

    ''' <summary>
    ''' Returns the collection handed to the constructor. That may be Nothing, because the
    ''' constructor stores the argument without checking it.
    ''' </summary>
    Public ReadOnly Property Parent() As TransceiverSettingsInfoCollection
      Get
        Return m_Container
      End Get
    End Property

    ''' <summary>
    ''' This is the ADO.NET change state of the wrapped row. A setter moves an Unchanged row to
    ''' Modified. Delete moves it to Deleted, or to Detached if the row had only been Added.
    ''' </summary>
    Public ReadOnly Property RowStatus() As DataRowState
      Get
        ' Reading RowState does not touch column values. It can still be called after Delete, when
        ' the column getters can no longer be used.
        Return m_Row.RowState
      End Get
    End Property

    'TransceiverID`s property
    Public Event TransceiverIDChanged As EventHandler
    ''' <summary>
    ''' The DBNull fallback is -1, so a caller cannot tell an unset ID from a stored -1. If the
    ''' table puts a unique constraint on this column, assigning a duplicate throws from the
    ''' assignment before either event is raised.
    ''' </summary>
    Public Property TransceiverID() As Integer
      Get
        ' An unset column reads as -1 instead of failing on the cast of DBNull.
        If m_Row.Item(COL_TRANSCEIVER_ID) Is DBNull.Value Then
          Return -1
        Else
          ' CInt converts whatever type the column stores. A stored Int64 or Decimal outside the
          ' Integer range throws OverflowException. A stored Double is rounded half to even, so
          ' 2.5 reads as 2 and 3.5 as 4.
          Return CInt(m_Row.Item(COL_TRANSCEIVER_ID))
        End If
      End Get
      Set(ByVal Value As Integer)
        ' The row is written before either event is raised, so handlers that read the property
        ' back see the new value. The property-specific event fires first, then
        ' TransceiverSettingsChanged, which also notifies the owning collection. Assigning the
        ' value the property already holds still raises both events and still marks the row
        ' modified.
        m_Row.Item(COL_TRANSCEIVER_ID) = Value
        ' The assignment above has already raised the table's ColumnChanging and ColumnChanged
        ' events. Table-level listeners therefore see the new value before any handler of this
        ' class's events runs.
        RaiseEvent TransceiverIDChanged(Me, New System.EventArgs)
        ' Handlers run synchronously, in the order they subscribed. If one throws, the exception
        ' leaves the setter with the new value still in the row; nothing is rolled back.
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'SecureMode's property
    Public Event SecureModeChanged As EventHandler
    ''' <summary>
    ''' Read through CBool, so a stored 0 reads False, while 1, -1 or 5 all read True.
    ''' </summary>
    Public Property IsSecureModeEnabled() As Boolean
      Get
        ' Is DBNull.Value compares against the single shared DBNull instance. This catches an
        ' unset column before CBool sees it, since CBool would throw InvalidCastException on
        ' DBNull.
        If m_Row.Item(COL_SECURE_MODE) Is DBNull.Value Then
          Return False
        Else
          ' CBool reads any nonzero stored number as True, so integer flag columns work as well as
          ' Boolean ones. A DBNull column reads as False, as it does for most flags here.
          Return CBool(m_Row.Item(COL_SECURE_MODE))
        End If
      End Get
      Set(ByVal Value As Boolean)
        ' The column's DataType decides whether the row accepts the Boolean. If the value cannot
        ' be converted to the column's type, the assignment throws ArgumentException before either
        ' event fires.
        m_Row.Item(COL_SECURE_MODE) = Value
        RaiseEvent SecureModeChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'AudioMute's property
    Public Event AudioMuteChanged As EventHandler
    ''' <summary>
    ''' The stored number is cast straight to AudioMuteEnum. A value outside the enum's members is
    ''' returned as that number rather than rejected.
    ''' </summary>
    Public Property AudioMute() As AudioMuteEnum
      Get
        If m_Row.Item(COL_AUDIOMUTE) Is DBNull.Value Then
          ' CType still produces -1 even if no enum member has that value, and the Friendly
          ' functions send it to their Case Else branch. Every enum-typed setting uses the same -1
          ' fallback, except the lock states and NoiseReductionLevel.
          Return CType(-1, AudioMuteEnum)
        Else
          Return CType(m_Row.Item(COL_AUDIOMUTE), AudioMuteEnum)
        End If
      End Get
      Set(ByVal Value As AudioMuteEnum)
        ' The row does not compare the new enum value with the old one. Any assignment marks an
        ' Unchanged row Modified and raises the table's column events.
        m_Row.Item(COL_AUDIOMUTE) = Value
        RaiseEvent AudioMuteChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'SSLMute's property
    Public Event SSLMuteChanged As EventHandler
    ''' <summary>
    ''' Same -1 fallback and unchecked cast as AudioMute, but a different column. Muting one does
    ''' not change the other, and each has its own lock property further down.
    ''' </summary>
    Public Property SSLMute() As SSLMuteEnum
      Get
        If m_Row.Item(COL_SSL_MUTE) Is DBNull.Value Then
          Return CType(-1, SSLMuteEnum)
        Else
          Return CType(m_Row.Item(COL_SSL_MUTE), SSLMuteEnum)
        End If
      End Get
      Set(ByVal Value As SSLMuteEnum)
        m_Row.Item(COL_SSL_MUTE) = Value
        RaiseEvent SSLMuteChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'MuteState's property
    Public Event MuteStateChanged As EventHandler
    ''' <summary>
    ''' MuteState has its own column, separate from AudioMute and SSLMute. Setting any one of the
    ''' three leaves the other two as they were.
    ''' </summary>
    Public Property MuteState() As MuteStateEnum
      Get
        If m_Row.Item(COL_MUTE_STATE) Is DBNull.Value Then
          Return CType(-1, MuteStateEnum)
        Else
          Return CType(m_Row.Item(COL_MUTE_STATE), MuteStateEnum)
        End If
      End Get
      Set(ByVal Value As MuteStateEnum)
        m_Row.Item(COL_MUTE_STATE) = Value
        RaiseEvent MuteStateChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'SelAudioInTx's property
    Public Event SelAudioInTxChanged As EventHandler
    ''' <summary>
    ''' GetFriendlySelAudioInTxName reads this property, so a DBNull column, read as -1, shows
    ''' "unknown" there.
    ''' </summary>
    Public Property SelAudioInTx() As SelAudioInTxEnum
      Get
        If m_Row.Item(COL_SEL_AUDIO_IN_TX) Is DBNull.Value Then
          Return CType(-1, SelAudioInTxEnum)
        Else
          Return CType(m_Row.Item(COL_SEL_AUDIO_IN_TX), SelAudioInTxEnum)
        End If
      End Get
      Set(ByVal Value As SelAudioInTxEnum)
        m_Row.Item(COL_SEL_AUDIO_IN_TX) = Value
        RaiseEvent SelAudioInTxChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'AudioBW's property
    Public Event AudioBWChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyAudioBWName labels four members, from _1K5 as "1.5 kHz" to _3K0 as "3.0 kHz". Any
    ''' other stored number, including the -1 fallback, shows "unknown".
    ''' </summary>
    Public Property AudioBW() As AudioBWEnum
      Get
        If m_Row.Item(COL_AUDIO_BW) Is DBNull.Value Then
          Return CType(-1, AudioBWEnum)
        Else
          Return CType(m_Row.Item(COL_AUDIO_BW), AudioBWEnum)
        End If
      End Get
      Set(ByVal Value As AudioBWEnum)
        m_Row.Item(COL_AUDIO_BW) = Value
        RaiseEvent AudioBWChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'LineOutLevel's property
    Public Event LineOutLevelChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyLineOutLevelName labels six members, from -6 to +9 dBm in 3 dB steps. The text
    ''' comes from the matched member, not from arithmetic on the stored number.
    ''' </summary>
    Public Property LineOutLevel() As LineOutLevelEnum
      Get
        If m_Row.Item(COL_LINE_OUT_LEVEL) Is DBNull.Value Then
          Return CType(-1, LineOutLevelEnum)
        Else
          Return CType(m_Row.Item(COL_LINE_OUT_LEVEL), LineOutLevelEnum)
        End If
      End Get
      Set(ByVal Value As LineOutLevelEnum)
        m_Row.Item(COL_LINE_OUT_LEVEL) = Value
        RaiseEvent LineOutLevelChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'LineInLevel's property
    Public Event LineInLevelChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyLineInLevelName labels five members, from -24 to 0 dBm in 6 dB steps. Other
    ''' values, including the -1 fallback, show "unknown".
    ''' </summary>
    Public Property LineInLevel() As LineInLevelEnum
      Get
        If m_Row.Item(COL_LINE_IN_LEVEL) Is DBNull.Value Then
          Return CType(-1, LineInLevelEnum)
        Else
          Return CType(m_Row.Item(COL_LINE_IN_LEVEL), LineInLevelEnum)
        End If
      End Get
      Set(ByVal Value As LineInLevelEnum)
        m_Row.Item(COL_LINE_IN_LEVEL) = Value
        RaiseEvent LineInLevelChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'TXPower's property
    Public Event TXPowerChanged As EventHandler
    ''' <summary>
    ''' Only three members have display text, namely 10, 30 and 125 Watt. Any other value, including
    ''' the DBNull fallback, makes GetFriendlyTransmitPowerName return Nothing.
    ''' </summary>
    Public Property TXPower() As TxPowerEnum
      Get
        If m_Row.Item(COL_TX_POWER) Is DBNull.Value Then
          Return CType(-1, TxPowerEnum)
        Else
          Return CType(m_Row.Item(COL_TX_POWER), TxPowerEnum)
        End If
      End Get
      Set(ByVal Value As TxPowerEnum)
        m_Row.Item(COL_TX_POWER) = Value
        RaiseEvent TXPowerChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'NoiseBlanker's property
    Public Event NoiseBlankerChanged As EventHandler
    ''' <summary>
    ''' Read like the other flags, with a False fallback, even though the name lacks the Is prefix
    ''' most flag properties use.
    ''' </summary>
    Public Property NoiseBlanker() As Boolean
      Get
        If m_Row.Item(COL_NOISE_BLANKER) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_NOISE_BLANKER))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_NOISE_BLANKER) = Value
        RaiseEvent NoiseBlankerChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'SpecialModes's property
    Public Event SpecialModesChanged As EventHandler
    ''' <summary>
    ''' No friendly-name function covers this setting. The stored number is cast to SpecialModesEnum
    ''' unchecked and returned to the caller as is.
    ''' </summary>
    Public Property SpecialModes() As SpecialModesEnum
      Get
        If m_Row.Item(COL_SPECIAL_MODES) Is DBNull.Value Then
          Return CType(-1, SpecialModesEnum)
        Else
          Return CType(m_Row.Item(COL_SPECIAL_MODES), SpecialModesEnum)
        End If
      End Get
      Set(ByVal Value As SpecialModesEnum)
        m_Row.Item(COL_SPECIAL_MODES) = Value
        RaiseEvent SpecialModesChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'Scanning's property
    Public Event ScanningChanged As EventHandler
    ''' <summary>
    ''' Only the scanning flag is read here. Scan table, rate, dwell and resume are separate
    ''' columns, and this property neither checks nor changes them.
    ''' </summary>
    Public Property IsScanningEnabled() As Boolean
      Get
        If m_Row.Item(COL_SCANNING) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_SCANNING))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_SCANNING) = Value
        RaiseEvent ScanningChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'IsSelcallAllLockEnabled`s property
    Public Event IsSelcallAllLockEnabledChanged As EventHandler
    ''' <summary>
    ''' Reads the SCallAll column as a flag. It is independent of the group and subgroup flags that
    ''' follow, so any combination of the three can be stored.
    ''' </summary>
    Public Property IsSelcallAllLockEnabled() As Boolean
      Get
        If m_Row.Item(COL_SCALL_ALL) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_SCALL_ALL))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_SCALL_ALL) = Value
        RaiseEvent IsSelcallAllLockEnabledChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'IsSelcallGroupLockEnabled`s property
    Public Event IsSelcallGroupLockEnabledChanged As EventHandler
    Public Property IsSelcallGroupLockEnabled() As Boolean
      Get
        If m_Row.Item(COL_SCALL_GROUP) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_SCALL_GROUP))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_SCALL_GROUP) = Value
        RaiseEvent IsSelcallGroupLockEnabledChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'IsSelcallSubGroupLockEnabled`s property
    Public Event IsSelcallSubGroupLockEnabledChanged As EventHandler
    Public Property IsSelcallSubGroupLockEnabled() As Boolean
      Get
        If m_Row.Item(COL_SCALL_SUBGROUP) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_SCALL_SUBGROUP))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_SCALL_SUBGROUP) = Value
        RaiseEvent IsSelcallSubGroupLockEnabledChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'OptionalFilter`s property
    Public Event OptionalFilterChanged As EventHandler
    ''' <summary>
    ''' The fitted flag comes from the NarrowFilter column. IsOptionalIfFilterWide uses a different
    ''' column, and neither setter checks the other, so a filter can be stored as wide while it
    ''' reads as not fitted.
    ''' </summary>
    Public Property IsOptionalIfFilterFitted() As Boolean
      Get
        If m_Row.Item(COL_OPTIONAL_FILTER) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_OPTIONAL_FILTER))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_OPTIONAL_FILTER) = Value
        RaiseEvent OptionalFilterChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'OptionalFilterType`s property
    Public Event OptionalFilterTypeChanged As EventHandler
    Public Property IsOptionalIfFilterWide() As Boolean
      Get
        If m_Row.Item(COL_OPTIONAL_FILTER_WIDE) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_OPTIONAL_FILTER_WIDE))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_OPTIONAL_FILTER_WIDE) = Value
        RaiseEvent OptionalFilterTypeChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'Preamp`s property
    Public Event PreampChanged As EventHandler
    ''' <summary>
    ''' Preamp flag with a False fallback. It raises PreampChanged and then the general event.
    ''' </summary>
    Public Property IsPreampEnabled() As Boolean
      Get
        If m_Row.Item(COL_PREAMP) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_PREAMP))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_PREAMP) = Value
        RaiseEvent PreampChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'BroadcastFilter`s property
    Public Event BroadcastFilterChanged As EventHandler

    'BackLightLevel`s property
    Public Event BackLightLevelChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyBackLightLevelName labels three members: Low, Medium, and Full shown as "High".
    ''' The -1 fallback shows "unknown".
    ''' </summary>
    Public Property BackLightLevel() As BacklightLevelEnum
      Get
        If m_Row.Item(COL_BACKLIGHT_LEVEL) Is DBNull.Value Then
          Return CType(-1, BacklightLevelEnum)
        Else
          Return CType(m_Row.Item(COL_BACKLIGHT_LEVEL), BacklightLevelEnum)
        End If
      End Get
      Set(ByVal Value As BacklightLevelEnum)
        m_Row.Item(COL_BACKLIGHT_LEVEL) = Value
        RaiseEvent BackLightLevelChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'BackLightTimeout`s property
    Public Event BackLightTimeoutChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyBackLightTimeoutName labels four members: Off, Short Timeout, Long Timeout and
    ''' Always On.
    ''' </summary>
    Public Property BackLightTimeout() As BacklightTimeoutEnum
      Get
        If m_Row.Item(COL_BACKLIGHT_TIMEOUT) Is DBNull.Value Then
          Return CType(-1, BacklightTimeoutEnum)
        Else
          Return CType(m_Row.Item(COL_BACKLIGHT_TIMEOUT), BacklightTimeoutEnum)
        End If
      End Get
      Set(ByVal Value As BacklightTimeoutEnum)
        m_Row.Item(COL_BACKLIGHT_TIMEOUT) = Value
        RaiseEvent BackLightTimeoutChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ScanTable`s property
    Public Event ScanTableChanged As EventHandler
    ''' <summary>
    ''' The setter accepts any Integer, including 0 or negative numbers. Only an empty column is
    ''' mapped, and it reads as 1.
    ''' </summary>
    Public Property ScanTable() As Integer
      Get
        If m_Row.Item(COL_SCANTABLE) Is DBNull.Value Then
          ' An unset scan table reads as 1, not -1 like the other integer settings.
          Return 1
        Else
          Return CInt(m_Row.Item(COL_SCANTABLE))
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_SCANTABLE) = Value
        RaiseEvent ScanTableChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'IsAFSKModeEnabled`s property
    Public Event AFSKModeChanged As EventHandler
    Public Property IsAFSKModeEnabled() As Boolean
      Get
        If m_Row.Item(COL_AFSK_MODE) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_AFSK_MODE))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_AFSK_MODE) = Value
        RaiseEvent AFSKModeChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'PTTOverNoise`s property
    Public Event PTTOverNoiseChanged As EventHandler
    Public Property IsPTTOverNoiseEnabled() As Boolean
      Get
        If m_Row.Item(COL_PTT_OVER_NOISE) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_PTT_OVER_NOISE))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_PTT_OVER_NOISE) = Value
        RaiseEvent PTTOverNoiseChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ALEEnabled`s property
    Public Event ALEEnabledChanged As EventHandler
    Public Property IsALEEnabled() As Boolean
      Get
        If m_Row.Item(COL_ALE_ENABLED) Is DBNull.Value Then
          ' Unlike every other flag in this class, an unset ALE column reads as enabled.
          Return True
        Else
          Return CBool(m_Row.Item(COL_ALE_ENABLED))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_ALE_ENABLED) = Value
        RaiseEvent ALEEnabledChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'Antenna2`s property
    Public Event Antenna2Changed As EventHandler
    ''' <summary>
    ''' The second-antenna flag is independent of AntennaType, which lives in its own column and has
    ''' its own friendly name.
    ''' </summary>
    Public Property IsAntenna2Enabled() As Boolean
      Get
        If m_Row.Item(COL_ANTENNA2) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_ANTENNA2))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_ANTENNA2) = Value
        RaiseEvent Antenna2Changed(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'Emergency`s property
    Public Event EmergencyChanged As EventHandler
    Public Property IsEmergencySelcallsEnabled() As Boolean
      Get
        If m_Row.Item(COL_EMERGENCY) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_EMERGENCY))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_EMERGENCY) = Value
        RaiseEvent EmergencyChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'IsOEMPrivacyKey`s property
    Public Event IsOEMPrivacyKeyChanged As EventHandler
    ''' <summary>
    ''' Only an on/off flag for the privacy key passes through this property; CBool reads it like
    ''' the other flag columns.
    ''' </summary>
    Public Property IsOEMPrivacyKeyEnabled() As Boolean
      Get
        If m_Row.Item(COL_OEM_PRIVACY_KEY) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_OEM_PRIVACY_KEY))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_OEM_PRIVACY_KEY) = Value
        RaiseEvent IsOEMPrivacyKeyChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'MicFunction`s property
    Public Event MicFunctionChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyMicFunctionName labels three members: Disabled, Channel Control and Volume
    ''' Control.
    ''' </summary>
    Public Property MicFunction() As MicFunctionEnum
      Get
        If m_Row.Item(COL_MIC_FUNCTION) Is DBNull.Value Then
          Return CType(-1, MicFunctionEnum)
        Else
          Return CType(m_Row.Item(COL_MIC_FUNCTION), MicFunctionEnum)
        End If
      End Get
      Set(ByVal Value As MicFunctionEnum)
        m_Row.Item(COL_MIC_FUNCTION) = Value
        RaiseEvent MicFunctionChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'RS232Out`s property
    Public Event RS232OutChanged As EventHandler
    ''' <summary>
    ''' RS232Out and RS232Control are separate columns with separate events. Changing one leaves the
    ''' other untouched.
    ''' </summary>
    Public Property IsRS232OutEnabled() As Boolean
      Get
        If m_Row.Item(COL_RS232_OUT) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_RS232_OUT))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_RS232_OUT) = Value
        RaiseEvent RS232OutChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'BeepState's property
    Public Event BeepStateChanged As EventHandler
    ''' <summary>
    ''' BeepState uses the same Off, Low, High labels as SelAudioInTx, but it is a different enum
    ''' and column, so the two are set independently.
    ''' </summary>
    Public Property BeepState() As BeepStateEnum
      Get
        If m_Row.Item(COL_BEEP_STATE) Is DBNull.Value Then
          Return CType(-1, BeepStateEnum)
        Else
          Return CType(m_Row.Item(COL_BEEP_STATE), BeepStateEnum)
        End If
      End Get
      Set(ByVal Value As BeepStateEnum)
        m_Row.Item(COL_BEEP_STATE) = Value
        RaiseEvent BeepStateChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'GPSState`s property
    Public Event GPSStateChanged As EventHandler
    ''' <summary>
    ''' Reads the GPSState column. The name says fitted, and the value is read as a flag like
    ''' IsGPSEnabled, from a separate column.
    ''' </summary>
    Public Property IsGPSFitted() As Boolean
      Get
        If m_Row.Item(COL_GPS_STATE) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_GPS_STATE))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_GPS_STATE) = Value
        RaiseEvent GPSStateChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'GPSEnabled`s property
    Public Event GPSEnabledChanged As EventHandler
    Public Property IsGPSEnabled() As Boolean
      Get
        If m_Row.Item(COL_GPS_ENABLED) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_GPS_ENABLED))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_GPS_ENABLED) = Value
        RaiseEvent GPSEnabledChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'PTT_Timeout's property
    Public Event PTT_TimeoutChanged As EventHandler
    ''' <summary>
    ''' Stored as a plain Integer, and the setter accepts any value. GetFriendlyPttTimeoutName
    ''' labels only 0 to 3, so 5 is stored but displays "unknown".
    ''' </summary>
    Public Property PTT_Timeout() As Integer
      Get
        If m_Row.Item(COL_PTT_TIMEOUT) Is DBNull.Value Then
          Return -1
        Else
          Return CInt(m_Row.Item(COL_PTT_TIMEOUT))
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_PTT_TIMEOUT) = Value
        RaiseEvent PTT_TimeoutChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'RxConfiguration's property
    Public Event RxConfigurationChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyRxConfigurationName maps Local and Remote to audio-source labels. Other values
    ''' show "unknown".
    ''' </summary>
    Public Property RxConfiguration() As RxConfigurationEnum
      Get
        If m_Row.Item(COL_RS_CONFIG) Is DBNull.Value Then
          Return CType(-1, RxConfigurationEnum)
        Else
          Return CType(m_Row.Item(COL_RS_CONFIG), RxConfigurationEnum)
        End If
      End Get
      Set(ByVal Value As RxConfigurationEnum)
        m_Row.Item(COL_RS_CONFIG) = Value
        RaiseEvent RxConfigurationChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'TxConfiguration's property
    Public Event TxConfigurationChanged As EventHandler
    ''' <summary>
    ''' Same two members as the receive side, Local and Remote, but in its own column and shown with
    ''' the plain labels.
    ''' </summary>
    Public Property TxConfiguration() As TxConfigurationEnum
      Get
        If m_Row.Item(COL_TX_CONFIG) Is DBNull.Value Then
          Return CType(-1, TxConfigurationEnum)
        Else
          Return CType(m_Row.Item(COL_TX_CONFIG), TxConfigurationEnum)
        End If
      End Get
      Set(ByVal Value As TxConfigurationEnum)
        m_Row.Item(COL_TX_CONFIG) = Value
        RaiseEvent TxConfigurationChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    Public Event Changed As EventHandler

    'TXProgramming`s property
    Public Event TXProgrammingChanged As EventHandler
    ''' <summary>
    ''' Flag read with a False fallback, independent of IsPreProgrammedEnabled, which follows.
    ''' </summary>
    Public Property IsTxProgrammingEnabled() As Boolean
      Get
        If m_Row.Item(COL_TX_PROGRAMMING) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_TX_PROGRAMMING))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_TX_PROGRAMMING) = Value
        RaiseEvent TXProgrammingChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'PreProgrammed`s property
    Public Event PreProgrammedChanged As EventHandler
    Public Property IsPreProgrammedEnabled() As Boolean
      Get
        If m_Row.Item(COL_PREPROGRAMMED) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_PREPROGRAMMED))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_PREPROGRAMMED) = Value
        RaiseEvent PreProgrammedChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'AntennaType's property
    Public Event AntennaTypeChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyAntennaTypeName labels five members. Unlike most friendly functions, it returns
    ''' an empty string for anything else.
    ''' </summary>
    Public Property AntennaType() As AntennaTypeEnum
      Get
        If m_Row.Item(COL_ANTENNA_TYPE) Is DBNull.Value Then
          Return CType(-1, AntennaTypeEnum)
        Else
          Return CType(m_Row.Item(COL_ANTENNA_TYPE), AntennaTypeEnum)
        End If
      End Get
      Set(ByVal Value As AntennaTypeEnum)
        m_Row.Item(COL_ANTENNA_TYPE) = Value
        RaiseEvent AntennaTypeChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ClarifyLimit's property
    Public Event ClarifyLimitChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyClarifyLimitName labels four members: Fixed, 50 Hz, 150 Hz and 1 kHz.
    ''' </summary>
    Public Property ClarifyLimit() As ClarifyLimitEnum
      Get
        If m_Row.Item(COL_CLARIFY_LIMIT) Is DBNull.Value Then
          Return CType(-1, ClarifyLimitEnum)
        Else
          Return CType(m_Row.Item(COL_CLARIFY_LIMIT), ClarifyLimitEnum)
        End If
      End Get
      Set(ByVal Value As ClarifyLimitEnum)
        m_Row.Item(COL_CLARIFY_LIMIT) = Value
        RaiseEvent ClarifyLimitChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'SelcallType`s property
    Public Event SelcallTypeChanged As EventHandler
    Public Property SelcallType() As Integer
      Get
        If m_Row.Item(COL_SELCALL_TYPE) Is DBNull.Value Then
          Return -1
        Else
          Return CInt(m_Row.Item(COL_SELCALL_TYPE))
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_SELCALL_TYPE) = Value
        RaiseEvent SelcallTypeChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ExternalAlarm`s property
    Public Event ExternalAlarmChanged As EventHandler
    ''' <summary>
    ''' The alarm flag and ExternalAlarmType are separate columns. The type can be read and set
    ''' whatever this flag holds.
    ''' </summary>
    Public Property IsExternalAlarmEnabled() As Boolean
      Get
        If m_Row.Item(COL_EXT_ALARM) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_EXT_ALARM))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_EXT_ALARM) = Value
        RaiseEvent ExternalAlarmChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ExternalAlarm type`s property
    Public Event ExtAlarmTypeChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyExternalAlarmTypeName labels Intermittent and Latched. The -1 fallback shows
    ''' "unknown".
    ''' </summary>
    Public Property ExternalAlarmType() As ExternalAlarmTypeEnum
      Get
        If m_Row.Item(COL_EXT_ALARM_TYPE) Is DBNull.Value Then
          Return CType(-1, ExternalAlarmTypeEnum)
        Else
          Return CType(m_Row.Item(COL_EXT_ALARM_TYPE), ExternalAlarmTypeEnum)
        End If
      End Get
      Set(ByVal Value As ExternalAlarmTypeEnum)
        m_Row.Item(COL_EXT_ALARM_TYPE) = Value
        RaiseEvent ExtAlarmTypeChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'IsRS232ControlEnabled`s property
    Public Event RS232ControlChanged As EventHandler
    Public Property IsRS232ControlEnabled() As Boolean
      Get
        If m_Row.Item(COL_RS232_CONTROL) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_RS232_CONTROL))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_RS232_CONTROL) = Value
        RaiseEvent RS232ControlChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'USBLock`s property
    Public Event USBLockChanged As EventHandler
    ''' <summary>
    ''' The stored number is cast to LockEnum without a check. A value outside the enum's members
    ''' comes back as that number, not as Locked.
    ''' </summary>
    Public Property USBLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_USB_LOCK) Is DBNull.Value Then
          ' An unset lock column reads as Locked. Every lock and key-lock state below uses the
          ' same default.
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_USB_LOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_USB_LOCK) = Value
        RaiseEvent USBLockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'LSBLock`s property
    Public Event LSBLockChanged As EventHandler
    Public Property LSBLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_LSB_LOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_LSB_LOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_LSB_LOCK) = Value
        RaiseEvent LSBLockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'AMLock`s property
    Public Event AMLockChanged As EventHandler
    Public Property AMLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_AM_LOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_AM_LOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_AM_LOCK) = Value
        RaiseEvent AMLockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'CWLock`s property
    Public Event CWLockChanged As EventHandler
    Public Property CWLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_CW_LOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_CW_LOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_CW_LOCK) = Value
        RaiseEvent CWLockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'FSKLock`s property
    Public Event FSKLockChanged As EventHandler
    Public Property FSKLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_FSK_LOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_FSK_LOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_FSK_LOCK) = Value
        RaiseEvent FSKLockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'SSLMuteLock`s property
    Public Event SSLMuteLockChanged As EventHandler
    Public Property SSLMuteLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_SSL_MUTE_LOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_SSL_MUTE_LOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_SSL_MUTE_LOCK) = Value
        RaiseEvent SSLMuteLockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'AudMuteLock`s property
    Public Event AudMuteLockChanged As EventHandler
    ''' <summary>
    ''' The property name says AudioMute while the column constant and event say AudMute. They all
    ''' refer to the same column.
    ''' </summary>
    Public Property AudioMuteLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_AUD_MUTE_LOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_AUD_MUTE_LOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_AUD_MUTE_LOCK) = Value
        RaiseEvent AudMuteLockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'SelcallMuteLock`s property
    Public Event SelMuteLockChanged As EventHandler
    Public Property SelcallMuteLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_SEL_MUTE_LOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_SEL_MUTE_LOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_SEL_MUTE_LOCK) = Value
        RaiseEvent SelMuteLockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'SelHistInPtr`s property
    Public Event SelHistInPtrChanged As EventHandler
    ''' <summary>
    ''' Raw Integer with a -1 fallback. Together with SelHistOutPtr, it is stored exactly as
    ''' written, and neither setter relates the two values.
    ''' </summary>
    Public Property SelHistInPtr() As Integer
      Get
        If m_Row.Item(COL_SEL_HIST_IN_PTR) Is DBNull.Value Then
          Return -1
        Else
          Return CInt(m_Row.Item(COL_SEL_HIST_IN_PTR))
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_SEL_HIST_IN_PTR) = Value
        RaiseEvent SelHistInPtrChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'SelHistOutPtr`s property
    Public Event SelHistOutPtrChanged As EventHandler
    Public Property SelHistOutPtr() As Integer
      Get
        If m_Row.Item(COL_SEL_HIST_OUT_PTR) Is DBNull.Value Then
          Return -1
        Else
          Return CInt(m_Row.Item(COL_SEL_HIST_OUT_PTR))
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_SEL_HIST_OUT_PTR) = Value
        RaiseEvent SelHistOutPtrChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ScanRate`s property
    Public Event ScanRateChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyScanRateName labels seven members, from 200 ms to 5000 ms. The -1 fallback shows
    ''' "unknown".
    ''' </summary>
    Public Property ScanRate() As ScanRateEnum
      Get
        If m_Row.Item(COL_SCAN_RATE) Is DBNull.Value Then
          Return CType(-1, ScanRateEnum)
        Else
          Return CType(m_Row.Item(COL_SCAN_RATE), ScanRateEnum)
        End If
      End Get
      Set(ByVal Value As ScanRateEnum)
        m_Row.Item(COL_SCAN_RATE) = Value
        RaiseEvent ScanRateChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ScanDwell`s property
    Public Event ScanDwellChanged As EventHandler
    ''' <summary>
    ''' Stored as an offset, not in seconds. Stored 0 to 4 display as 1 to 5 seconds, and the setter
    ''' itself accepts any Integer.
    ''' </summary>
    Public Property ScanDwell() As Integer
      Get
        If m_Row.Item(COL_SCAN_DWELL) Is DBNull.Value Then
          Return -1
        Else
          Return CInt(m_Row.Item(COL_SCAN_DWELL))
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_SCAN_DWELL) = Value
        RaiseEvent ScanDwellChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'LastMMSIID`s property
    Public Event LastMMSIIDChanged As EventHandler
    ''' <summary>
    ''' Declared Integer, so identifiers longer than the Integer range cannot be read back. The
    ''' getter's CInt throws OverflowException for them.
    ''' </summary>
    Public Property LastMMSIID() As Integer
      Get
        If m_Row.Item(COL_LAST_MMSI_ID) Is DBNull.Value Then
          Return -1
        Else
          ' The value goes through its string form before CInt, so the column may hold a number or
          ' numeric text. Text that is not a number, or is empty, throws InvalidCastException. A
          ' fractional value is rounded half to even, so "2.5" gives 2.
          Dim mmsiID As String = m_Row.Item(COL_LAST_MMSI_ID).ToString()
          Return CInt(mmsiID)
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_LAST_MMSI_ID) = Value
        RaiseEvent LastMMSIIDChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'SelcallPreamble`s property
    Public Event SelcallPreambleChanged As EventHandler
    ''' <summary>
    ''' Stored as an offset from the displayed seconds. GetFriendlySelcallPreambleName adds one when
    ''' it builds the text.
    ''' </summary>
    Public Property SelcallPreamble() As Integer
      Get
        If m_Row.Item(COL_SELCALL_PREAMBLE) Is DBNull.Value Then
          Return -1
        Else
          ' Uses the same string-then-CInt conversion as LastMMSIID, with the same failure on
          ' non-numeric text.
          Dim mmsiID As String = m_Row.Item(COL_SELCALL_PREAMBLE).ToString()
          Return CInt(mmsiID)
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_SELCALL_PREAMBLE) = Value
        RaiseEvent SelcallPreambleChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ScanResume`s property
    Public Event ScanResumeChanged As EventHandler
    ''' <summary>
    ''' GetFriendlyScanResumeName labels nine members: Off, and 1, 2, 3, 5, 10, 15, 20 and 30
    ''' minutes.
    ''' </summary>
    Public Property ScanResume() As ScanResumeEnum
      Get
        If m_Row.Item(COL_SCAN_RESUME) Is DBNull.Value Then
          Return CType(-1, ScanResumeEnum)
        Else
          Return CType(m_Row.Item(COL_SCAN_RESUME), ScanResumeEnum)
        End If
      End Get
      Set(ByVal Value As ScanResumeEnum)
        m_Row.Item(COL_SCAN_RESUME) = Value
        RaiseEvent ScanResumeChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'PinEnabled`s property
    Public Event PinEnabledChanged As EventHandler
    Public Property IsPinEnabled() As Boolean
      Get
        If m_Row.Item(COL_PIN_ENABLED) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_PIN_ENABLED))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_PIN_ENABLED) = Value
        RaiseEvent PinEnabledChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'LineAudioFollowsMute`s property
    Public Property IsLineAudioFollowsMute() As Boolean
      Get
        ' Line audio follows mute has its own column and does not read AudioMute, SSLMute or
        ' MuteState.
        If m_Row.Item(COL_LINE_AUDIO_FOLLOWS_MUTE) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_LINE_AUDIO_FOLLOWS_MUTE))
        End If
      End Get
      Set(ByVal Value As Boolean)
        m_Row.Item(COL_LINE_AUDIO_FOLLOWS_MUTE) = Value
        ' Only the general change event is raised. This setting has no property-specific event,
        ' and neither do the two noise-reduction settings below.
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ReceiveNoiseReductionLevel`s property
    Public Property NoiseReductionLevel() As NoiseReductionLevelEnum
      Get
        ' The enum cast is unchecked for stored numbers. Only DBNull is mapped to a named member.
        If m_Row.Item(COL_NOISE_REDUCTION_LEVEL) Is DBNull.Value Then
          ' An unset level reads as Weak rather than -1, so the getter returns a named member even
          ' when the column is empty.
          Return NoiseReductionLevelEnum.Weak
        Else
          Return CType(m_Row.Item(COL_NOISE_REDUCTION_LEVEL), NoiseReductionLevelEnum)
        End If
      End Get
      Set(ByVal Value As NoiseReductionLevelEnum)
        ' A listener that needs this change must handle TransceiverSettingsChanged and read the
        ' value again, because no NoiseReductionLevel event exists.
        m_Row.Item(COL_NOISE_REDUCTION_LEVEL) = Value
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ReceiveNoiseReductionEnabled`s property
    Public Property IsNoiseReductionEnabled() As Boolean
      Get
        If m_Row.Item(COL_NOISE_REDUCTION_ENABLED) Is DBNull.Value Then
          Return False
        Else
          Return CBool(m_Row.Item(COL_NOISE_REDUCTION_ENABLED))
        End If
      End Get
      Set(ByVal Value As Boolean)
        ' Same general-event-only pattern as the level setter above, so enabling and choosing a
        ' level each raise the general event once.
        m_Row.Item(COL_NOISE_REDUCTION_ENABLED) = Value
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'FreqScrollUpper`s property
    Public Event FreqScrollUpperChanged As EventHandler
    ''' <summary>
    ''' Upper scroll limit as a raw Integer, with -1 for DBNull. It is not compared with
    ''' FreqScrollLower.
    ''' </summary>
    Public Property FreqScrollUpper() As Integer
      Get
        If m_Row.Item(COL_FREQ_SCROLL_UPPER) Is DBNull.Value Then
          Return -1
        Else
          Return CInt(m_Row.Item(COL_FREQ_SCROLL_UPPER))
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_FREQ_SCROLL_UPPER) = Value
        RaiseEvent FreqScrollUpperChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'FreqScrollLower`s property
    Public Event FreqScrollLowerChanged As EventHandler
    Public Property FreqScrollLower() As Integer
      Get
        If m_Row.Item(COL_FREQ_SCROLL_LOWER) Is DBNull.Value Then
          Return -1
        Else
          Return CInt(m_Row.Item(COL_FREQ_SCROLL_LOWER))
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_FREQ_SCROLL_LOWER) = Value
        RaiseEvent FreqScrollLowerChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'FreqScrollStep`s property
    Public Event FreqScrollStepChanged As EventHandler
    ''' <summary>
    ''' Step value as a raw Integer, with -1 for DBNull. A zero or negative step is stored as given.
    ''' </summary>
    Public Property FreqScrollStep() As Integer
      Get
        If m_Row.Item(COL_FREQ_SCROLL_STEP) Is DBNull.Value Then
          Return -1
        Else
          Return CInt(m_Row.Item(COL_FREQ_SCROLL_STEP))
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_FREQ_SCROLL_STEP) = Value
        RaiseEvent FreqScrollStepChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'FreqScrollRate`s property
    Public Event FreqScrollRateChanged As EventHandler
    Public Property FreqScrollRate() As Integer
      Get
        If m_Row.Item(COL_FREQ_SCROLL_RATE) Is DBNull.Value Then
          Return -1
        Else
          Return CInt(m_Row.Item(COL_FREQ_SCROLL_RATE))
        End If
      End Get
      Set(ByVal Value As Integer)
        m_Row.Item(COL_FREQ_SCROLL_RATE) = Value
        RaiseEvent FreqScrollRateChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ChanKeylock`s property
    Public Event ChanKeylockChanged As EventHandler
    ''' <summary>
    ''' Channel key lock, read like the mode locks. A stored number outside LockEnum is returned as
    ''' is.
    ''' </summary>
    Public Property ChannelKeyLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_CHAN_KEYLOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_CHAN_KEYLOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_CHAN_KEYLOCK) = Value
        RaiseEvent ChanKeylockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ModeKeylock`s property
    Public Event ModeKeylockChanged As EventHandler
    Public Property ModeKeyLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_MODE_KEYLOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_MODE_KEYLOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_MODE_KEYLOCK) = Value
        RaiseEvent ModeKeylockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'MuteKeylock`s property
    Public Event MuteKeylockChanged As EventHandler
    Public Property MuteKeyLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_MUTE_KEYLOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_MUTE_KEYLOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_MUTE_KEYLOCK) = Value
        RaiseEvent MuteKeylockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'ScanKeylock`s property
    Public Event ScanKeylockChanged As EventHandler
    Public Property ScanKeyLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_SCAN_KEYLOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_SCAN_KEYLOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_SCAN_KEYLOCK) = Value
        RaiseEvent ScanKeylockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'AlarmKeylock`s property
    Public Event AlarmKeylockChanged As EventHandler
    Public Property AlarmKeyLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_ALARM_KEYLOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_ALARM_KEYLOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_ALARM_KEYLOCK) = Value
        RaiseEvent AlarmKeylockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    'RxScrollLock`s property
    Public Event RxScrollLockChanged As EventHandler
    ''' <summary>
    ''' Receive scroll lock. It is the last of the LockEnum-typed states and shares their Locked
    ''' fallback.
    ''' </summary>
    Public Property RxScrollLockState() As Enumerations.LockEnum
      Get
        If m_Row.Item(COL_RX_SCROLL_LOCK) Is DBNull.Value Then
          Return Enumerations.LockEnum.Locked
        Else
          Return CType(m_Row.Item(COL_RX_SCROLL_LOCK), Enumerations.LockEnum)
        End If
      End Get
      Set(ByVal Value As Enumerations.LockEnum)
        m_Row.Item(COL_RX_SCROLL_LOCK) = Value
        RaiseEvent RxScrollLockChanged(Me, New System.EventArgs)
        RaiseEvent TransceiverSettingsChanged(Me, New System.EventArgs)
      End Set
    End Property

    ''SecurityLevel`s property
    Public Property SecurityLevel() As Integer
      Get
        ' Unlike the other integer settings, a value of 0 here cannot be told apart from an unset
        ' column.
        If m_Row.Item(COL_SECURITY_LEVEL) Is DBNull.Value Then
          ' An unset security level reads as 0, where the other integer settings fall back to -1.
          Return 0
        Else
          Return CInt(m_Row.Item(COL_SECURITY_LEVEL))
        End If
      End Get
      Set(ByVal Value As Integer)
        ' This setter writes the row but raises no event. Neither listeners nor the owning
        ' collection learn of a SecurityLevel change, so anything that depends on it has to read
        ' the value again.
        m_Row.Item(COL_SECURITY_LEVEL) = Value
      End Set
    End Property

    ''' <summary>
    ''' On a row marked Deleted, writing a column throws as well, so both getters and setters of
    ''' this instance are unusable afterwards. Parent keeps returning the collection even after this
    ''' instance has been removed from it.
    ''' </summary>
    Public Sub Delete()
      ' On a row in the Added state, Delete drops the row from its table outright. On any other
      ' row it only marks the row Deleted, so a later update can remove it from storage. Either
      ' way, do not use the property getters afterwards: reading a column of a deleted row throws.
      m_Row.Delete()
      ' The wrapper leaves its collection only after the row delete succeeds. If Delete throws,
      ' the collection still holds this instance.
      m_Container.Remove(Me)
    End Sub

#End Region ' Data Access Layer

    ''' <summary>
    ''' Raised by every setter except SecurityLevel, after the row is written and after any
    ''' property-specific event. This class also handles it itself to forward the change to the
    ''' parent collection.
    ''' </summary>
    Public Event TransceiverSettingsChanged As EventHandler

#Region " Constructor "


    ''' <summary>
    ''' The row is held by reference, so every setter writes straight into the parent's table and
    ''' changes the row's RowState. Parent is not checked here, but OnTransceiverSettingsChanged and
    ''' Delete both call into it.
    ''' </summary>
    Public Sub New(ByVal Parent As TransceiverSettingsInfoCollection, ByVal dr As DataRow)
      MyBase.New()
      Me.m_Container = Parent
      Me.m_Row = dr
      ' A row from NewRow that has not been added yet is Detached, and one added to the table is
      ' Added; both give True. A row loaded from storage is Unchanged, or Modified after edits, so
      ' it gives False.
      Me.mIsNew = (dr.RowState = DataRowState.Added OrElse dr.RowState = DataRowState.Detached)
    End Sub

    ''' <summary>
    ''' Every setter that raises TransceiverSettingsChanged ends up here, so the owning collection
    ''' hears about each single setting change, not once per edit. The Parent given to the
    ''' constructor must not be Nothing. Otherwise the first such setter throws a
    ''' NullReferenceException after its value is already in the row.
    ''' </summary>
    Private Sub OnTransceiverSettingsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.TransceiverSettingsChanged
      ' The Handles clause attaches this handler while the instance is being constructed, before
      ' outside code can subscribe. It therefore runs ahead of external TransceiverSettingsChanged
      ' handlers, and an exception thrown here stops those handlers from running.
      m_Container.TransceiverSettingsChanged(Me)
    End Sub

#End Region ' Constructor

#Region " Provider Specific "

    ''' <summary>
    ''' Any unmatched value returns String.Empty here rather than "unknown", including the -1 that a
    ''' DBNull column reads as.
    ''' </summary>
    Public Function GetFriendlyAntennaTypeName() As String
      ' Starts empty and is overwritten in every branch, so an unmatched AntennaType, or the -1
      ' from DBNull, returns an empty string.
      Dim friendlyAntennaName As String = String.Empty
      Select Case Me.AntennaType
        Case AntennaTypeEnum.BaseStation
          friendlyAntennaName = "Base Station"
        Case AntennaTypeEnum.Tuner_910_Mobile_Antenna
          friendlyAntennaName = "910 Mobile Antenna"
        Case AntennaTypeEnum.Tuner_911_Auto_Tuner
          friendlyAntennaName = "911 Automatic Tuner"
        Case AntennaTypeEnum.LinearAmpFitted
          friendlyAntennaName = "Linear Amplifier"
        Case AntennaTypeEnum._2019_Mobile_Antenna
          friendlyAntennaName = "2019 Mobile Antenna"
        Case Else
          friendlyAntennaName = String.Empty
      End Select

      Return friendlyAntennaName
    End Function

    ''' <summary>
    ''' Works on the value passed in, not on the stored SecurityLevel, which is an Integer and must
    ''' be converted by the caller. Unmatched values give String.Empty.
    ''' </summary>
    Public Function GetFriendlySecurityLevelName(ByVal SecurityLevel As SecurityLevelEnum) As String
      Dim friendlyName As String = String.Empty
      ' Matches only Standard and High. Passing CType(SecurityLevel, SecurityLevelEnum) for a
      ' stored 0 gives whatever label matches 0, or an empty string if neither does.
      Select Case SecurityLevel
        Case SecurityLevelEnum.Standard
          friendlyName = "Standard"
        Case SecurityLevelEnum.High
          friendlyName = "High"
        Case Else
          friendlyName = String.Empty
      End Select

      Return friendlyName
    End Function

    ''' <summary>
    ''' The stored value is one less than the preamble in seconds. For example, 0 shows "1 sec", 4
    ''' shows "5 secs" and 10 shows "11 secs". Anything outside 0 to 10 shows "unknown", including
    ''' the -1 from a DBNull column.
    ''' </summary>
    Public Function GetFriendlySelcallPreambleName() As String
      Dim friendlyName As String = String.Empty

      ' Reads the row once here, and again inside the matching branch for 1 to 10.
      Select Case Me.SelcallPreamble
        Case 0
          friendlyName = "1 sec"
        Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10
          ' The Integer sum is turned into text by &, so stored 6 becomes 7 and displays "7 secs".
          friendlyName = (Me.SelcallPreamble + 1) & " secs"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyMicFunctionName() As String
      Dim friendlyName As String = String.Empty

      ' A DBNull column reads as -1, which matches none of the three members and shows "unknown".
      Select Case Me.MicFunction
        Case MicFunctionEnum.Disabled
          friendlyName = "Disabled"
        Case MicFunctionEnum.Channel
          friendlyName = "Channel Control"
        Case MicFunctionEnum.Volume
          friendlyName = "Volume Control"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyBeepStateName() As String
      Dim friendlyName As String = String.Empty

      ' Matches on the member, so changing the numbers behind BeepStateEnum does not affect the
      ' labels.
      Select Case Me.BeepState
        Case BeepStateEnum.Off
          friendlyName = "Off"
        Case BeepStateEnum.Low
          friendlyName = "Low"
        Case BeepStateEnum.High
          friendlyName = "High"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlySelAudioInTxName() As String
      Dim friendlyName As String = String.Empty

      Select Case Me.SelAudioInTx
        Case SelAudioInTxEnum.Off
          friendlyName = "Off"
        Case SelAudioInTxEnum.Low
          friendlyName = "Low"
        Case SelAudioInTxEnum.High
          friendlyName = "High"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyRxConfigurationName() As String
      Dim friendlyName As String = String.Empty

      Select Case Me.RxConfiguration
        ' Receive configuration is shown as an audio source, so Local reads "Internal Audio" and
        ' Remote reads "External Audio". The transmit configuration below keeps the plain Local
        ' and Remote labels.
        Case RxConfigurationEnum.Local
          friendlyName = "Internal Audio"
        Case RxConfigurationEnum.Remote
          friendlyName = "External Audio"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyTxConfigurationName() As String
      Dim friendlyName As String = String.Empty

      Select Case Me.TxConfiguration
        Case TxConfigurationEnum.Local
          friendlyName = "Local"
        Case TxConfigurationEnum.Remote
          friendlyName = "Remote"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyAudioBWName() As String
      Dim friendlyName As String = String.Empty

      ' An AudioBW value that is a valid number but not one of the four listed members still shows
      ' "unknown".
      Select Case Me.AudioBW
        Case AudioBWEnum._1K5
          friendlyName = "1.5 kHz"
        Case AudioBWEnum._2K0
          friendlyName = "2.0 kHz"
        Case AudioBWEnum._2K5
          friendlyName = "2.5 kHz"
        Case AudioBWEnum._3K0
          friendlyName = "3.0 kHz"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyLineOutLevelName() As String
      Dim friendlyName As String = String.Empty

      Select Case Me.LineOutLevel
        Case LineOutLevelEnum.Minus_6
          friendlyName = "-6dBm"
        Case LineOutLevelEnum.Minus_3
          friendlyName = "-3dBm"
        Case LineOutLevelEnum.Zero
          friendlyName = "0dBm"
        Case LineOutLevelEnum.Plus_3
          friendlyName = "+3dBm"
        Case LineOutLevelEnum.Plus_6
          friendlyName = "+6dBm"
        Case LineOutLevelEnum.Plus_9
          friendlyName = "+9dBm"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyLineInLevelName() As String
      Dim friendlyName As String = String.Empty

      Select Case Me.LineInLevel
        Case LineInLevelEnum.Minus_24
          friendlyName = "-24dBm"
        Case LineInLevelEnum.Minus_18
          friendlyName = "-18dBm"
        Case LineInLevelEnum.Minus_12
          friendlyName = "-12dBm"
        Case LineInLevelEnum.Minus_6
          friendlyName = "-6dBm"
        Case LineInLevelEnum.Zero
          friendlyName = "0dBm"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyScanRateName() As String
      Dim friendlyName As String = String.Empty

      ' Each label is fixed text for its member. Adding a rate to ScanRateEnum also needs a new
      ' Case here, otherwise it shows "unknown".
      Select Case Me.ScanRate
        Case ScanRateEnum._200
          friendlyName = "200ms"
        Case ScanRateEnum._500
          friendlyName = "500ms"
        Case ScanRateEnum._700
          friendlyName = "700ms"
        Case ScanRateEnum._1000
          friendlyName = "1000ms"
        Case ScanRateEnum._1500
          friendlyName = "1500ms"
        Case ScanRateEnum._2000
          friendlyName = "2000ms"
        Case ScanRateEnum._5000
          friendlyName = "5000ms"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    ''' <summary>
    ''' Uses the same offset as the selcall preamble: stored 0 to 4 shows 1 to 5 seconds, so 3 shows
    ''' "4 secs". Other values show "unknown", including -1 for DBNull.
    ''' </summary>
    Public Function GetFriendlyScanDwellName() As String
      Dim friendlyName As String = String.Empty
      ' Reads ScanDwell once for the match and again in the chosen branch, so stored 2 gives 2 + 1
      ' and shows "3 secs".
      Select Case Me.ScanDwell
        Case 0
          ' Uses the same addition as the plural branch, so stored 0 gives the singular "1 sec".
          friendlyName = (Me.ScanDwell + 1) & " sec"
        Case 1, 2, 3, 4
          friendlyName = (Me.ScanDwell + 1) & " secs"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyScanResumeName() As String
      Dim friendlyName As String = String.Empty
      ' A DBNull column reads as -1 and shows "unknown". Off is labelled separately from the timed
      ' members.
      Select Case Me.ScanResume
        Case ScanResumeEnum.Off
          friendlyName = "Off"
        Case ScanResumeEnum._1_Min
          friendlyName = "1 min"
        Case ScanResumeEnum._2_Min
          friendlyName = "2 mins"
        Case ScanResumeEnum._3_Min
          friendlyName = "3 mins"
        Case ScanResumeEnum._5_Min
          friendlyName = "5 mins"
        Case ScanResumeEnum._10_Min
          friendlyName = "10 mins"
        Case ScanResumeEnum._15_Min
          friendlyName = "15 mins"
        Case ScanResumeEnum._20_Min
          friendlyName = "20 mins"
        Case ScanResumeEnum._30_Min
          friendlyName = "30 mins"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    ''' <summary>
    ''' Unlike the other Friendly functions, an unmatched value yields Nothing rather than "unknown"
    ''' or an empty string. That includes the -1 read from a DBNull column, so callers must handle a
    ''' Nothing result.
    ''' </summary>
    Public Function GetFriendlyTransmitPowerName(ByVal Value As TxPowerEnum) As String
      ' Starts as Nothing, and the Select below has no Case Else, so any value other than the
      ' three listed leaves it Nothing.
      Dim friendlyName As String = Nothing
      Select Case Value
        Case TxPowerEnum._10Watt
          friendlyName = "10 Watt"
        Case TxPowerEnum._30Watt
          friendlyName = "30 Watt"
        Case TxPowerEnum._125Watt
          friendlyName = "125 Watt"
      End Select

      Return friendlyName
    End Function

    ''' <summary>
    ''' Reads the stored TXPower and passes it to the overload above, which does the matching.
    ''' </summary>
    Public Function GetFriendlyTransmitPowerName() As String
      ' Passes the stored TXPower, so an unset column (read as -1) returns Nothing.
      Return GetFriendlyTransmitPowerName(TXPower)
    End Function

    ''' <summary>
    ''' Unlike preamble and dwell, there is no offset here. The stored value is the timeout in
    ''' minutes with 0 meaning off, so 2 shows "2 mins". Values above 3 and the -1 from DBNull show
    ''' "unknown".
    ''' </summary>
    Public Function GetFriendlyPttTimeoutName() As String
      Dim friendlyName As String = String.Empty

      ' Stored 0 shows "Off", 1 shows "1 min", and 3 shows "3 mins". The number is printed as
      ' stored, with no offset.
      Select Case Me.PTT_Timeout
        Case 0
          friendlyName = "Off"
        Case 1
          friendlyName = Me.PTT_Timeout & " min"
        Case 2, 3
          friendlyName = Me.PTT_Timeout & " mins"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyBackLightLevelName() As String
      Dim friendlyName As String = String.Empty

      ' Low and Medium keep their member names as text. Other values show "unknown".
      Select Case Me.BackLightLevel
        Case BacklightLevelEnum.Low
          friendlyName = "Low"
        Case BacklightLevelEnum.Medium
          friendlyName = "Medium"
        ' The Full level is labelled "High" for display, not "Full".
        Case BacklightLevelEnum.Full
          friendlyName = "High"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyBackLightTimeoutName() As String
      Dim friendlyName As String = String.Empty

      ' Maps the four timeout members to text. A stored number matching none of them, or the -1
      ' fallback, shows "unknown".
      Select Case Me.BackLightTimeout
        Case BacklightTimeoutEnum.Off
          friendlyName = "Off"
        Case BacklightTimeoutEnum.Short_Timeout
          friendlyName = "Short Timeout"
        Case BacklightTimeoutEnum.Long_Timeout
          friendlyName = "Long Timeout"
        Case BacklightTimeoutEnum.AlwaysOn
          friendlyName = "Always On"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyExternalAlarmTypeName() As String
      Dim friendlyName As String = String.Empty

      Select Case Me.ExternalAlarmType
        Case ExternalAlarmTypeEnum.Intermittent
          friendlyName = "Intermittent"
        Case ExternalAlarmTypeEnum.Latched
          friendlyName = "Latched"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

    Public Function GetFriendlyClarifyLimitName() As String
      Dim friendlyName As String = String.Empty

      ' The labels mix case, "Limit To" for the two Hz limits and "Limit to" for 1 kHz. Code
      ' comparing these strings must match them exactly.
      Select Case Me.ClarifyLimit

        Case ClarifyLimitEnum.Fixed
          friendlyName = "Fixed"
        Case ClarifyLimitEnum.LimitTo50hz
          friendlyName = "Limit To 50 Hz"
        Case ClarifyLimitEnum.LimitTo150hz
          friendlyName = "Limit To 150 Hz"
        Case ClarifyLimitEnum.LimitTo1kHz
          friendlyName = "Limit to 1 kHz"
        Case Else
          friendlyName = "unknown"
      End Select

      Return friendlyName
    End Function

#End Region ' Provider Specific

#Region " TransceiverSettingsInfo-specific methods "

    ''' <summary>
    ''' Raised only by CancelEdit, and only while the instance still counts as new. It is Friend, so
    ''' only code in the same assembly can handle it.
    ''' </summary>
    Friend Event RemoveMe(ByVal LineItem As TransceiverSettingsInfo)

    ''' <summary>
    ''' mEditing is read only here, so the guard has no effect on CancelEdit or EndEdit, which clear
    ''' it unconditionally.
    ''' </summary>
    Public Sub BeginEdit() Implements IEditableObject.BeginEdit
      ' No copy of the current settings is taken here, and every setter writes straight into the
      ' row. CancelEdit therefore leaves in place every value changed since BeginEdit. The guard
      ' makes repeated BeginEdit calls, which data binding can make, harmless.
      If Not mEditing Then
        ' NOP - here for completeness
        mEditing = True
      End If
    End Sub

    Public Sub CancelEdit() Implements IEditableObject.CancelEdit
      ' Cleared first, so a handler of RemoveMe sees the instance as no longer being edited.
      mEditing = False
      ' mIsNew starts True for a new row only, and only EndEdit or CancelEdit clears it. So the
      ' first CancelEdit on a new instance raises RemoveMe unless EndEdit ran first; an instance
      ' wrapping a row loaded from storage never raises it. The flag is cleared before the
      ' event, so a second CancelEdit raises nothing.
      If mIsNew Then
        mIsNew = False
        ' The event is only a notification. CancelEdit does not touch the row or the collection
        ' itself, so any removal is left to a RemoveMe handler in the same assembly.
        RaiseEvent RemoveMe(Me)
      End If
    End Sub

    ''' <summary>
    ''' EndEdit does not accept changes on the row, so the row's RowState stays Added or Modified
    ''' until the table's own accept step runs.
    ''' </summary>
    Public Sub EndEdit() Implements IEditableObject.EndEdit
      mEditing = False
      ' After EndEdit the instance no longer counts as new, so a later CancelEdit will not raise
      ' RemoveMe.
      mIsNew = False
    End Sub

    ''' <summary>
    ''' Set True by BeginEdit and False by CancelEdit and EndEdit. Only BeginEdit reads it.
    ''' </summary>
    Private mEditing As Boolean
    Private mOldProduct As String
    Private mOldPrice As Double
    Private mOldQuantity As Integer

#End Region ' TransceiverSettingsInfo-specific methods

#Region " IDataErrorInfo support "

#Region " Data Entity level "
    'Any business logic in the domain object that interacts 
    'with a particular datasource will be exposed is this class.
#End Region ' Data Entity level

#Region " Value level validation "
    'These overloads are here for completeness.
    'We do not need value level validation here, 
    'for example canceling a formatting error in the 
    'user interface.

    Private ReadOnly Property [Error]() As String Implements IDataErrorInfo.Error
      Get
        ' An empty string tells bound controls the object as a whole has no error. Both
        ' IDataErrorInfo members are Private, so they are reached only through the interface.
        Return ""
      End Get
    End Property

    ''' <summary>
    ''' The column name is not looked at, so even a name that matches no setting gets an empty
    ''' string.
    ''' </summary>
    Private ReadOnly Property Item(ByVal columnName As String) As String Implements IDataErrorInfo.Item
      Get
        ' Every column reports no error, so bound controls never show a validation message from
        ' this class.
        Return ""
      End Get
    End Property

#End Region ' Value level validation

#End Region ' IDataErrorInfo support

  End Class

End Namespace
