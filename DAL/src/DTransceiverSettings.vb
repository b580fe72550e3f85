' Reads and writes the TransceiverSettings table of an OLE DB database that uses Jet/Access SQL,
' moving rows between the database and a caller's DataSet. The constructor first makes sure the
' table has a SecurityLevel column, adding it when absent, because every SELECT, UPDATE and INSERT
' here names that column. Reads build a select command and fill a DataTable named after the table.
' Writes hand the edited DataSet back to UpdateTransceiverSettingEntries, which gives an adapter
' the update, insert and delete commands and lets ADO.NET pick one per row from its RowState. Each
' command carries its own unopened connection built from the stored connection string, so the
' adapter opens and closes it around each fill or update; OnRowUpdated, shaped as a RowUpdated
' handler, can reload an inserted row by its identity value.
Option Strict On

Imports System
Imports System.Data
Imports System.Data.OleDb


''' <summary>
''' Keeps the connection string, the last write adapter and that adapter's row count. No connection
''' stays open between calls, so one instance can serve many reads and writes in turn.
''' </summary>
Public Class DTransceiverSettings
    ' CONSTANTS

    Private Const TABLE_NAME As String = "TransceiverSettings"
    ' PROPERTIES
    ' SELECT

    Private Const SQL_SELECT_TRANSCEIVER_SETTINGS_TRANSCEIVER_ID As String = "SELECT " & _
     "T.TransceiverID, " & _
     "T.SecureMode, " & _
     "T.AudioMute, " & _
     "T.SSLMute, " & _
     "T.MuteState, " & _
     "T.SelAudioInTx, " & _
     "T.AudioBW, " & _
     "T.LineOutLevel, " & _
     "T.LineInLevel, " & _
     "T.TXPower, " & _
     "T.NoiseBlanker, " & _
     "T.SpecialModes, " & _
     "T.Scanning, " & _
     "T.SCallAll, " & _
     "T.SCallGroup, " & _
     "T.SCallSubgroup, " & _
     "T.NarrowFilter, " & _
     "T.NFilterState, " & _
     "T.Preamp, " & _
     "T.BackLightLevel, " & _
     "T.BacklightTimeout, " & _
     "T.ScanTable, " & _
     "T.AFSKMode, " & _
     "T.PTTOverNoise, " & _
     "T.ALEEnabled, " & _
     "T.Antenna2, " & _
     "T.Emergency, " & _
     "T.OEMPrivacyKey, " & _
     "T.MicFunction, " & _
     "T.RS232Out, " & _
     "T.BeepState, " & _
     "T.GPSState, " & _
     "T.GPSEnabled, " & _
     "T.PTT_Timeout, " & _
     "T.RxConfiguration, " & _
     "T.TxConfiguration, " & _
     "T.TXProgramming, " & _
     "T.PreProgrammed, " & _
     "T.AntennaType, " & _
     "T.ClarifyLimit, " & _
     "T.SelcallType, " & _
     "T.ExternalAlarm, " & _
     "T.ExtAlarmType, " & _
     "T.RS232Control, " & _
     "T.USBLock, " & _
     "T.LSBLock, " & _
     "T.AMLock, " & _
     "T.CWLock, " & _
     "T.FSKLock, " & _
     "T.SSLMuteLock, " & _
     "T.AudMuteLock, " & _
     "T.SelMuteLock, " & _
     "T.SelHistInPtr, " & _
     "T.SelHistOutPtr, " & _
     "T.ScanRate, " & _
     "T.ScanDwell, " & _
     "T.LastMMSIID, " & _
     "T.SelcallPreamble, " & _
     "T.ScanResume, " & _
     "T.PinEnabled, " & _
     "T.LineAudioFollowsMute, " & _
     "T.NoiseReductionLevel, " & _
     "T.NoiseReductionEnabled, " & _
     "T.FreqScrollUpper, " & _
     "T.FreqScrollLower, " & _
     "T.FreqScrollStep, " & _
     "T.FreqScrollRate, " & _
     "T.ChanKeylock, " & _
     "T.ModeKeylock, " & _
     "T.MuteKeylock, " & _
     "T.ScanKeylock, " & _
     "T.AlarmKeylock, " & _
     "T.RxScrollLock, " & _
     "T.SecurityLevel " & _
     "FROM TransceiverSettings AS T " & _
     "WHERE (((T.TransceiverID)= ? )); " & _
     ""


    ''' <summary>
    ''' Same column list as the by-ID query but with no WHERE clause, so it returns every settings
    ''' row. Both select lists have to stay in step with the UPDATE and INSERT statements and their
    ''' parameter lists, so a column added to one must be added to all of them.
    ''' </summary>
    Private Const SQL_SELECT_TRANSCEIVER_SETTINGS As String = "SELECT " & _
     "T.TransceiverID, " & _
     "T.SecureMode, " & _
     "T.AudioMute, " & _
     "T.SSLMute, " & _
     "T.MuteState, " & _
     "T.SelAudioInTx, " & _
     "T.AudioBW, " & _
     "T.LineOutLevel, " & _
     "T.LineInLevel, " & _
     "T.TXPower, " & _
     "T.NoiseBlanker, " & _
     "T.SpecialModes, " & _
     "T.Scanning, " & _
     "T.SCallAll, " & _
     "T.SCallGroup, " & _
     "T.SCallSubgroup, " & _
     "T.NarrowFilter, " & _
     "T.NFilterState, " & _
     "T.Preamp, " & _
     "T.BackLightLevel, " & _
     "T.BacklightTimeout, " & _
     "T.ScanTable, " & _
     "T.AFSKMode, " & _
     "T.PTTOverNoise, " & _
     "T.ALEEnabled, " & _
     "T.Antenna2, " & _
     "T.Emergency, " & _
     "T.OEMPrivacyKey, " & _
     "T.MicFunction, " & _
     "T.RS232Out, " & _
     "T.BeepState, " & _
     "T.GPSState, " & _
     "T.GPSEnabled, " & _
     "T.PTT_Timeout, " & _
     "T.RxConfiguration, " & _
     "T.TxConfiguration, " & _
     "T.TXProgramming, " & _
     "T.PreProgrammed, " & _
     "T.AntennaType, " & _
     "T.ClarifyLimit, " & _
     "T.SelcallType, " & _
     "T.ExternalAlarm, " & _
     "T.ExtAlarmType, " & _
     "T.RS232Control, " & _
     "T.USBLock, " & _
     "T.LSBLock, " & _
     "T.AMLock, " & _
     "T.CWLock, " & _
     "T.FSKLock, " & _
     "T.SSLMuteLock, " & _
     "T.AudMuteLock, " & _
     "T.SelMuteLock, " & _
     "T.SelHistInPtr, " & _
     "T.SelHistOutPtr, " & _
     "T.ScanRate, " & _
     "T.ScanDwell, " & _
     "T.LastMMSIID, " & _
     "T.SelcallPreamble, " & _
     "T.ScanResume, " & _
     "T.PinEnabled, " & _
     "T.LineAudioFollowsMute, " & _
     "T.NoiseReductionLevel, " & _
     "T.NoiseReductionEnabled, " & _
     "T.FreqScrollUpper, " & _
     "T.FreqScrollLower, " & _
     "T.FreqScrollStep, " & _
     "T.FreqScrollRate, " & _
     "T.ChanKeylock, " & _
     "T.ModeKeylock, " & _
     "T.MuteKeylock, " & _
     "T.ScanKeylock, " & _
     "T.AlarmKeylock, " & _
     "T.RxScrollLock, " & _
     "T.SecurityLevel " & _
     "FROM TransceiverSettings AS T;"

    ' UPDATE


    Private Const SQL_UPDATE_TRANSCEIVER_SETTINGS As String = "UPDATE TransceiverSettings AS T " & _
     "SET " & _
     "T.SecureMode = ?, " & _
     "T.AudioMute = ?, " & _
     "T.SSLMute = ?, " & _
     "T.MuteState = ?, " & _
     "T.SelAudioInTx = ?, " & _
     "T.AudioBW = ?, " & _
     "T.LineOutLevel = ?, " & _
     "T.LineInLevel = ?, " & _
     "T.TXPower = ?, " & _
     "T.NoiseBlanker = ?, " & _
     "T.SpecialModes = ?, " & _
     "T.Scanning = ?, " & _
     "T.SCallAll = ?, " & _
     "T.SCallGroup = ?, " & _
     "T.SCallSubgroup = ?, " & _
     "T.NarrowFilter = ?, " & _
     "T.NFilterState = ?, " & _
     "T.Preamp = ?, " & _
     "T.BackLightLevel = ?, " & _
     "T.BacklightTimeout = ?, " & _
     "T.ScanTable = ?, " & _
     "T.AFSKMode = ?, " & _
     "T.PTTOverNoise = ?, " & _
     "T.ALEEnabled = ?, " & _
     "T.Antenna2 = ?, " & _
     "T.Emergency = ?, " & _
     "T.OEMPrivacyKey = ?, " & _
     "T.MicFunction = ?, " & _
     "T.RS232Out = ?, " & _
     "T.BeepState = ?, " & _
     "T.GPSState = ?, " & _
     "T.GPSEnabled = ?, " & _
     "T.PTT_Timeout = ?, " & _
     "T.RxConfiguration = ?, " & _
     "T.TxConfiguration = ?, " & _
     "T.TXProgramming = ?, " & _
     "T.PreProgrammed = ?, " & _
     "T.AntennaType = ?, " & _
     "T.ClarifyLimit = ?, " & _
     "T.SelcallType = ?, " & _
     "T.ExternalAlarm = ?, " & _
     "T.ExtAlarmType = ?, " & _
     "T.RS232Control = ?, " & _
     "T.USBLock = ?, " & _
     "T.LSBLock = ?, " & _
     "T.AMLock = ?, " & _
     "T.CWLock = ?, " & _
     "T.FSKLock = ?, " & _
     "T.SSLMuteLock = ?, " & _
     "T.AudMuteLock = ?, " & _
     "T.SelMuteLock = ?, " & _
     "T.SelHistInPtr = ?, " & _
     "T.SelHistOutPtr = ?, " & _
     "T.ScanRate = ?, " & _
     "T.ScanDwell = ?, " & _
     "T.LastMMSIID = ?, " & _
     "T.SelcallPreamble = ?, " & _
     "T.ScanResume = ?, " & _
     "T.PinEnabled = ?, " & _
     "T.LineAudioFollowsMute = ?, " & _
     "T.NoiseReductionLevel = ?, " & _
     "T.NoiseReductionEnabled = ?, " & _
     "T.FreqScrollUpper = ?, " & _
     "T.FreqScrollLower = ?, " & _
     "T.FreqScrollStep = ?, " & _
     "T.FreqScrollRate = ?, " & _
     "T.ChanKeylock = ?, " & _
     "T.ModeKeylock = ?, " & _
     "T.MuteKeylock = ?, " & _
     "T.ScanKeylock = ?, " & _
     "T.AlarmKeylock = ?, " & _
     "T.RxScrollLock = ?, " & _
     "T.SecurityLevel = ? " & _
     "WHERE (((T.TransceiverID)= ?)); " & _
     ""

    ' INSERT


    Private Const SQL_INSERT_TRANSCEIVER_SETTINGS As String = "INSERT INTO TransceiverSettings " & _
     "(TransceiverID, " & _
     "SecureMode, " & _
     " AudioMute, " & _
     "SSLMute, " & _
     "MuteState, " & _
     "SelAudioInTx, " & _
     "AudioBW, " & _
     " LineOutLevel, " & _
     "LineInLevel, " & _
     "TXPower, " & _
     "NoiseBlanker, " & _
     " SpecialModes, " & _
     "Scanning, " & _
     "SCallAll, " & _
     "SCallGroup, " & _
     " SCallSubgroup, " & _
     "NarrowFilter, " & _
     "NFilterState, " & _
     "Preamp, " & _
     " BackLightLevel, " & _
     "BackLightTimeout, " & _
     "ScanTable, " & _
     "AFSKMode, " & _
     "PTTOverNoise, " & _
     " ALEEnabled, " & _
     "Antenna2, " & _
     "Emergency, " & _
     "OEMPrivacyKey, " & _
     "MicFunction, " & _
     " RS232Out, " & _
     "BeepState, " & _
     "GPSState, " & _
     "GPSEnabled, " & _
     "PTT_Timeout, " & _
     " RxConfiguration, " & _
     "TxConfiguration, " & _
     "TXProgramming, " & _
     "PreProgrammed, " & _
     " AntennaType, " & _
     "ClarifyLimit, " & _
     "SelcallType, " & _
     "ExternalAlarm, " & _
     "ExtAlarmType, " & _
     " RS232Control, " & _
     "USBLock, " & _
     "LSBLock, " & _
     "AMLock, " & _
     "CWLock, " & _
     " FSKLock, " & _
     "SSLMuteLock, " & _
     "AudMuteLock, " & _
     "SelMuteLock, " & _
     "SelHistInPtr, " & _
     " SelHistOutPtr, " & _
     "ScanRate, " & _
     "ScanDwell, " & _
     "LastMMSIID, " & _
     " SelcallPreamble, " & _
     "ScanResume, " & _
     "PinEnabled, " & _
     "LineAudioFollowsMute, " & _
     "NoiseReductionLevel, " & _
     "NoiseReductionEnabled, " & _
     "FreqScrollUpper, " & _
     "FreqScrollLower, " & _
     " FreqScrollStep, " & _
     "FreqScrollRate, " & _
     "ChanKeylock, " & _
     "ModeKeylock, " & _
     "MuteKeylock, " & _
     " ScanKeylock, " & _
     "AlarmKeylock, " & _
     "RxScrollLock, " & _
     "SecurityLevel ) " & _
     "VALUES" & _
     "([TransceiverID], " & _
     "[SecureMode], " & _
     " [AudioMute], " & _
     "[SSLMute], " & _
     "[MuteState], " & _
     "[SelAudioInTx], " & _
     "[AudioBW], " & _
     " [LineOutLevel], " & _
     "[LineInLevel], " & _
     "[TXPower], " & _
     "[NoiseBlanker], " & _
     " [SpecialModes], " & _
     "[Scanning], " & _
     "[SCallAll], " & _
     "[SCallGroup], " & _
     " [SCallSubgroup], " & _
     "[NarrowFilter], " & _
     "[NFilterState], " & _
     "[Preamp], " & _
     " [BackLightLevel], " & _
     "[BackLightTimeout], " & _
     "[ScanTable], " & _
     "[AFSKMode], " & _
     "[PTTOverNoise], " & _
     " [ALEEnabled], " & _
     "[Antenna2], " & _
     "[Emergency], " & _
     "[OEMPrivacyKey], " & _
     "[MicFunction], " & _
     " [RS232Out], " & _
     "[BeepState], " & _
     "[GPSState], " & _
     "[GPSEnabled], " & _
     "[PTT_Timeout], " & _
     " [RxConfiguration], " & _
     "[TxConfiguration], " & _
     "[TXProgramming], " & _
     "[PreProgrammed], " & _
     " [AntennaType], " & _
     "[ClarifyLimit], " & _
     "[SelcallType], " & _
     "[ExternalAlarm], " & _
     "[ExtAlarmType], " & _
     " [RS232Control], " & _
     "[USBLock], " & _
     "[LSBLock], " & _
     "[AMLock], " & _
     "[CWLock], " & _
     " [FSKLock], " & _
     "[SSLMuteLock], " & _
     "[AudMuteLock], " & _
     "[SelMuteLock], " & _
     "[SelHistInPtr], " & _
     " [SelHistOutPtr], " & _
     "[ScanRate], " & _
     "[ScanDwell], " & _
     "[LastMMSIID], " & _
     " [SelcallPreamble], " & _
     "[ScanResume], " & _
     "[PinEnabled], " & _
     "[LineAudioFollowsMute], " & _
     "[NoiseReductionLevel], " & _
     "[NoiseReductionEnabled], " & _
     "[FreqScrollUpper], " & _
     "[FreqScrollLower], " & _
     " [FreqScrollStep], " & _
     "[FreqScrollRate], " & _
     "[ChanKeylock], " & _
     "[ModeKeylock], " & _
     "[MuteKeylock], " & _
     " [ScanKeylock], " & _
     "[AlarmKeylock], " & _
     "[RxScrollLock], " & _
     "[SecurityLevel] );"

    ' DELETE


    Private Const SQL_DELETE_TRANSCEIVER_SETTINGS As String = "PARAMETERS [TransceiverID] number; DELETE FROM TransceiverSettings AS T WHERE (((T.TransceiverID)= [TransceiverID] )); " & _
     ""

    ' SQL parameters
    Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
    ''' <summary>
    ''' These names only label the OleDbParameter objects. The OLE DB provider binds parameters by
    ''' position, so what counts is the order in which the Create methods add them, not these
    ''' strings.
    ''' </summary>
    Private Const PARAM_SECURE_MODE As String = "[SecureMode]"
    Private Const PARAM_AUDIOMUTE As String = "[AudioMute]"
    Private Const PARAM_SSL_MUTE As String = "[SSLMute]"
    Private Const PARAM_MUTE_STATE As String = "[MuteState]"
    Private Const PARAM_SEL_AUDIO_IN_TX As String = "[SelAudioInTx]"
    Private Const PARAM_AUDIO_BW As String = "[AudioBW]"
    Private Const PARAM_LINE_OUT_LEVEL As String = "[LineOutLevel]"
    Private Const PARAM_LINE_IN_LEVEL As String = "[LineInLevel]"
    Private Const PARAM_TX_POWER As String = "[TXPower]"
    Private Const PARAM_NOISE_BLANKER As String = "[NoiseBlanker]"
    Private Const PARAM_SPECIAL_MODES As String = "[SpecialModes]"
    Private Const PARAM_SCANNING As String = "[Scanning]"
    Private Const PARAM_SCALL_ALL As String = "[SCallAll]"
    Private Const PARAM_SCALL_GROUP As String = "[SCallGroup]"
    Private Const PARAM_SCALL_SUBGROUP As String = "[SCallSubgroup]"
    Private Const PARAM_NARROW_FILTER As String = "[NarrowFilter]"
    Private Const PARAM_NFILTER_STATE As String = "[NFilterState]"
    Private Const PARAM_PREAMP As String = "[Preamp]"
    Private Const PARAM_BACKLIGHT_LEVEL As String = "[BackLightLevel]"
    Private Const PARAM_BACKLIGHT_TIMEOUT As String = "[BackLightTimeout]"
    Private Const PARAM_SCANTABLE As String = "[ScanTable]"
    Private Const PARAM_AFSK_MODE As String = "[AFSKMode]"
    Private Const PARAM_PTT_OVER_NOISE As String = "[PTTOverNoise]"
    Private Const PARAM_ALE_ENABLED As String = "[ALEEnabled]"
    Private Const PARAM_ANTENNA2 As String = "[Antenna2]"
    Private Const PARAM_EMERGENCY As String = "[Emergency]"
    Private Const PARAM_OEM_PRIVACY_KEY As String = "[OEMPrivacyKey]"
    Private Const PARAM_MIC_FUNCTION As String = "[MicFunction]"
    Private Const PARAM_RS232_OUT As String = "[RS232Out]"
    Private Const PARAM_BEEP_STATE As String = "[BeepState]"
    Private Const PARAM_GPS_STATE As String = "[GPSState]"
    Private Const PARAM_GPS_ENABLED As String = "[GPSEnabled]"
    Private Const PARAM_PTT_TIMEOUT As String = "[PTT_Timeout]"
    Private Const PARAM_RX_CONFIG As String = "[RxConfiguration]"
    Private Const PARAM_TX_CONFIG As String = "[TxConfiguration]"
    Private Const PARAM_TX_PROGRAMMING As String = "[TXProgramming]"
    Private Const PARAM_PREPROGRAMMED As String = "[PreProgrammed]"
    Private Const PARAM_ANTENNA_TYPE As String = "[AntennaType]"
    Private Const PARAM_CLARIFY_LIMIT As String = "[ClarifyLimit]"
    Private Const PARAM_SELCALL_TYPE As String = "[SelcallType]"
    Private Const PARAM_EXT_ALARM As String = "[ExternalAlarm]"
    Private Const PARAM_EXT_ALARM_TYPE As String = "[ExtAlarmType]"
    Private Const PARAM_RS232_CONTROL As String = "[RS232Control]"
    Private Const PARAM_USB_LOCK As String = "[USBLock]"
    Private Const PARAM_LSB_LOCK As String = "[LSBLock]"
    Private Const PARAM_AM_LOCK As String = "[AMLock]"
    Private Const PARAM_CW_LOCK As String = "[CWLock]"
    Private Const PARAM_FSK_LOCK As String = "[FSKLock]"
    Private Const PARAM_SSL_MUTE_LOCK As String = "[SSLMuteLock]"
    Private Const PARAM_AUD_MUTE_LOCK As String = "[AudMuteLock]"
    Private Const PARAM_SEL_MUTE_LOCK As String = "[SelMuteLock]"
    Private Const PARAM_SEL_HIST_IN_PTR As String = "[SelHistInPtr]"
    Private Const PARAM_SEL_HIST_OUT_PTR As String = "[SelHistOutPtr]"
    Private Const PARAM_SCAN_RATE As String = "[ScanRate]"
    Private Const PARAM_SCAN_DWELL As String = "[ScanDwell]"
    Private Const PARAM_LAST_MMSI_ID As String = "[LastMMSIID]"
    Private Const PARAM_SELCALL_PREAMBLE As String = "[SelcallPreamble]"
    Private Const PARAM_SCAN_RESUME As String = "[ScanResume]"
    Private Const PARAM_PIN_ENABLED As String = "[PinEnabled]"
    Private Const PARAM_LINE_AUDIO_FOLLOWS_MUTE As String = "[LineAudioFollowsMute]"
    Private Const PARAM_NOISE_REDUCTION_LEVEL As String = "[NoiseReductionLevel]"
    Private Const PARAM_NOISE_REDUCTION_ENABLED As String = "[NoiseReductionEnabled]"
    Private Const PARAM_FREQ_SCROLL_UPPER As String = "[FreqScrollUpper]"
    Private Const PARAM_FREQ_SCROLL_LOWER As String = "[FreqScrollLower]"
    Private Const PARAM_FREQ_SCROLL_STEP As String = "[FreqScrollStep]"
    Private Const PARAM_FREQ_SCROLL_RATE As String = "[FreqScrollRate]"
    Private Const PARAM_CHAN_KEYLOCK As String = "[ChanKeylock]"
    Private Const PARAM_MODE_KEYLOCK As String = "[ModeKeylock]"
    Private Const PARAM_MUTE_KEYLOCK As String = "[MuteKeylock]"
    Private Const PARAM_SCAN_KEYLOCK As String = "[ScanKeylock]"
    Private Const PARAM_ALARM_KEYLOCK As String = "[AlarmKeylock]"
    Private Const PARAM_RX_SCROLL_LOCK As String = "[RxScrollLock]"
    Private Const PARAM_SECURITY_LEVEL As String = "[SecurityLevel]"
    ' PRIVATE VARIABLES

    Private m_ConnString As String = String.Empty
    ''' <summary>
    ''' Replaced on every call to UpdateTransceiverSettingEntries, and it keeps the last adapter and
    ''' its three commands until the next call.
    ''' </summary>
    Private m_DataAdapter As OleDbDataAdapter
    ''' <summary>
    ''' Row count from the most recent DataAdapter.Update. It is 0 until the first update succeeds.
    ''' </summary>
    Private m_RecordsAffected As Integer = 0
    ' EVENTS
    ' PUBLIC METHODS


    Public Sub New(ByRef ConnString As String)
        ' The connection string is stored for every command this class builds later. The schema
        ' check below runs once for each instance, during construction.
        m_ConnString = ConnString
        ' Open is called before the Try, so a bad connection string or an unreachable database
        ' throws straight out of the constructor, with nothing open to close.
        Dim cn As New OleDbConnection(m_ConnString)
        cn.Open()
        Try

        ' For the Columns schema the restrictions are catalog, schema, table and column. Asking
        ' for the single column SecurityLevel of this table gives one row when it exists and no
        ' rows when it does not.
        Dim schemaTable As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, "SecurityLevel"})
        ' Zero rows means the database has no SecurityLevel column yet. Every query in this class
        ' names SecurityLevel, so without this step they would all fail against such a database.
        If schemaTable.Rows.Count = 0 Then
            ' The new column does not exist, so add it
            Dim cmd As New OleDbCommand("ALTER TABLE TransceiverSettings ADD SecurityLevel Long Integer", cn)
            ' The ALTER TABLE runs on the same open connection. Once it succeeds, later instances
            ' find the column and skip this branch.
            cmd.ExecuteNonQuery()
        End If
        Finally
            ' Closing in Finally releases the connection even when the schema query or the ALTER
            ' TABLE throws.
            cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new DataSet that holds one DataTable named TransceiverSettings with every row. An
    ''' empty table still gives a DataSet whose table has zero rows, not Nothing.
    ''' </summary>
    Public Function SelectAllTransceiverSettingEntries() As DataSet
        ' Fill opens the command's closed connection and closes it again when it finishes, so
        ' nothing here has to manage the connection.
        Dim da As New OleDbDataAdapter(Me.CreateSelectCommand)
        Dim ds As New DataSet
        ' UpdateTransceiverSettingEntries later looks up this same table name. A caller who passes
        ' the DataSet back must keep the table under this name.
        da.Fill(ds, TABLE_NAME)
        Return ds
    End Function

    ''' <summary>
    ''' Works like the all-rows read but filters on TransceiverID. An ID with no matching row gives
    ''' a table with zero rows.
    ''' </summary>
    Public Function SelectTransceiverSettingEntry(ByVal TransceiverID As Integer) As DataSet
        ' The overload that takes an ID supplies the WHERE parameter.
        Dim da As New OleDbDataAdapter(Me.CreateSelectCommand(TransceiverID))
        Dim ds As New DataSet
        da.Fill(ds, TABLE_NAME)
        Return ds
    End Function

    ''' <summary>
    ''' Takes the DataSet as Object and casts it, so anything other than a DataSet throws
    ''' InvalidCastException before any write. The adapter walks the changed rows of the
    ''' TransceiverSettings table: Added rows run the INSERT, Modified rows run the UPDATE, Deleted
    ''' rows run the DELETE, and Unchanged rows are skipped. Rows that succeed are accepted, so a
    ''' second call with the same DataSet writes nothing.
    ''' </summary>
    Public Function UpdateTransceiverSettingEntries(ByVal ds As Object) As DataSet
        ' A fresh adapter and fresh commands on every call, so no parameter values carry over from
        ' an earlier update.
        m_DataAdapter = New OleDbDataAdapter
        ' Each of the three commands has its own connection, and the adapter opens a connection
        ' only when a row needs that command.
        m_DataAdapter.UpdateCommand() = CreateUpdateCommand()
        m_DataAdapter.InsertCommand() = CreateInsertCommand()
        m_DataAdapter.DeleteCommand() = CreateDeleteCommand()
        ' Throws if the DataSet has no table of this name. An UPDATE or DELETE whose WHERE matches
        ' no row raises DBConcurrencyException. In both cases m_RecordsAffected keeps its previous
        ' value. The count adds up rows from all three statements; for example, two edited rows
        ' and one deleted row give 3.
        m_RecordsAffected = m_DataAdapter.Update(CType(ds, DataSet), TABLE_NAME)
        ' CType on a reference type returns the same DataSet instance that was passed in, now
        ' holding accepted changes, not a copy.
        Return CType(ds, DataSet)
    End Function

    ' PRIVATE METHODS
    Private Sub OnRowUpdated(ByVal sender As Object, _
            ByVal e As OleDbRowUpdatedEventArgs)

        ' Has the signature of the OleDb adapter's RowUpdated handler. After a successful insert
        ' it reads the identity value the database assigned, writes it into the row's first
        ' primary-key column, and reloads the whole row through UpdateRow.
        Dim RowsAdded As Integer = 0
        ' @@IDENTITY is tracked per connection, so it has to run on the insert command's own
        ' connection, which is still open while the event fires. A separate connection would not
        ' see the new value.
        Dim cmd As New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)
        Dim row As DataRow
        row = e.Row
        ' Only inserts that went through without error qualify; updates, deletes and failed rows
        ' are left alone. The DataTable must have PrimaryKey set, because with an empty key array
        ' PrimaryKey(0) throws IndexOutOfRangeException.
        If e.Status = UpdateStatus.Continue AndAlso e.StatementType = StatementType.Insert Then

            ' Get the Identity column value and store it in the row 
            e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CInt(cmd.ExecuteScalar)

            ' Update a row in the datatable with data from table updated.
            ' Pass in the table name, primary key column, primary key value,
            ' and the data adapter event arguments.
            UpdateRow(e.Row.Table.TableName, _
             e.Row.Table.PrimaryKey(0).ColumnName, _
             CInt(e.Row(e.Row.Table.PrimaryKey(0).ColumnName)), e)

            ' Marks the row Unchanged, so the adapter does not treat the identity value and the
            ' reloaded values as new pending edits.
            e.Row.AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Reloads one row by its primary key and copies its values into the row carried by the event
    ''' args. TableName and PrimaryKeyColumnName are joined into the SQL text, so they must be plain
    ''' identifiers. ID is an Integer and renders as digits; for example, table TransceiverSettings,
    ''' key TransceiverID and ID 42 give SELECT * FROM TransceiverSettings WHERE TransceiverID=42.
    ''' </summary>
    Private Sub UpdateRow(ByVal TableName As String, _
        ByVal PrimaryKeyColumnName As String, _
        ByVal ID As Integer, _
         ByVal e As OleDbRowUpdatedEventArgs)

        ' Get a data reader for the requested row
        Dim conn As New OleDbConnection(m_ConnString)
        Dim cmd As New OleDbCommand("SELECT * FROM " & TableName & _
         " WHERE " & PrimaryKeyColumnName & "=" & ID.ToString, conn)
        ' A connection that was just created is always closed, so this check always opens it. The
        ' reader created below then takes over closing it.
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        Dim dr As OleDbDataReader
        Try
        ' CommandBehavior.CloseConnection makes closing the reader also close conn. On the normal
        ' path the Finally check then finds conn already closed.
        dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        ' Read the row data into the table in the DataSet
        dr.Read()

        ' Copy column values to the local row
        Dim col As DataColumn
        ' Columns are matched by name against the SELECT * result. If Read found no row, or a
        ' DataTable column is missing from the result, the first dr(...) access throws. Read-only
        ' columns are skipped because assigning to them throws ReadOnlyException.
        For Each col In e.Row.Table.Columns
            If Not col.ReadOnly Then
                e.Row(col.ColumnName) = dr(col.ColumnName)
            End If
        Next
        dr.Close()

        ' Call AcceptChanges since RefreshRow is not called
        e.Row.AcceptChanges()

        Finally
        ' Closes the connection when an exception left it open before the reader could close it.
        If conn.State <> ConnectionState.Closed Then
            conn.Close()
        End If
        End Try
    End Sub


    ' PROPERTIES

    Public ReadOnly Property RecordsAffected() As Integer
        Get
            ' Rows changed by the most recent UpdateTransceiverSettingEntries call, or 0 before
            ' any call.
            Return m_RecordsAffected
        End Get
    End Property

    ' PRIVATE METHODS
    Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDbCommand
        ' SELECT command
        Dim cmd As New OleDbCommand(SQL_SELECT_TRANSCEIVER_SETTINGS_TRANSCEIVER_ID, New OleDbConnection(m_ConnString))
        ' The single parameter fills the one ? in the WHERE clause by position. Its value is set
        ' here directly, so its source column plays no part in this read.
        Dim ParameterTransceiverID As OleDbParameter = cmd.Parameters.Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
        ParameterTransceiverID.Value = TransceiverID
        Return cmd
    End Function

    ''' <summary>
    ''' Used for the unfiltered read, so it needs no parameters.
    ''' </summary>
    Private Function CreateSelectCommand() As OleDbCommand
        ' SELECT command
        Dim cmd As New OleDbCommand(SQL_SELECT_TRANSCEIVER_SETTINGS, New OleDbConnection(m_ConnString))
        Return cmd
    End Function
    ''' <summary>
    ''' Builds the UPDATE with one parameter for each SET column, followed by the key. Each
    ''' SourceColumn tells the adapter which DataTable column supplies the value for the row being
    ''' written. The Add order must match the order of the ? marks in
    ''' SQL_UPDATE_TRANSCEIVER_SETTINGS exactly, because OLE DB ignores the names. Swapping two
    ''' lines whose types agree would silently write each value into the other column.
    ''' </summary>
    Private Function CreateUpdateCommand() As OleDbCommand

        ' UPDATE command
        Dim cmd As New OleDbCommand(SQL_UPDATE_TRANSCEIVER_SETTINGS, New OleDbConnection(m_ConnString))

        ' Add parameters
        With cmd.Parameters
            ' Boolean parameters carry the true/false columns and Integer parameters the numeric
            ' ones. A size of 0 is enough for these fixed-width types.
            .Add(PARAM_SECURE_MODE, OleDbType.Boolean, 0, "SecureMode")
            .Add(PARAM_AUDIOMUTE, OleDbType.Integer, 0, "AudioMute")
            .Add(PARAM_SSL_MUTE, OleDbType.Integer, 0, "SSLMute")
            .Add(PARAM_MUTE_STATE, OleDbType.Integer, 0, "MuteState")
            .Add(PARAM_SEL_AUDIO_IN_TX, OleDbType.Integer, 0, "SelAudioInTx")
            .Add(PARAM_AUDIO_BW, OleDbType.Integer, 0, "AudioBW")
            .Add(PARAM_LINE_OUT_LEVEL, OleDbType.Integer, 0, "LineOutLevel")
            .Add(PARAM_LINE_IN_LEVEL, OleDbType.Integer, 0, "LineInLevel")
            .Add(PARAM_TX_POWER, OleDbType.Integer, 0, "TXPower")
            .Add(PARAM_NOISE_BLANKER, OleDbType.Integer, 0, "NoiseBlanker")
            .Add(PARAM_SPECIAL_MODES, OleDbType.Integer, 0, "SpecialModes")
            .Add(PARAM_SCANNING, OleDbType.Boolean, 0, "Scanning")
            .Add(PARAM_SCALL_ALL, OleDbType.Boolean, 0, "SCallAll")
            .Add(PARAM_SCALL_GROUP, OleDbType.Boolean, 0, "SCallGroup")
            .Add(PARAM_SCALL_SUBGROUP, OleDbType.Boolean, 0, "SCallSubgroup")
            .Add(PARAM_NARROW_FILTER, OleDbType.Boolean, 0, "NarrowFilter")
            .Add(PARAM_NFILTER_STATE, OleDbType.Boolean, 0, "NFilterState")
            .Add(PARAM_PREAMP, OleDbType.Boolean, 0, "Preamp")
            .Add(PARAM_BACKLIGHT_LEVEL, OleDbType.Integer, 0, "BackLightLevel")
            .Add(PARAM_BACKLIGHT_TIMEOUT, OleDbType.Integer, 0, "BacklightTimeout")
            .Add(PARAM_SCANTABLE, OleDbType.Integer, 0, "ScanTable")
            .Add(PARAM_AFSK_MODE, OleDbType.Boolean, 0, "AFSKMode")
            .Add(PARAM_PTT_OVER_NOISE, OleDbType.Boolean, 0, "PTTOverNoise")
            .Add(PARAM_ALE_ENABLED, OleDbType.Boolean, 0, "ALEEnabled")
            .Add(PARAM_ANTENNA2, OleDbType.Boolean, 0, "Antenna2")
            .Add(PARAM_EMERGENCY, OleDbType.Boolean, 0, "Emergency")
            .Add(PARAM_OEM_PRIVACY_KEY, OleDbType.Boolean, 0, "OEMPrivacyKey")
            .Add(PARAM_MIC_FUNCTION, OleDbType.Integer, 0, "MicFunction")
            .Add(PARAM_RS232_OUT, OleDbType.Boolean, 0, "RS232Out")
            .Add(PARAM_BEEP_STATE, OleDbType.Integer, 0, "BeepState")
            .Add(PARAM_GPS_STATE, OleDbType.Boolean, 0, "GPSState")
            .Add(PARAM_GPS_ENABLED, OleDbType.Boolean, 0, "GPSEnabled")
            .Add(PARAM_PTT_TIMEOUT, OleDbType.Integer, 0, "PTT_Timeout")
            .Add(PARAM_RX_CONFIG, OleDbType.Integer, 0, "RxConfiguration")
            .Add(PARAM_TX_CONFIG, OleDbType.Integer, 0, "TxConfiguration")
            .Add(PARAM_TX_PROGRAMMING, OleDbType.Boolean, 0, "TXProgramming")
            .Add(PARAM_PREPROGRAMMED, OleDbType.Boolean, 0, "PreProgrammed")
            .Add(PARAM_ANTENNA_TYPE, OleDbType.Integer, 0, "AntennaType")
            .Add(PARAM_CLARIFY_LIMIT, OleDbType.Integer, 0, "ClarifyLimit")
            .Add(PARAM_SELCALL_TYPE, OleDbType.Integer, 0, "SelcallType")
            .Add(PARAM_EXT_ALARM, OleDbType.Boolean, 0, "ExternalAlarm")
            .Add(PARAM_EXT_ALARM_TYPE, OleDbType.Integer, 0, "ExtAlarmType")
            .Add(PARAM_RS232_CONTROL, OleDbType.Boolean, 0, "RS232Control")
            .Add(PARAM_USB_LOCK, OleDbType.Integer, 0, "USBLock")
            .Add(PARAM_LSB_LOCK, OleDbType.Integer, 0, "LSBLock")
            .Add(PARAM_AM_LOCK, OleDbType.Integer, 0, "AMLock")
            .Add(PARAM_CW_LOCK, OleDbType.Integer, 0, "CWLock")
            .Add(PARAM_FSK_LOCK, OleDbType.Integer, 0, "FSKLock")
            .Add(PARAM_SSL_MUTE_LOCK, OleDbType.Integer, 0, "SSLMuteLock")
            .Add(PARAM_AUD_MUTE_LOCK, OleDbType.Integer, 0, "AudMuteLock")
            .Add(PARAM_SEL_MUTE_LOCK, OleDbType.Integer, 0, "SelMuteLock")
            .Add(PARAM_SEL_HIST_IN_PTR, OleDbType.Integer, 0, "SelHistInPtr")
            .Add(PARAM_SEL_HIST_OUT_PTR, OleDbType.Integer, 0, "SelHistOutPtr")
            .Add(PARAM_SCAN_RATE, OleDbType.Integer, 0, "ScanRate")
            .Add(PARAM_SCAN_DWELL, OleDbType.Integer, 0, "ScanDwell")
            .Add(PARAM_LAST_MMSI_ID, OleDbType.Integer, 0, "LastMMSIID")
            .Add(PARAM_SELCALL_PREAMBLE, OleDbType.Integer, 0, "SelcallPreamble")
            .Add(PARAM_SCAN_RESUME, OleDbType.Integer, 0, "ScanResume")
            .Add(PARAM_PIN_ENABLED, OleDbType.Boolean, 0, "PinEnabled")
            .Add(PARAM_LINE_AUDIO_FOLLOWS_MUTE, OleDbType.Boolean, 0, "LineAudioFollowsMute")
            .Add(PARAM_NOISE_REDUCTION_LEVEL, OleDbType.Integer, 0, "NoiseReductionLevel")
            .Add(PARAM_NOISE_REDUCTION_ENABLED, OleDbType.Boolean, 0, "NoiseReductionEnabled")
            .Add(PARAM_FREQ_SCROLL_UPPER, OleDbType.Integer, 0, "FreqScrollUpper")
            .Add(PARAM_FREQ_SCROLL_LOWER, OleDbType.Integer, 0, "FreqScrollLower")
            .Add(PARAM_FREQ_SCROLL_STEP, OleDbType.Integer, 0, "FreqScrollStep")
            .Add(PARAM_FREQ_SCROLL_RATE, OleDbType.Integer, 0, "FreqScrollRate")
            .Add(PARAM_CHAN_KEYLOCK, OleDbType.Integer, 0, "ChanKeylock")
            .Add(PARAM_MODE_KEYLOCK, OleDbType.Integer, 0, "ModeKeylock")
            .Add(PARAM_MUTE_KEYLOCK, OleDbType.Integer, 0, "MuteKeylock")
            .Add(PARAM_SCAN_KEYLOCK, OleDbType.Integer, 0, "ScanKeylock")
            .Add(PARAM_ALARM_KEYLOCK, OleDbType.Integer, 0, "AlarmKeylock")
            .Add(PARAM_RX_SCROLL_LOCK, OleDbType.Integer, 0, "RxScrollLock")
            ' SecurityLevel is the column the constructor may have added. It is the last SET
            ' value, just before the key.
            .Add(PARAM_SECURITY_LEVEL, OleDbType.Integer, 0, "SecurityLevel")
            ' Added last so it pairs with the final ? in the WHERE clause.
            Dim parameter As OleDbParameter = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            ' The Original version makes the WHERE use the key as it was loaded, so a row whose
            ' TransceiverID was edited in memory still updates the database row it came from.
            ' TransceiverID is not in the SET list, so that edit itself is not written.
            parameter.SourceVersion = DataRowVersion.Original
        End With

        ' Return the command
        Return cmd

    End Function

    ''' <summary>
    ''' Builds the INSERT. The bracketed names in the VALUES list refer to no table, so the provider
    ''' treats each one as a parameter and fills them in order. The Add order below must match that
    ''' list. Each value comes from the row's Current version, which is the default, so the caller's
    ''' row must already hold its TransceiverID.
    ''' </summary>
    Private Function CreateInsertCommand() As OleDbCommand
        ' INSERT command
        Dim cmd As New OleDbCommand(SQL_INSERT_TRANSCEIVER_SETTINGS, New OleDbConnection(m_ConnString))

        ' Add parameters
        With cmd.Parameters
            ' TransceiverID comes first here, unlike in the UPDATE where it comes last, because
            ' the INSERT column list starts with it.
            .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            .Add(PARAM_SECURE_MODE, OleDbType.Boolean, 0, "SecureMode")
            .Add(PARAM_AUDIOMUTE, OleDbType.Integer, 0, "AudioMute")
            .Add(PARAM_SSL_MUTE, OleDbType.Integer, 0, "SSLMute")
            .Add(PARAM_MUTE_STATE, OleDbType.Integer, 0, "MuteState")
            .Add(PARAM_SEL_AUDIO_IN_TX, OleDbType.Integer, 0, "SelAudioInTx")
            .Add(PARAM_AUDIO_BW, OleDbType.Integer, 0, "AudioBW")
            .Add(PARAM_LINE_OUT_LEVEL, OleDbType.Integer, 0, "LineOutLevel")
            .Add(PARAM_LINE_IN_LEVEL, OleDbType.Integer, 0, "LineInLevel")
            .Add(PARAM_TX_POWER, OleDbType.Integer, 0, "TXPower")
            .Add(PARAM_NOISE_BLANKER, OleDbType.Integer, 0, "NoiseBlanker")
            .Add(PARAM_SPECIAL_MODES, OleDbType.Integer, 0, "SpecialModes")
            .Add(PARAM_SCANNING, OleDbType.Boolean, 0, "Scanning")
            .Add(PARAM_SCALL_ALL, OleDbType.Boolean, 0, "SCallAll")
            .Add(PARAM_SCALL_GROUP, OleDbType.Boolean, 0, "SCallGroup")
            .Add(PARAM_SCALL_SUBGROUP, OleDbType.Boolean, 0, "SCallSubgroup")
            .Add(PARAM_NARROW_FILTER, OleDbType.Boolean, 0, "NarrowFilter")
            .Add(PARAM_NFILTER_STATE, OleDbType.Boolean, 0, "NFilterState")
            .Add(PARAM_PREAMP, OleDbType.Boolean, 0, "Preamp")
            .Add(PARAM_BACKLIGHT_LEVEL, OleDbType.Integer, 0, "BackLightLevel")
            .Add(PARAM_BACKLIGHT_TIMEOUT, OleDbType.Integer, 0, "BacklightTimeout")
            .Add(PARAM_SCANTABLE, OleDbType.Integer, 0, "ScanTable")
            .Add(PARAM_AFSK_MODE, OleDbType.Boolean, 0, "AFSKMode")
            .Add(PARAM_PTT_OVER_NOISE, OleDbType.Boolean, 0, "PTTOverNoise")
            .Add(PARAM_ALE_ENABLED, OleDbType.Boolean, 0, "ALEEnabled")
            .Add(PARAM_ANTENNA2, OleDbType.Boolean, 0, "Antenna2")
            .Add(PARAM_EMERGENCY, OleDbType.Boolean, 0, "Emergency")
            .Add(PARAM_OEM_PRIVACY_KEY, OleDbType.Boolean, 0, "OEMPrivacyKey")
            .Add(PARAM_MIC_FUNCTION, OleDbType.Integer, 0, "MicFunction")
            .Add(PARAM_RS232_OUT, OleDbType.Boolean, 0, "RS232Out")
            .Add(PARAM_BEEP_STATE, OleDbType.Integer, 0, "BeepState")
            .Add(PARAM_GPS_STATE, OleDbType.Boolean, 0, "GPSState")
            .Add(PARAM_GPS_ENABLED, OleDbType.Boolean, 0, "GPSEnabled")
            .Add(PARAM_PTT_TIMEOUT, OleDbType.Integer, 0, "PTT_Timeout")
            .Add(PARAM_RX_CONFIG, OleDbType.Integer, 0, "RxConfiguration")
            .Add(PARAM_TX_CONFIG, OleDbType.Integer, 0, "TxConfiguration")
            .Add(PARAM_TX_PROGRAMMING, OleDbType.Boolean, 0, "TXProgramming")
            .Add(PARAM_PREPROGRAMMED, OleDbType.Boolean, 0, "PreProgrammed")
            .Add(PARAM_ANTENNA_TYPE, OleDbType.Integer, 0, "AntennaType")
            .Add(PARAM_CLARIFY_LIMIT, OleDbType.Integer, 0, "ClarifyLimit")
            .Add(PARAM_SELCALL_TYPE, OleDbType.Integer, 0, "SelcallType")
            .Add(PARAM_EXT_ALARM, OleDbType.Boolean, 0, "ExternalAlarm")
            .Add(PARAM_EXT_ALARM_TYPE, OleDbType.Integer, 0, "ExtAlarmType")
            .Add(PARAM_RS232_CONTROL, OleDbType.Boolean, 0, "RS232Control")
            .Add(PARAM_USB_LOCK, OleDbType.Integer, 0, "USBLock")
            .Add(PARAM_LSB_LOCK, OleDbType.Integer, 0, "LSBLock")
            .Add(PARAM_AM_LOCK, OleDbType.Integer, 0, "AMLock")
            .Add(PARAM_CW_LOCK, OleDbType.Integer, 0, "CWLock")
            .Add(PARAM_FSK_LOCK, OleDbType.Integer, 0, "FSKLock")
            .Add(PARAM_SSL_MUTE_LOCK, OleDbType.Integer, 0, "SSLMuteLock")
            .Add(PARAM_AUD_MUTE_LOCK, OleDbType.Integer, 0, "AudMuteLock")
            .Add(PARAM_SEL_MUTE_LOCK, OleDbType.Integer, 0, "SelMuteLock")
            .Add(PARAM_SEL_HIST_IN_PTR, OleDbType.Integer, 0, "SelHistInPtr")
            .Add(PARAM_SEL_HIST_OUT_PTR, OleDbType.Integer, 0, "SelHistOutPtr")
            .Add(PARAM_SCAN_RATE, OleDbType.Integer, 0, "ScanRate")
            .Add(PARAM_SCAN_DWELL, OleDbType.Integer, 0, "ScanDwell")
            .Add(PARAM_LAST_MMSI_ID, OleDbType.Integer, 0, "LastMMSIID")
            .Add(PARAM_SELCALL_PREAMBLE, OleDbType.Integer, 0, "SelcallPreamble")
            .Add(PARAM_SCAN_RESUME, OleDbType.Integer, 0, "ScanResume")
            .Add(PARAM_PIN_ENABLED, OleDbType.Boolean, 0, "PinEnabled")
            .Add(PARAM_LINE_AUDIO_FOLLOWS_MUTE, OleDbType.Boolean, 0, "LineAudioFollowsMute")
            .Add(PARAM_NOISE_REDUCTION_LEVEL, OleDbType.Integer, 0, "NoiseReductionLevel")
            .Add(PARAM_NOISE_REDUCTION_ENABLED, OleDbType.Boolean, 0, "NoiseReductionEnabled")
            .Add(PARAM_FREQ_SCROLL_UPPER, OleDbType.Integer, 0, "FreqScrollUpper")
            .Add(PARAM_FREQ_SCROLL_LOWER, OleDbType.Integer, 0, "FreqScrollLower")
            .Add(PARAM_FREQ_SCROLL_STEP, OleDbType.Integer, 0, "FreqScrollStep")
            .Add(PARAM_FREQ_SCROLL_RATE, OleDbType.Integer, 0, "FreqScrollRate")
            .Add(PARAM_CHAN_KEYLOCK, OleDbType.Integer, 0, "ChanKeylock")
            .Add(PARAM_MODE_KEYLOCK, OleDbType.Integer, 0, "ModeKeylock")
            .Add(PARAM_MUTE_KEYLOCK, OleDbType.Integer, 0, "MuteKeylock")
            .Add(PARAM_SCAN_KEYLOCK, OleDbType.Integer, 0, "ScanKeylock")
            .Add(PARAM_ALARM_KEYLOCK, OleDbType.Integer, 0, "AlarmKeylock")
            .Add(PARAM_RX_SCROLL_LOCK, OleDbType.Integer, 0, "RxScrollLock")
            ' This last parameter pairs with [SecurityLevel], the final entry in VALUES.
            .Add(PARAM_SECURITY_LEVEL, OleDbType.Integer, 0, "SecurityLevel")

        End With

        ' Return the command
        Return cmd

    End Function

    ''' <summary>
    ''' Builds the DELETE. Its PARAMETERS clause declares [TransceiverID] as a number, and this one
    ''' parameter fills it by position.
    ''' </summary>
    Private Function CreateDeleteCommand() As OleDbCommand
        ' DELETE command
        Dim cmd As New OleDbCommand(SQL_DELETE_TRANSCEIVER_SETTINGS, New OleDbConnection(m_ConnString))

        ' Add parameters
        With cmd.Parameters
            Dim parameter As OleDbParameter = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            ' A deleted row keeps only its Original version, and reading its Current version would
            ' throw DeletedRowInaccessibleException. Using Original also removes the row as it was
            ' loaded, even if its key was edited before deletion.
            parameter.SourceVersion = DataRowVersion.Original
        End With
        Return cmd
    End Function

    ''' <summary>
    ''' Has the RowUpdated handler signature. It enumerates the command's parameters and does
    ''' nothing with them.
    ''' </summary>
    Private Sub DebugRowUpdated(ByVal sender As Object, _
        ByVal e As OleDbRowUpdatedEventArgs)

        Dim parameter As OleDbParameter
        For Each parameter In e.Command.Parameters
        Next parameter
    End Sub
End Class
