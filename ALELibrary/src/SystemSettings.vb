' Keeps one transceiver's settings as a CSLA business object and moves them to and from its
' SystemSettings row, keyed by TransceiverID, over OleDb. Shared factory methods pass a Criteria
' holding the ID and connection string to the data portal, which runs DataPortal_Create for
' defaults without database access, DataPortal_Fetch to load the row, or DataPortal_Delete to
' remove it. Saving runs DataPortal_Update, which picks DELETE, INSERT or UPDATE from IsDeleted
' and IsNew, then raises ALESystemSettingsChanged. Setters check each value, record the result
' through BrokenRules.Assert and call MarkDirty whenever they assign the field. Create and fetch
' store the connection string that the later save uses.
Imports System.Data.OleDb
Imports CSLA
Imports TranProgLogic

''' <summary>
''' Summary of SystemSettings.
''' </summary>
Public Class SystemSettings
    Inherits BusinessBase

#Region " Constants "

    ' SQL statements
    Private Const SQL_SELECT_SYSTEM_SETTINGS As String = _
        "SELECT " & _
            "s.TransceiverID, " & _
            "s.ScanRate, " & _
            "s.ActivityTimeout, " & _
            "s.RetriesPerScanField, " & _
            "s.CallRetryLimit, " & _
            "s.AutomaticTransmit, " & _
            "s.ListenTime, " & _
            "s.AcceptAnycall, " & _
            "s.AcceptAllcall, " & _
            "s.AcceptWildcardCall, " & _
            "s.ScanningCallLength, " & _
            "s.LQAExchange, " & _
            "s.LQAExchangeMode, " & _
            "s.LQADecayRate, " & _
            "s.LQAAveraging, " & _
            "s.BERThreshold, " & _
            "s.SinadThreshold, " & _
            "s.SinadVsBER, " & _
            "s.GlobalAutomaticResponse, " & _
            "s.ScanTable " & _
        "FROM " & _
            "SystemSettings AS s " & _
        "WHERE " & _
            "s.TransceiverID = ? ;"

    ''' <summary>
    ''' The bracketed names in VALUES act as parameter placeholders; OleDb binds them by position,
    ''' not by name, so DataPortal_Update must add its twenty values in exactly this column order,
    ''' from TransceiverID through ScanTable.
    ''' </summary>
    Private Const SQL_INSERT_SYSTEM_SETTINGS As String = _
        "INSERT INTO SystemSettings " & _
        "(" & _
            "TransceiverID, " & _
            "ScanRate, " & _
            "ActivityTimeout, " & _
            "RetriesPerScanField, " & _
            "CallRetryLimit, " & _
            "AutomaticTransmit, " & _
            "ListenTime, " & _
            "AcceptAnycall, " & _
            "AcceptAllcall, " & _
            "AcceptWildcardCall, " & _
            "ScanningCallLength, " & _
            "LQAExchange, " & _
            "LQAExchangeMode, " & _
            "LQADecayRate, " & _
            "LQAAveraging, " & _
            "BERThreshold, " & _
            "SinadThreshold, " & _
            "SinadVsBER, " & _
            "GlobalAutomaticResponse, " & _
            "ScanTable " & _
        ") " & _
        "VALUES" & _
         "([TransceiverID], [ScanRate], [ActivityTimeout], [RetriesPerScanField], [CallRetryLimit], [AutomaticTransmit], [ListenTime], [AcceptAnycall], [AcceptAllcall], [AcceptWildcardCall], [ScanningCallLength], [LQAExchange], [LQAExchangeMode], [LQADecayRate], [LQAAveraging], [BERThreshold], [SinadThreshold], [SinadVsBER], [GlobalAutomaticResponse], [ScanTable]);"

    ''' <summary>
    ''' Nineteen SET placeholders come first and the key placeholder comes last, so the update path
    ''' adds TransceiverID after ScanTable; the key column itself is never changed by an update.
    ''' </summary>
    Private Const SQL_UPDATE_SYSTEM_SETTINGS As String = _
            "UPDATE SystemSettings AS s " & _
            "SET " & _
                "s.ScanRate = ?, " & _
                "s.ActivityTimeout = ?, " & _
                "s.RetriesPerScanField = ?, " & _
                "s.CallRetryLimit = ?, " & _
                "s.AutomaticTransmit = ?, " & _
                "s.ListenTime = ?, " & _
                "s.AcceptAnycall = ?, " & _
                "s.AcceptAllcall = ?, " & _
                "s.AcceptWildcardCall = ?, " & _
                "s.ScanningCallLength = ?, " & _
                "s.LQAExchange = ?, " & _
                "s.LQAExchangeMode = ?, " & _
                "s.LQADecayRate = ?, " & _
                "s.LQAAveraging = ?, " & _
                "s.BERThreshold = ?, " & _
                "s.SinadThreshold = ?, " & _
                "s.SinadVsBER = ?, " & _
                "s.GlobalAutomaticResponse = ?, " & _
                "s.ScanTable = ? " & _
            "WHERE " & _
                "s.TransceiverID = ? ;"

    ''' <summary>
    ''' The PARAMETERS clause declares the key as a number; the statement takes that single value
    ''' and is shared by DataPortal_Delete and the deleted branch of DataPortal_Update.
    ''' </summary>
    Private Const SQL_DELETE_SYSTEM_SETTINGS As String = _
        "PARAMETERS [TransceiverID] number; " & _
        "DELETE FROM SystemSettings AS s WHERE s.TransceiverID = [TransceiverID]; "

#End Region

#Region " Business Methods "

    ' defined event if other objects want to know if
    ' System Setting changed
    Public Event ALESystemSettingsChanged(ByVal TransceiverID As Integer)

    ' private data of properties

    Private m_TransceiverID As Integer

    ''' <summary>
    ''' Stored from the Criteria by DataPortal_Create and DataPortal_Fetch; DataPortal_Update opens
    ''' its connection with it, and it is never written to the table.
    ''' </summary>
    Private m_ConnectionString As String

    ''' <summary>
    ''' These fields are filled by column position in DataPortal_Fetch and written back by
    ''' DataPortal_Update; only the public setters check their values.
    ''' </summary>
    Private m_ScanRate As AleScanRateEnum

    ''' <summary>
    ''' Accepted values are 0 (off) or 1 to 600; new objects start at 180.
    ''' </summary>
    Private m_ActivityTimeout As Integer

    ''' <summary>
    ''' Accepted range 0 to 99, but an out-of-range value is still stored with its rule broken; new
    ''' objects start at 0.
    ''' </summary>
    Private m_RetriesPerScanField As Integer

    ''' <summary>
    ''' Accepted range 0 to 99, stored even when out of range; new objects start at 50.
    ''' </summary>
    Private m_CallRetryLimit As Integer

    Private m_AutoTransmit As AutomaticTransmitEnum

    ''' <summary>
    ''' Accepted range 0 to 99, stored even when out of range; new objects start at 5.
    ''' </summary>
    Private m_ListenTime As Integer

    Private m_AcceptAnycall As StateEnum

    Private m_AcceptAllcall As StateEnum

    Private m_AcceptWildcardCall As StateEnum

    ''' <summary>
    ''' 0 means the automatic setting, otherwise 1 to 99; new objects start at the automatic value.
    ''' </summary>
    Private m_ScanningCallLength As Integer

    Private m_LQAExchange As StateEnum

    Private m_LQAExchangeMode As LQAExchangeModeEnum

    ''' <summary>
    ''' Holds an ordinal code from 0 to 6, not a number of hours; the default _4_hr is stored as 3.
    ''' </summary>
    Private m_LQADecayRate As LQADecayRateEnum

    Private m_LQAAveraging As LQAAveragingEnum

    ''' <summary>
    ''' Accepted range 0 to 30; new objects start at 30.
    ''' </summary>
    Private m_BERThreshold As Integer

    ''' <summary>
    ''' Accepted range 0 to 30; new objects start at 6.
    ''' </summary>
    Private m_SinadThreshold As Integer

    Private m_SinadVsBER As SINADVsBEREnum

    ''' <summary>
    ''' Backs the GlobalAutoResponse property and is persisted in the GlobalAutomaticResponse
    ''' column.
    ''' </summary>
    Private m_GlobalAutoResponse As GlobalAutomaticResponseEnum

    ''' <summary>
    ''' Compared and stored as a whole value; no setter rule applies to it.
    ''' </summary>
    Private m_ScanTable As System.Guid = System.Guid.Empty


    ' Read and write Properties

    Public Enum AleScanRateEnum
        ''' <summary>
        ''' Codes 1 and 2 are what the ScanRate column holds; 0 is not a member, so the setter
        ''' rejects it.
        ''' </summary>
        _2_ScansPerSecond = 1
        _5_ScansPerSecond = 2
    End Enum

    ''' <summary>
    ''' Shared by the three accept flags and LQAExchange; 1 disables, 2 enables, and these codes go
    ''' to the database.
    ''' </summary>
    Public Enum StateEnum
        Disable = 1
        Enable = 2
    End Enum

    Public Enum NoActivityActionEnum
        DoNotTransmitShutdown = 1
        TransmitShutdown = 2
    End Enum

    ''' <summary>
    ''' Set only by DataPortal_Create and DataPortal_Fetch; Equals and GetHashCode depend on it, so
    ''' it has no setter.
    ''' </summary>
    Public ReadOnly Property TransceiverID() As Integer
        Get
            Return m_TransceiverID
        End Get
    End Property

    Public Property ScanRate() As AleScanRateEnum
        Get
            Return m_ScanRate
        End Get
        Set(ByVal Value As AleScanRateEnum)
            ' Assigning the current value returns at once, touching neither the rule nor the dirty
            ' flag.
            If Not (m_ScanRate = Value) Then
                ' An unlisted code, e.g. CType(3, AleScanRateEnum), breaks ScanRateInvalid and
                ' leaves the old rate in place; a listed code is stored and clears the rule.
                Select Case Value
                    Case AleScanRateEnum._2_ScansPerSecond, _
                        AleScanRateEnum._5_ScansPerSecond
                        m_ScanRate = Value
                        BrokenRules.Assert("ScanRateInvalid", "Invalid Value", False)
                        MarkDirty()
                    Case Else
                        BrokenRules.Assert("ScanRateInvalid", "Invalid Value", True)
                End Select
            End If
        End Set
    End Property

    ' must be between 1 and 600 inclusive unless zero.

    Public Const ACTIVITY_TIMEOUT_OFF As Integer = 0

    Public Const ACTIVITY_TIMEOUT_MIN As Integer = 1

    Public Const ACTIVITY_TIMEOUT_MAX As Integer = 600

    Public Property ActivityTimeout() As Integer
        Get
            Return m_ActivityTimeout
        End Get
        Set(ByVal Value As Integer)
            If Not (m_ActivityTimeout = Value) Then
                ' Accepts 0 or 1 to 600: 0 and 600 pass, while 601 and -5 break the rule and keep
                ' the old value. Since MIN is 1, the OFF value has to be tested separately.
                If (Value >= ACTIVITY_TIMEOUT_MIN And Value <= ACTIVITY_TIMEOUT_MAX) Or Value = ACTIVITY_TIMEOUT_OFF Then
                    m_ActivityTimeout = Value
                    BrokenRules.Assert("ActivityTimeout", "Activity Timeout must be between 0 and 600 inclusive", False)
                    MarkDirty()
                Else
                    BrokenRules.Assert("ActivityTimeout", "Activity Timeout must be between 0 and 600 inclusive", True)
                End If


            End If

        End Set
    End Property

    Public Const RETRIES_PER_SCAN_FIELD_MIN As Integer = 0

    Public Const RETRIES_PER_SCAN_FIELD_MAX As Integer = 99

    Public Property RetriesPerScanField() As Integer
        Get
            Return m_RetriesPerScanField
        End Get
        Set(ByVal Value As Integer)
            If Not (m_RetriesPerScanField = Value) Then
                ' Unlike ActivityTimeout or BERThreshold, the value is stored and the object
                ' marked dirty even when out of range; e.g. 150 is kept with RetriesPerScanField
                ' broken until a value from 0 to 99 is assigned.
                If (Value > RETRIES_PER_SCAN_FIELD_MAX) Or (Value < RETRIES_PER_SCAN_FIELD_MIN) Then
                    BrokenRules.Assert("RetriesPerScanField", _
                        "RetriesPerScanFieldInvalid", True)
                Else
                    BrokenRules.Assert("RetriesPerScanField", "RetriesPerScanFieldInvalid", False)
                End If

                m_RetriesPerScanField = Value
                MarkDirty()
            End If
        End Set
    End Property

    Public Const CALL_RETRY_LIMIT_MIN As Integer = 0

    Public Const CALL_RETRY_LIMIT_MAX As Integer = 99

    Public Property CallRetryLimit() As Integer
        Get
            Return m_CallRetryLimit
        End Get
        Set(ByVal Value As Integer)
            If Not (m_CallRetryLimit = Value) Then
                ' Same pattern as RetriesPerScanField: 0 to 99, and an out-of-range value such as
                ' -1 is still stored with the CallRetryLimit rule broken.
                If (Value > CALL_RETRY_LIMIT_MAX) Or (Value < CALL_RETRY_LIMIT_MIN) Then
                    BrokenRules.Assert("CallRetryLimit", _
                        "CallRetryLimitInvalid", True)
                Else
                    BrokenRules.Assert("CallRetryLimit", "CallRetryLimitInvalid", False)
                End If

                m_CallRetryLimit = Value
                MarkDirty()
            End If
        End Set
    End Property

    Public Enum AutomaticTransmitEnum
        Disable = 1
        Enable = 2
    End Enum

    Public Property AutomaticTransmit() As AutomaticTransmitEnum
        Get
            Return m_AutoTransmit
        End Get
        Set(ByVal Value As AutomaticTransmitEnum)
            If Not (m_AutoTransmit = Value) Then
                ' Only Disable (1) and Enable (2) pass; any other code leaves the field unchanged
                ' and breaks the rule.
                Select Case Value
                    Case AutomaticTransmitEnum.Disable, _
                    AutomaticTransmitEnum.Enable
                        m_AutoTransmit = Value
                        BrokenRules.Assert("AutomaticTransmit", "AutomaticTransmitInvalid", False)
                        MarkDirty()
                    Case Else
                        BrokenRules.Assert("AutomaticTransmit", "AutomaticTransmitInvalid", True)
                End Select
            End If
        End Set
    End Property


    Public Const LISTEN_TIME_MIN As Integer = 0

    Public Const LISTEN_TIME_MAX As Integer = 99

    Public Property ListenTime() As Integer
        Get
            Return m_ListenTime
        End Get
        Set(ByVal Value As Integer)
            If Not (m_ListenTime = Value) Then
                ' The message is built from the constants and reads "between 0 and 99 inclusive";
                ' as with the retry counts, a value outside that range is still stored.
                If (Value > LISTEN_TIME_MAX) Or (Value < LISTEN_TIME_MIN) Then
                    BrokenRules.Assert("ListenTime", String.Format( _
                    "Listen Time must be between {0} and {1} inclusive", LISTEN_TIME_MIN, LISTEN_TIME_MAX), True)
                Else
                    ' With a false condition Assert removes the rule, so the empty description is
                    ' never kept.
                    BrokenRules.Assert("ListenTime", String.Empty, False)
                End If

                m_ListenTime = Value
                MarkDirty()

            End If

        End Set
    End Property

    Public Property AcceptAnycall() As StateEnum
        Get
            Return m_AcceptAnycall
        End Get
        Set(ByVal Value As StateEnum)
            If Not (m_AcceptAnycall = Value) Then

                ' All four StateEnum properties accept only the codes 1 and 2; an invalid code
                ' keeps the old value.
                Select Case Value
                    Case StateEnum.Disable, StateEnum.Enable

                        m_AcceptAnycall = Value
                        BrokenRules.Assert("AcceptAnycall", "AcceptAnycallInvalid", False)
                        MarkDirty()
                    Case Else
                        BrokenRules.Assert("AcceptAnycall", "AcceptAnycallInvalid", True)
                End Select

            End If

        End Set
    End Property

    Public Property AcceptAllcall() As StateEnum
        Get
            Return m_AcceptAllcall
        End Get
        Set(ByVal Value As StateEnum)
            If Not (m_AcceptAllcall = Value) Then
                Select Case Value
                    Case StateEnum.Disable, StateEnum.Enable
                        m_AcceptAllcall = Value
                        BrokenRules.Assert("AcceptAllcall", "AcceptAllcallInvalid", False)
                        MarkDirty()
                    Case Else
                        BrokenRules.Assert("AcceptAllcall", "AcceptAllcallInvalid", True)
                End Select
            End If
        End Set
    End Property

    Public Property AcceptWildcardCall() As StateEnum
        Get
            Return m_AcceptWildcardCall
        End Get
        Set(ByVal Value As StateEnum)
            If Not (m_AcceptWildcardCall = Value) Then
                Select Case Value
                    Case StateEnum.Disable, StateEnum.Enable
                        m_AcceptWildcardCall = Value
                        BrokenRules.Assert("AcceptWildcardCall", "AcceptWildcardCallInvalid", False)
                        MarkDirty()
                    Case Else
                        BrokenRules.Assert("AcceptWildcardCall", "AcceptWildcardCallInvalid", True)
                End Select
            End If
        End Set
    End Property

    Public Const SCANNING_CALL_LENGTH_AUTO As Integer = 0

    Public Const SCANNING_CALL_LENGTH_MIN As Integer = 1

    Public Const SCANNING_CALL_LENGTH_MAX As Integer = 99

    Public Property ScanningCallLength() As Integer
        Get
            Return m_ScanningCallLength
        End Get
        Set(ByVal Value As Integer)
            If Not (m_ScanningCallLength = Value) Then
                ' Because AUTO is 0 and MIN is 1, the accepted set is 0 to 99 without a gap: 0
                ' selects automatic, 42 is stored as given, and 100 breaks the rule and keeps the
                ' old value.
                If ((Value >= SCANNING_CALL_LENGTH_MIN) And (Value <= SCANNING_CALL_LENGTH_MAX)) Or Value = SCANNING_CALL_LENGTH_AUTO Then
                    m_ScanningCallLength = Value
                    BrokenRules.Assert("ScanningCallLength", "ScanningCallLengthInvalid", False)
                    MarkDirty()
                Else
                    BrokenRules.Assert("ScanningCallLength", "ScanningCallLengthInvalid", True)
                End If
            End If
        End Set
    End Property


    Public Property LQAExchange() As StateEnum
        Get
            Return m_LQAExchange
        End Get
        Set(ByVal Value As StateEnum)
            If Not (m_LQAExchange = Value) Then
                Select Case Value
                    Case StateEnum.Disable, StateEnum.Enable
                        m_LQAExchange = Value
                        ' Rule keys are not uniform: some match the property name
                        ' (ActivityTimeout, SINADVsBER), others add Invalid (ScanRateInvalid,
                        ' LQAExchangeInvalid), so code that looks up a broken rule must use the
                        ' exact key.
                        BrokenRules.Assert("LQAExchangeInvalid", "LQA Exchange must either disabled or enabled", False)
                        MarkDirty()

                    Case Else
                        BrokenRules.Assert("LQAExchangeInvalid", "LQA Exchange must either disabled or enabled", True)

                End Select

            End If
        End Set
    End Property

    ''' <summary>
    ''' Codes 1 and 2 are what the LQAExchangeMode column holds; the setter accepts only these.
    ''' </summary>
    Public Enum LQAExchangeModeEnum
        ImmediateMeasurement = 1
        LQAMemory = 2
    End Enum

    Public Property LQAExchangeMode() As LQAExchangeModeEnum
        Get
            Return m_LQAExchangeMode
        End Get
        Set(ByVal Value As LQAExchangeModeEnum)
            If Not (m_LQAExchangeMode = Value) Then
                Select Case Value
                    Case LQAExchangeModeEnum.ImmediateMeasurement, LQAExchangeModeEnum.LQAMemory
                        m_LQAExchangeMode = Value
                        BrokenRules.Assert("LQAExchangeModeInvalid", "LQA Exchange Mode value is invalid", False)
                        MarkDirty()
                    Case Else
                        BrokenRules.Assert("LQAExchangeModeInvalid", "LQA Exchange Mode value is invalid", True)
                End Select
            End If
        End Set
    End Property

    Public Enum LQADecayRateEnum
        ''' <summary>
        ''' Members are consecutive codes 0 to 6, not hours: _4_hr is 3 and _48_hr is 6, and these
        ''' codes are what the LQADecayRate column holds.
        ''' </summary>
        Disable = 0
        _1_hr = 1
        _2_hr = 2
        _4_hr = 3
        _8_hr = 4
        _24_hr = 5
        _48_hr = 6
    End Enum

    Public Property LQADecayRate() As LQADecayRateEnum
        Get
            Return m_LQADecayRate
        End Get
        Set(ByVal Value As LQADecayRateEnum)
            If Not (m_LQADecayRate = Value) Then
                Select Case Value
                    ' The seven listed members cover every code from 0 to 6, so this acts as a
                    ' range check; 7 breaks the rule and keeps the old value.
                    Case LQADecayRateEnum.Disable, _
                    LQADecayRateEnum._1_hr, _
                    LQADecayRateEnum._2_hr, _
                    LQADecayRateEnum._4_hr, _
                    LQADecayRateEnum._8_hr, _
                    LQADecayRateEnum._24_hr, _
                    LQADecayRateEnum._48_hr
                        m_LQADecayRate = Value
                        BrokenRules.Assert("LQADecayRateInvalid", "LQA Decay Rate is invalid", False)
                        MarkDirty()

                    Case Else
                        BrokenRules.Assert("LQADecayRateInvalid", "LQA Decay Rate is invalid", True)
                End Select
            End If
        End Set
    End Property

    Public Enum LQAAveragingEnum
        ''' <summary>
        ''' Codes 0 to 3; the setter below accepts exactly these.
        ''' </summary>
        Disable = 0
        StdAvg = 1
        OldDominant = 2
        OldVeryDominant = 3
    End Enum

    Public Property LQAAveraging() As LQAAveragingEnum
        Get
            Return m_LQAAveraging
        End Get
        Set(ByVal Value As LQAAveragingEnum)
            If Not (m_LQAAveraging = Value) Then
                Select Case Value

                    Case LQAAveragingEnum.Disable, _
                    LQAAveragingEnum.StdAvg, _
                    LQAAveragingEnum.OldDominant, _
                    LQAAveragingEnum.OldVeryDominant
                        m_LQAAveraging = Value
                        BrokenRules.Assert("LQAAveragingInvalid", "LQA Averaging is invalid", False)
                        MarkDirty()

                    Case Else
                        BrokenRules.Assert("LQAAveragingInvalid", "LQA Averaging is invalid", True)

                End Select
            End If

        End Set
    End Property

    Public Const BER_THRESHOLD_MIN As Integer = 0

    Public Const BER_THRESHOLD_MAX As Integer = 30

    Public Property BERThreshold() As Integer
        Get
            Return m_BERThreshold
        End Get
        Set(ByVal Value As Integer)
            If Not (m_BERThreshold = Value) Then
                ' Inclusive 0 to 30: the default 30 is accepted, while 31 breaks
                ' BERThresholdInvalid and keeps the old value.
                If (Value >= BER_THRESHOLD_MIN And Value <= BER_THRESHOLD_MAX) Then
                    m_BERThreshold = Value
                    BrokenRules.Assert("BERThresholdInvalid", "BER Threshold is invalid", False)
                    MarkDirty()
                Else
                    BrokenRules.Assert("BERThresholdInvalid", "BER Threshold is invalid", True)
                End If
            End If
        End Set
    End Property

    Public Const SINAD_THRESHOLD_MIN As Integer = 0

    Public Const SINAD_THRESHOLD_MAX As Integer = 30

    Public Property SinadThreshold() As Integer
        Get
            Return m_SinadThreshold
        End Get
        Set(ByVal Value As Integer)
            If Not (m_SinadThreshold = Value) Then
                ' Same 0 to 30 bounds as BERThreshold, held by separate constants.
                If (Value >= SINAD_THRESHOLD_MIN And Value <= SINAD_THRESHOLD_MAX) Then
                    m_SinadThreshold = Value
                    BrokenRules.Assert("SinadThresholdInvalid", "Sinad Threshold is invalid", False)
                    MarkDirty()
                Else
                    BrokenRules.Assert("SinadThresholdInvalid", "Sinad Threshold is invalid", True)

                End If
            End If
        End Set
    End Property

    Public Enum SINADVsBEREnum
        ''' <summary>
        ''' Codes 1 to 4, stored in the SinadVsBER column; None is 1, not 0.
        ''' </summary>
        None = 1
        BER = 2
        SINAD = 3
        Both = 4
    End Enum

    Public Property SINADVsBER() As SINADVsBEREnum
        Get
            Return m_SinadVsBER
        End Get
        Set(ByVal Value As SINADVsBEREnum)
            If Not (m_SinadVsBER = Value) Then
                Select Case Value

                    Case SINADVsBEREnum.None, _
                    SINADVsBEREnum.BER, _
                    SINADVsBEREnum.SINAD, _
                    SINADVsBEREnum.Both
                        m_SinadVsBER = Value
                        BrokenRules.Assert("SINADVsBER", "SINAD Versus BER is invalid", False)
                        MarkDirty()

                    Case Else
                        BrokenRules.Assert("SINADVsBER", "SINAD Versus BER is invalid", True)

                End Select

            End If
        End Set
    End Property

    Public Enum GlobalAutomaticResponseEnum
        Disable = 1
        Enable = 2
        IndividualPreset = 3
    End Enum

    Public Property GlobalAutoResponse() As GlobalAutomaticResponseEnum
        Get
            Return m_GlobalAutoResponse
        End Get
        Set(ByVal Value As GlobalAutomaticResponseEnum)
            If Not (m_GlobalAutoResponse = Value) Then
                ' IndividualPreset (3) is accepted alongside Disable and Enable; codes outside 1
                ' to 3 break the rule.
                Select Case Value
                    Case GlobalAutomaticResponseEnum.Disable, _
                    GlobalAutomaticResponseEnum.Enable, GlobalAutomaticResponseEnum.IndividualPreset

                        m_GlobalAutoResponse = Value
                        BrokenRules.Assert("GlobalAutoResponse", "Global Auto Response is invalid", False)
                        MarkDirty()

                    Case Else
                        BrokenRules.Assert("GlobalAutoResponse", "Global Auto Response is invalid", True)
                End Select


            End If
        End Set
    End Property

    Public Property ScanTable() As System.Guid
        Get
            Return m_ScanTable
        End Get
        Set(ByVal Value As System.Guid)
            ' Guid.Equals compares by value, so assigning an equal Guid leaves the object clean;
            ' any Guid is accepted and no rule is checked.
            If Not m_ScanTable.Equals(Value) Then
                m_ScanTable = Value
                MarkDirty()
            End If
        End Set
    End Property

    '
    ' return a string value rep of current object. Infact as ID is the key, I
    ' just overload ToString basing on ID
    '
    Public Overrides Function ToString() As String
        ' Depends only on the ID, e.g. "System Setting of transceiver 7".
        Return "System Setting of transceiver " & m_TransceiverID.ToString
    End Function

    '
    ' check the passed object if it equals to current obj. Note that equal
    ' basing on ID only
    '
    Public Overloads Function Equals(ByVal Settings As SystemSettings) As Boolean
        ' Overloads rather than overrides, so only calls with a SystemSettings argument compare by
        ' TransceiverID; Equals(Object) keeps the base class behavior. Two objects for transceiver
        ' 7 are equal here even if their other settings differ.
        Return TransceiverID.Equals(Settings.TransceiverID)
    End Function

    '
    ' get the hash key of current object. Note that we want to overload it
    ' basing on ID only
    '


    Public Overrides Function GetHashCode() As Integer
        ' Hashes the ID alone, matching the ID-based Equals, so two objects for the same
        ' transceiver share a hash code.
        Return TransceiverID.GetHashCode()
    End Function

    '
    'Make Public Factory method. Do allow students to create SystemSetting
    '
    Public Shared Function NewSystemSettings( _
                 ByVal TransceiverID As Integer, _
      ByVal ConnectionString As String) As SystemSettings


        ' Runs DataPortal_Create, which fills in defaults without reading the database; the
        ' returned object is new, so its first save inserts a row.
        Return CType(DataPortal.Create( _
            New Criteria(TransceiverID, ConnectionString)), _
            SystemSettings)
    End Function

    '
    ' Factory method. Creates a new obj and loads it with the data from DB
    ' This is class level access, meaning that client can call directly
    ' to SystemSetting class name
    '

    Public Shared Function GetSystemSettings( _
      ByVal TransceiverID As Integer, _
      ByVal ConnectionString As String) As SystemSettings

        ' Runs DataPortal_Fetch; if no row matches the ID, the DataException raised there reaches
        ' the caller.
        Return CType(DataPortal.Fetch( _
            New Criteria(TransceiverID, ConnectionString)), _
            SystemSettings)

    End Function
    Public Shared Sub DeleteSystemSettings( _
      ByVal TransceiverID As Integer, _
      ByVal ConnectionString As String)
        ' Runs DataPortal_Delete without loading the object first; a missing row simply deletes
        ' nothing.
        DataPortal.Delete(New Criteria(TransceiverID, _
        ConnectionString))
    End Sub


    ''' <summary>
    ''' Sets only the key; every other field keeps its type default.
    ''' </summary>
    Private Sub New(ByVal TransceiverID As Integer)
        m_TransceiverID = TransceiverID
    End Sub

    Private Sub New()
        ' cant init with values here, as the data portal often creates a 
        ' obj and then loads new values into the properties
    End Sub

    ''' <summary>
    ''' Leaves the database untouched: it copies the key and connection string from the Criteria and
    ''' writes defaults straight into the fields, bypassing the setters, so no rule is asserted and
    ''' MarkDirty is not called here. Every default lies inside its setter's accepted values, e.g.
    ''' ActivityTimeout 180 within 1 to 600 and BERThreshold 30 at the top of 0 to 30.
    ''' </summary>
    Protected Overrides Sub DataPortal_Create(ByVal Criteria As Object)
        ' The data portal hands over the Criteria built by the factory method; any other type
        ' makes CType throw InvalidCastException.
        Dim SystemSettingsCriteria As Criteria = CType(Criteria, Criteria)

        ' set key and connection key 
        m_TransceiverID = SystemSettingsCriteria.TransceiverID
        ' Kept for DataPortal_Update, which receives no Criteria to read it from.
        m_ConnectionString = SystemSettingsCriteria.ConnectionString


        ' signal anyone who cares that the settings have changed
        RaiseEvent ALESystemSettingsChanged(m_TransceiverID)

        ' Init system setting default fields
        m_ScanRate = AleScanRateEnum._2_ScansPerSecond

        ' CommitTimeout 
        m_ActivityTimeout = 180

        m_RetriesPerScanField = 0

        m_CallRetryLimit = 50

        ' Auto Transmit 
        m_AutoTransmit = AutomaticTransmitEnum.Enable

        ' listen time
        m_ListenTime = 5

        ' accept any call
        m_AcceptAnycall = StateEnum.Enable

        ' accept all call
        m_AcceptAllcall = StateEnum.Enable

        ' accept wildcard call
        m_AcceptWildcardCall = StateEnum.Enable

        ' scanning call length
        m_ScanningCallLength = SCANNING_CALL_LENGTH_AUTO

        ' LQA exchange
        m_LQAExchange = StateEnum.Enable

        ' LQA exchange mode
        m_LQAExchangeMode = LQAExchangeModeEnum.ImmediateMeasurement

        ' LQA decay rate
        m_LQADecayRate = LQADecayRateEnum._4_hr

        ' LQA averaging 
        m_LQAAveraging = LQAAveragingEnum.StdAvg

        ' BER threshold
        m_BERThreshold = 30

        ' Sinad threshold
        m_SinadThreshold = 6

        ' Sinad Versus Ber
        m_SinadVsBER = SINADVsBEREnum.None

        ' Global Auto response
        m_GlobalAutoResponse = GlobalAutomaticResponseEnum.Enable

        m_ScanTable = System.Guid.Empty

    End Sub

    '
    ' Loads a System Setting obj from the DB
    '

    Protected Overrides Sub DataPortal_Fetch(ByVal Criteria As Object)
        '
        ' declare objects outside of using block so that
        ' they can be referred to in catch blocks
        '
        Dim connection As OleDbConnection
        Dim command As OleDbCommand
        Dim transaction As OleDbTransaction
        '
        ' cast the Criteria obj to its known type
        '
        Dim SystemSettingsCriteria As Criteria = CType(Criteria, Criteria)

        ' create connection

        connection = New OleDbConnection( _
          SystemSettingsCriteria.ConnectionString)

        ' create command

        command = New OleDbCommand()

        ' open connection

        connection.Open()
        ' Open runs before the Try, so a failed open never reaches the Finally; once open, the
        ' connection is closed on every path. ReadCommitted keeps the SELECT from seeing
        ' uncommitted changes.
        Try

            ' start transaction
            transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)


            ' Any exception below, including the missing-row DataException, rolls back the
            ' transaction and is rethrown to the data portal's caller.
            Try

                ' setup command object

                With command

                    .Connection = connection
                    .Transaction = transaction
                    .CommandType = CommandType.Text
                    .CommandText = SQL_SELECT_SYSTEM_SETTINGS

                    ' Binds the single ? in the WHERE clause; OleDb matches by position, so the
                    ' bracketed name serves only as a label.
                    .Parameters.Add("[TransceiverID]", SystemSettingsCriteria.TransceiverID)


                    ' Execute the SQL command
                    Dim reader As New CSLA.Data.SafeDataReader(.ExecuteReader())
                    ' The Finally closes the reader before the transaction is committed or rolled
                    ' back.
                    Try
                        ' read reader

                        If Not reader.Read() Then
                            ' A missing row is an error rather than an empty object, so settings
                            ' for a new transceiver have to come from NewSystemSettings and be
                            ' saved first.
                            Throw New System.Data.DataException("No system settings found for transceiver " & SystemSettingsCriteria.TransceiverID.ToString())
                        End If

                        With reader

                            ' Ordinals 0 to 19 follow the SELECT column list, so adding or
                            ' reordering a column means changing both. Values go straight into the
                            ' fields, bypassing the setters, and CType does not check enum
                            ' membership, so a stored code such as 9 for ScanRate loads without
                            ' breaking any rule.
                            m_TransceiverID = .GetInt32(0)
                            m_ScanRate = CType(.GetInt32(1), AleScanRateEnum)
                            m_ActivityTimeout = .GetInt32(2)
                            m_RetriesPerScanField = .GetInt32(3)
                            m_CallRetryLimit = .GetInt32(4)
                            m_AutoTransmit = CType(.GetInt32(5), AutomaticTransmitEnum)
                            m_ListenTime = .GetInt32(6)
                            m_AcceptAnycall = CType(.GetInt32(7), StateEnum)
                            m_AcceptAllcall = CType(.GetInt32(8), StateEnum)
                            m_AcceptWildcardCall = CType(.GetInt32(9), StateEnum)
                            m_ScanningCallLength = .GetInt32(10)
                            m_LQAExchange = CType(.GetInt32(11), StateEnum)
                            m_LQAExchangeMode = CType(.GetInt32(12), LQAExchangeModeEnum)
                            m_LQADecayRate = CType(.GetInt32(13), LQADecayRateEnum)
                            m_LQAAveraging = CType(.GetInt32(14), LQAAveragingEnum)
                            m_BERThreshold = .GetInt32(15)
                            m_SinadThreshold = .GetInt32(16)
                            m_SinadVsBER = CType(.GetInt32(17), SINADVsBEREnum)
                            m_GlobalAutoResponse = CType(.GetInt32(18), GlobalAutomaticResponseEnum)
                            ' ScanTable is read as a Guid, the same type that the insert and
                            ' update bind for it.
                            m_ScanTable = .GetGuid(19)
                            ' Same role as in DataPortal_Create: a later save of this fetched
                            ' object opens its connection with it.
                            m_ConnectionString = SystemSettingsCriteria.ConnectionString

                        End With
                    Finally
                        reader.Close()
                    End Try

                End With

                ' Mark old
                ' Set the object's state flag to the old state 

                MarkOld()

                '
                ' commit transaction
                '
                transaction.Commit()

            Catch ex As Exception
                '
                ' an error occured, rollback transaction
                '
                transaction.Rollback()
                '
                ' rethrow exception to its origin
                '
                Throw ex

            End Try

        Finally

            '
            ' close connection
            '
            connection.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Called when the object is saved. Unlike fetch and delete, it opens no transaction, and each
    ''' branch sends at most one statement. The event is raised after any branch that completes,
    ''' including a delete; an exception skips the event and is rethrown, and the Finally closes the
    ''' connection.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        '
        ' declare objects outside of using block so that
        ' they can be referred to in catch blocks
        '
        Dim connection As OleDbConnection
        Dim command As OleDbCommand

        '
        ' we don not support child objects in SystemSetting obj
        '
        '
        ' create connection
        '
        connection = New OleDbConnection(m_ConnectionString)
        '
        ' create command
        '
        command = New OleDbCommand()
        '
        ' open connection
        '
        connection.Open()
        Try

            ' setup command object

            With command

                .Connection = connection
                .CommandType = CommandType.Text
                '
                ' if object is marked for deleted then delete it
                ' else create or update it
                '

                If IsDeleted Then

                    ' delete system settings from DB

                    If Not IsNew Then
                        ' A new object was never written, so no DELETE is sent for it; MarkNew
                        ' follows in both cases.
                        .CommandText = SQL_DELETE_SYSTEM_SETTINGS
                        ' The name here has no brackets, unlike in DataPortal_Delete; binding is
                        ' positional, so only the single value matters.
                        .Parameters.Add("TransceiverID", m_TransceiverID)

                        .ExecuteNonQuery()
                    End If
                    ' set state flag to New
                    MarkNew()
                Else
                    ' New objects, e.g. from NewSystemSettings, take the INSERT; fetched or
                    ' already saved ones take the UPDATE.
                    If IsNew Then
                        ' Insert system settings data into DB
                        .CommandText = SQL_INSERT_SYSTEM_SETTINGS

                        ' Twenty values in the order of the INSERT column list; enum fields go in
                        ' as their integer codes, the same codes that DataPortal_Fetch reads back
                        ' with GetInt32.
                        .Parameters.Add("[TransceiverID]", m_TransceiverID)
                        .Parameters.Add("[ScanRate]", m_ScanRate)
                        .Parameters.Add("[ActivityTimeout]", m_ActivityTimeout)
                        .Parameters.Add("[RetriesPerScanField]", m_RetriesPerScanField)
                        .Parameters.Add("[CallRetryLimit]", m_CallRetryLimit)
                        .Parameters.Add("[AutomaticTransmit]", m_AutoTransmit)
                        .Parameters.Add("[ListenTime]", m_ListenTime)
                        .Parameters.Add("[AcceptAnycall]", m_AcceptAnycall)
                        .Parameters.Add("[AcceptAllcall]", m_AcceptAllcall)
                        .Parameters.Add("[AcceptWildcardCall]", m_AcceptWildcardCall)
                        .Parameters.Add("[ScanningCallLength]", m_ScanningCallLength)
                        .Parameters.Add("[LQAExchange]", m_LQAExchange)
                        .Parameters.Add("[LQAExchangeMode]", m_LQAExchangeMode)
                        .Parameters.Add("[LQADecayRate]", m_LQADecayRate)
                        .Parameters.Add("[LQAAveraging]", m_LQAAveraging)
                        .Parameters.Add("[BERThreshold]", m_BERThreshold)
                        .Parameters.Add("[SinadThreshold]", m_SinadThreshold)
                        .Parameters.Add("[SinadVsBER]", m_SinadVsBER)
                        .Parameters.Add("[GlobalAutomaticResponse]", m_GlobalAutoResponse)
                        .Parameters.Add("[ScanTable]", m_ScanTable)

                    Else

                        ' update system settings into DB
                        .CommandText = SQL_UPDATE_SYSTEM_SETTINGS

                        ' Nineteen SET values first, in the order of the SET list; the key follows
                        ' last.
                        .Parameters.Add("[ScanRate]", m_ScanRate)
                        .Parameters.Add("[ActivityTimeout]", m_ActivityTimeout)
                        .Parameters.Add("[RetriesPerScanField]", m_RetriesPerScanField)
                        .Parameters.Add("[CallRetryLimit]", m_CallRetryLimit)
                        .Parameters.Add("[AutomaticTransmit]", m_AutoTransmit)
                        .Parameters.Add("[ListenTime]", m_ListenTime)
                        .Parameters.Add("[AcceptAnycall]", m_AcceptAnycall)
                        .Parameters.Add("[AcceptAllcall]", m_AcceptAllcall)
                        .Parameters.Add("[AcceptWildcardCall]", m_AcceptWildcardCall)
                        .Parameters.Add("[ScanningCallLength]", m_ScanningCallLength)
                        .Parameters.Add("[LQAExchange]", m_LQAExchange)
                        .Parameters.Add("[LQAExchangeMode]", m_LQAExchangeMode)
                        .Parameters.Add("[LQADecayRate]", m_LQADecayRate)
                        .Parameters.Add("[LQAAveraging]", m_LQAAveraging)
                        .Parameters.Add("[BERThreshold]", m_BERThreshold)
                        .Parameters.Add("[SinadThreshold]", m_SinadThreshold)
                        .Parameters.Add("[SinadVsBER]", m_SinadVsBER)
                        .Parameters.Add("[GlobalAutomaticResponse]", m_GlobalAutoResponse)
                        .Parameters.Add("[ScanTable]", m_ScanTable)
                        ' Last because the WHERE placeholder comes after all the SET placeholders.
                        .Parameters.Add("[TransceiverID]", m_TransceiverID)

                    End If

                    .ExecuteNonQuery()
                    ' Marking old after a successful insert or update clears the new and dirty
                    ' state, so the next save takes the UPDATE branch.
                    MarkOld()
                End If

            End With
            '
            ' signal anyone who cares that the settings have changed
            '
            RaiseEvent ALESystemSettingsChanged(m_TransceiverID)

        Catch ex As Exception
            '
            ' rethrow exception to its origin
            '
            Throw ex
        Finally

            '
            ' close connection
            '
            connection.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Removes the row for the Criteria's ID inside a Serializable transaction, the strictest
    ''' isolation level, and raises the event only after the commit; on failure it rolls back and
    ''' rethrows, and once opened the connection is closed on every path.
    ''' </summary>
    Protected Overrides Sub DataPortal_Delete(ByVal Criteria As Object)
        '
        ' declare objects outside of using block so that
        ' they can be referred to in catch blocks
        '
        Dim connection As OleDbConnection
        Dim command As OleDbCommand
        Dim transaction As OleDbTransaction
        '
        ' cast the Criteria obj to its known type
        '
        Dim SystemSettingsCriteria As Criteria = CType(Criteria, Criteria)
        '
        ' create connection
        '
        connection = New OleDbConnection( _
          SystemSettingsCriteria.ConnectionString)
        '
        ' create command
        '
        command = New OleDbCommand()
        '
        ' open connection
        '
        connection.Open()
        Try
            '
            ' start transaction
            '
            transaction = _
              connection.BeginTransaction(IsolationLevel.Serializable)

            Try
                '
                ' set command object
                '
                With command
                    .Connection = connection
                    .Transaction = transaction
                    .CommandType = CommandType.Text
                    .CommandText = SQL_DELETE_SYSTEM_SETTINGS
                    ' The only value for the PARAMETERS declaration; a row count of 0 from
                    ' ExecuteNonQuery is not treated as an error.
                    .Parameters.Add("[TransceiverID]", SystemSettingsCriteria.TransceiverID)

                    .ExecuteNonQuery()
                End With
                '
                ' commit transaction
                '
                transaction.Commit()
                ' signal anyone who cares that the settings have changed
                '
                RaiseEvent ALESystemSettingsChanged(SystemSettingsCriteria.TransceiverID)
            Catch ex As Exception
                '
                ' an error occured, rollback transaction
                '
                transaction.Rollback()
                '
                ' rethrow exception to its origin
                '
                Throw ex
            End Try
        Finally

            '
            ' close connection
            '
            connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Carries the key and connection string through the data portal. It is serializable so it can
    ''' travel to a remote data portal, and nesting it inside SystemSettings lets the CSLA data
    ''' portal find the business class from the criteria type.
    ''' </summary>
    <Serializable()> Private Class Criteria
        Public TransceiverID As Integer
        Public ConnectionString As String

        Public Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
            Me.TransceiverID = TransceiverID
            Me.ConnectionString = ConnectionString
        End Sub
    End Class

#End Region

    End Class
