' Reads and writes rows of the MenuLock table through OLE DB; each row is keyed by TransceiverID
' and holds 61 menu-lock columns. The two select methods fill a new DataSet with a table named
' MenuLock. The caller edits that DataSet and passes it back to UpdateMenuLockEntries. There an
' OleDbDataAdapter sends each added, modified or deleted row through the insert, update or delete
' command built in the last region. Every command gets its own OleDbConnection from the connection
' string stored at construction, and the adapter opens and closes it. The row-updated handler and
' UpdateRow reload an inserted row from the database using the identity value it received.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic

''' <summary>
''' Holds only the connection string, the adapter from the latest save and that save's row count
''' between calls. Each select or save builds fresh commands and connections, so one instance can
''' serve many calls in turn.
''' </summary>
Public Class DMenuLockEntry

	''' <summary>
	''' Fill names the DataTable with this value and Update looks the table up by it, so a DataSet
	''' passed back must contain a table called MenuLock, which is what both select methods produce.
	''' The SQL strings spell the table name out separately and do not follow a change here.
	''' </summary>
	Private Const TABLE_NAME As String = "MenuLock"

#Region "SQL Select Queries"

	''' <summary>
	''' Same column list as the unfiltered select, plus one positional ? for TransceiverID. OLE DB
	''' binds that ? to the single parameter added in CreateSelectCommand(Integer). The column order
	''' here fixes the column order of the DataTable that Fill creates.
	''' </summary>
	Private Const SQL_SELECT_MENULOCK_SETTINGS_TRANSCEIVER_ID As String = "SELECT T.TransceiverID, T.MenuLock_ProgramMenu_RxFreq, T.MenuLock_ProgramMenu_TxFreq, T.MenuLock_ProgramMenu_ChannelLabel, T.MenuLock_ProgramMenu_OperatingMode, T.MenuLock_ProgramMenu_PowerSetting, T.MenuLock_ProgramMenu_AntennaSocket, T.MenuLock_ProgramMenu_SelcallFormat, T.MenuLock_StandardMenu_DisplayOptions, T.MenuLock_StandardMenu_CallHistory, T.MenuLock_StandardMenu_AddressBooks, T.MenuLock_ProtectedMenu_General_MicKeys, T.MenuLock_ProtectedMenu_General_TxOverBeep, T.MenuLock_ProtectedMenu_General_TransmitTimeout, T.MenuLock_ProtectedMenu_General_ChannelLabels, T.MenuLock_ProtectedMenu_General_BiteTest, T.MenuLock_ProtectedMenu_General_OptionInstallation, T.MenuLock_ProtectedMenu_General_HoppingPin, T.MenuLock_ProtectedMenu_General_UploadPack, T.MenuLock_ProtectedMenu_ScanTables_Table1, T.MenuLock_ProtectedMenu_ScanTables_Table2, T.MenuLock_ProtectedMenu_ScanTables_Table3, T.MenuLock_ProtectedMenu_ScanTables_Table4, T.MenuLock_ProtectedMenu_ScanTables_Table5, T.MenuLock_ProtectedMenu_ScanTables_Table6, T.MenuLock_ProtectedMenu_ScanTables_Table7, T.MenuLock_ProtectedMenu_ScanTables_Table8, T.MenuLock_ProtectedMenu_ScanTables_AddEntry, T.MenuLock_ProtectedMenu_ScanTables_ChangeLabel, T.MenuLock_ProtectedMenu_ScanSettings_ScanRate, T.MenuLock_ProtectedMenu_ScanSettings_ScanDwell, T.MenuLock_ProtectedMenu_ScanSettings_ScanResumeTime, T.MenuLock_ProtectedMenu_ScanSettings_ScanSelect, T.MenuLock_ProtectedMenu_SelcallSettings_SelcallID1, T.MenuLock_ProtectedMenu_SelcallSettings_SelcallID2, T.MenuLock_ProtectedMenu_SelcallSettings_SixDigitID, T.MenuLock_ProtectedMenu_SelcallSettings_MMSI, T.MenuLock_ProtectedMenu_SelcallSettings_Alarm, T.MenuLock_ProtectedMenu_SelcallSettings_SelAudioInTx, T.MenuLock_ProtectedMenu_SelcallSettings_Preamble, T.MenuLock_ProtectedMenu_SelcallSettings_TxcvrLock, T.MenuLock_ProtectedMenu_SelcallSettings_OEMPrivacyKey, T.MenuLock_ProtectedMenu_AudioSettings_ScramblerCode, T.MenuLock_ProtectedMenu_AudioSettings_AudioBandwidth, T.MenuLock_ProtectedMenu_AudioSettings_BeepLevel, T.MenuLock_ProtectedMenu_AudioSettings_RxConfig, T.MenuLock_ProtectedMenu_AudioSettings_TxConfig, T.MenuLock_ProtectedMenu_AudioSettings_LineAudio, T.MenuLock_ProtectedMenu_AudioSettings_NoiseReduction, T.MenuLock_ProtectedMenu_MuteSettings_SyllabicMuteSensitivityLevel, T.MenuLock_ProtectedMenu_MuteSettings_SignalStrengthMuteLevel, T.MenuLock_ProtectedMenu_RfSettings_OptionalIfFilter, T.MenuLock_ProtectedMenu_RfSettings_RxPreamp, T.MenuLock_ProtectedMenu_RfSettings_ClarifyRange, T.MenuLock_ProtectedMenu_RfSettings_NoiseBlanker, T.MenuLock_ProtectedMenu_RfSettings_PowerLevel, T.MenuLock_ProtectedMenu_IOSettings_RS232Out, T.MenuLock_ProtectedMenu_IOSettings_ExtAlarmType, T.MenuLock_ProtectedMenu_IOSettings_AntennaType, T.MenuLock_ProtectedMenu_IOSettings_GPS, T.MenuLock_ProtectedMenu_IOSettings_LineOutLevel, T.MenuLock_ProtectedMenu_IOSettings_LineInLevel FROM MenuLock AS T WHERE (((T.TransceiverID)= ? )); "

	''' <summary>
	''' Returns every MenuLock row, with TransceiverID first and the 61 settings after it. It has no
	''' parameters and no ORDER BY, so row order is whatever the provider returns.
	''' </summary>
	Private Const SQL_SELECT_MENULOCK_SETTINGS As String = "SELECT T.TransceiverID, T.MenuLock_ProgramMenu_RxFreq, T.MenuLock_ProgramMenu_TxFreq, T.MenuLock_ProgramMenu_ChannelLabel, T.MenuLock_ProgramMenu_OperatingMode, T.MenuLock_ProgramMenu_PowerSetting, T.MenuLock_ProgramMenu_AntennaSocket, T.MenuLock_ProgramMenu_SelcallFormat, T.MenuLock_StandardMenu_DisplayOptions, T.MenuLock_StandardMenu_CallHistory, T.MenuLock_StandardMenu_AddressBooks, T.MenuLock_ProtectedMenu_General_MicKeys, T.MenuLock_ProtectedMenu_General_TxOverBeep, T.MenuLock_ProtectedMenu_General_TransmitTimeout, T.MenuLock_ProtectedMenu_General_ChannelLabels, T.MenuLock_ProtectedMenu_General_BiteTest, T.MenuLock_ProtectedMenu_General_OptionInstallation, T.MenuLock_ProtectedMenu_General_HoppingPin, T.MenuLock_ProtectedMenu_General_UploadPack, T.MenuLock_ProtectedMenu_ScanTables_Table1, T.MenuLock_ProtectedMenu_ScanTables_Table2, T.MenuLock_ProtectedMenu_ScanTables_Table3, T.MenuLock_ProtectedMenu_ScanTables_Table4, T.MenuLock_ProtectedMenu_ScanTables_Table5, T.MenuLock_ProtectedMenu_ScanTables_Table6, T.MenuLock_ProtectedMenu_ScanTables_Table7, T.MenuLock_ProtectedMenu_ScanTables_Table8, T.MenuLock_ProtectedMenu_ScanTables_AddEntry, T.MenuLock_ProtectedMenu_ScanTables_ChangeLabel, T.MenuLock_ProtectedMenu_ScanSettings_ScanRate, T.MenuLock_ProtectedMenu_ScanSettings_ScanDwell, T.MenuLock_ProtectedMenu_ScanSettings_ScanResumeTime, T.MenuLock_ProtectedMenu_ScanSettings_ScanSelect, T.MenuLock_ProtectedMenu_SelcallSettings_SelcallID1, T.MenuLock_ProtectedMenu_SelcallSettings_SelcallID2, T.MenuLock_ProtectedMenu_SelcallSettings_SixDigitID, T.MenuLock_ProtectedMenu_SelcallSettings_MMSI, T.MenuLock_ProtectedMenu_SelcallSettings_Alarm, T.MenuLock_ProtectedMenu_SelcallSettings_SelAudioInTx, T.MenuLock_ProtectedMenu_SelcallSettings_Preamble, T.MenuLock_ProtectedMenu_SelcallSettings_TxcvrLock, T.MenuLock_ProtectedMenu_SelcallSettings_OEMPrivacyKey, T.MenuLock_ProtectedMenu_AudioSettings_ScramblerCode, T.MenuLock_ProtectedMenu_AudioSettings_AudioBandwidth, T.MenuLock_ProtectedMenu_AudioSettings_BeepLevel, T.MenuLock_ProtectedMenu_AudioSettings_RxConfig, T.MenuLock_ProtectedMenu_AudioSettings_TxConfig, T.MenuLock_ProtectedMenu_AudioSettings_LineAudio, T.MenuLock_ProtectedMenu_AudioSettings_NoiseReduction, T.MenuLock_ProtectedMenu_MuteSettings_SyllabicMuteSensitivityLevel, T.MenuLock_ProtectedMenu_MuteSettings_SignalStrengthMuteLevel, T.MenuLock_ProtectedMenu_RfSettings_OptionalIfFilter, T.MenuLock_ProtectedMenu_RfSettings_RxPreamp, T.MenuLock_ProtectedMenu_RfSettings_ClarifyRange, T.MenuLock_ProtectedMenu_RfSettings_NoiseBlanker, T.MenuLock_ProtectedMenu_RfSettings_PowerLevel, T.MenuLock_ProtectedMenu_IOSettings_RS232Out, T.MenuLock_ProtectedMenu_IOSettings_ExtAlarmType, T.MenuLock_ProtectedMenu_IOSettings_AntennaType, T.MenuLock_ProtectedMenu_IOSettings_GPS, T.MenuLock_ProtectedMenu_IOSettings_LineOutLevel, T.MenuLock_ProtectedMenu_IOSettings_LineInLevel FROM MenuLock AS T;"

#End Region

#Region "SQL Update Queries"

	''' <summary>
	''' Sets the 61 settings in a fixed order and matches the row on TransceiverID through the 62nd
	''' and last ?. OLE DB binds ? marks by position, not by name, so CreateUpdateCommand must add
	''' its parameters in exactly this column order, with TransceiverID last; a column inserted here
	''' needs its parameter inserted at the same place there. TransceiverID is not in the SET list,
	''' so this statement never writes an edited key.
	''' </summary>
	Private Const SQL_UPDATE_MENULOCK_SETTINGS As String = "UPDATE MenuLock AS T SET  T.MenuLock_ProgramMenu_RxFreq = ?, T.MenuLock_ProgramMenu_TxFreq = ?, T.MenuLock_ProgramMenu_ChannelLabel = ?, T.MenuLock_ProgramMenu_OperatingMode = ?, T.MenuLock_ProgramMenu_PowerSetting = ?, T.MenuLock_ProgramMenu_AntennaSocket = ?, T.MenuLock_ProgramMenu_SelcallFormat = ?, T.MenuLock_StandardMenu_DisplayOptions = ?, T.MenuLock_StandardMenu_CallHistory = ?, T.MenuLock_StandardMenu_AddressBooks = ?, T.MenuLock_ProtectedMenu_General_MicKeys = ?, T.MenuLock_ProtectedMenu_General_TxOverBeep = ?, T.MenuLock_ProtectedMenu_General_TransmitTimeout = ?, T.MenuLock_ProtectedMenu_General_ChannelLabels = ?, T.MenuLock_ProtectedMenu_General_BiteTest = ?, T.MenuLock_ProtectedMenu_General_OptionInstallation = ?, T.MenuLock_ProtectedMenu_General_HoppingPin = ?, T.MenuLock_ProtectedMenu_General_UploadPack = ?, T.MenuLock_ProtectedMenu_ScanTables_Table1 = ?, T.MenuLock_ProtectedMenu_ScanTables_Table2 = ?, T.MenuLock_ProtectedMenu_ScanTables_Table3 = ?, T.MenuLock_ProtectedMenu_ScanTables_Table4 = ?, T.MenuLock_ProtectedMenu_ScanTables_Table5 = ?, T.MenuLock_ProtectedMenu_ScanTables_Table6 = ?, T.MenuLock_ProtectedMenu_ScanTables_Table7 = ?, T.MenuLock_ProtectedMenu_ScanTables_Table8 = ?, T.MenuLock_ProtectedMenu_ScanTables_AddEntry = ?, T.MenuLock_ProtectedMenu_ScanTables_ChangeLabel = ?, T.MenuLock_ProtectedMenu_ScanSettings_ScanRate = ?, T.MenuLock_ProtectedMenu_ScanSettings_ScanDwell = ?, T.MenuLock_ProtectedMenu_ScanSettings_ScanResumeTime = ?, T.MenuLock_ProtectedMenu_ScanSettings_ScanSelect = ?, T.MenuLock_ProtectedMenu_SelcallSettings_SelcallID1 = ?, T.MenuLock_ProtectedMenu_SelcallSettings_SelcallID2 = ?, T.MenuLock_ProtectedMenu_SelcallSettings_SixDigitID = ?, T.MenuLock_ProtectedMenu_SelcallSettings_MMSI = ?, T.MenuLock_ProtectedMenu_SelcallSettings_Alarm = ?, T.MenuLock_ProtectedMenu_SelcallSettings_SelAudioInTx = ?, T.MenuLock_ProtectedMenu_SelcallSettings_Preamble = ?, T.MenuLock_ProtectedMenu_SelcallSettings_TxcvrLock = ?, T.MenuLock_ProtectedMenu_SelcallSettings_OEMPrivacyKey = ?, T.MenuLock_ProtectedMenu_AudioSettings_ScramblerCode = ?, T.MenuLock_ProtectedMenu_AudioSettings_AudioBandwidth = ?, T.MenuLock_ProtectedMenu_AudioSettings_BeepLevel = ?, T.MenuLock_ProtectedMenu_AudioSettings_RxConfig = ?, T.MenuLock_ProtectedMenu_AudioSettings_TxConfig = ?, T.MenuLock_ProtectedMenu_AudioSettings_LineAudio = ?, T.MenuLock_ProtectedMenu_AudioSettings_NoiseReduction = ?, T.MenuLock_ProtectedMenu_MuteSettings_SyllabicMuteSensitivityLevel = ?, T.MenuLock_ProtectedMenu_MuteSettings_SignalStrengthMuteLevel = ?, T.MenuLock_ProtectedMenu_RfSettings_OptionalIfFilter = ?, T.MenuLock_ProtectedMenu_RfSettings_RxPreamp = ?, T.MenuLock_ProtectedMenu_RfSettings_ClarifyRange = ?, T.MenuLock_ProtectedMenu_RfSettings_NoiseBlanker = ?, T.MenuLock_ProtectedMenu_RfSettings_PowerLevel = ?, T.MenuLock_ProtectedMenu_IOSettings_RS232Out = ?, T.MenuLock_ProtectedMenu_IOSettings_ExtAlarmType = ?, T.MenuLock_ProtectedMenu_IOSettings_AntennaType = ?, T.MenuLock_ProtectedMenu_IOSettings_GPS = ?, T.MenuLock_ProtectedMenu_IOSettings_LineOutLevel = ?, T.MenuLock_ProtectedMenu_IOSettings_LineInLevel = ? WHERE (((T.TransceiverID)= ?)); "

#End Region

#Region "SQL Insert Queries"

	''' <summary>
	''' Lists TransceiverID and then the 61 settings. Jet treats each unresolved bracketed name in
	''' VALUES as a parameter and fills them in order of appearance. CreateInsertCommand adds its
	''' parameters in that same order, TransceiverID first, so the two lists must change together.
	''' </summary>
	Private Const SQL_INSERT_MENULOCK_SETTINGS As String = "INSERT INTO MenuLock (TransceiverID,  MenuLock_ProgramMenu_RxFreq, MenuLock_ProgramMenu_TxFreq, MenuLock_ProgramMenu_ChannelLabel,  MenuLock_ProgramMenu_OperatingMode,  MenuLock_ProgramMenu_PowerSetting,  MenuLock_ProgramMenu_AntennaSocket,  MenuLock_ProgramMenu_SelcallFormat,  MenuLock_StandardMenu_DisplayOptions,  MenuLock_StandardMenu_CallHistory,  MenuLock_StandardMenu_AddressBooks,  MenuLock_ProtectedMenu_General_MicKeys,  MenuLock_ProtectedMenu_General_TxOverBeep,  MenuLock_ProtectedMenu_General_TransmitTimeout,  MenuLock_ProtectedMenu_General_ChannelLabels,  MenuLock_ProtectedMenu_General_BiteTest,  MenuLock_ProtectedMenu_General_OptionInstallation,  MenuLock_ProtectedMenu_General_HoppingPin,  MenuLock_ProtectedMenu_General_UploadPack,  MenuLock_ProtectedMenu_ScanTables_Table1,  MenuLock_ProtectedMenu_ScanTables_Table2,  MenuLock_ProtectedMenu_ScanTables_Table3,  MenuLock_ProtectedMenu_ScanTables_Table4,  MenuLock_ProtectedMenu_ScanTables_Table5,  MenuLock_ProtectedMenu_ScanTables_Table6,  MenuLock_ProtectedMenu_ScanTables_Table7,  MenuLock_ProtectedMenu_ScanTables_Table8,  MenuLock_ProtectedMenu_ScanTables_AddEntry,  MenuLock_ProtectedMenu_ScanTables_ChangeLabel,  MenuLock_ProtectedMenu_ScanSettings_ScanRate,  MenuLock_ProtectedMenu_ScanSettings_ScanDwell,  MenuLock_ProtectedMenu_ScanSettings_ScanResumeTime,  MenuLock_ProtectedMenu_ScanSettings_ScanSelect,  MenuLock_ProtectedMenu_SelcallSettings_SelcallID1,  MenuLock_ProtectedMenu_SelcallSettings_SelcallID2,  MenuLock_ProtectedMenu_SelcallSettings_SixDigitID,  MenuLock_ProtectedMenu_SelcallSettings_MMSI,  MenuLock_ProtectedMenu_SelcallSettings_Alarm,  MenuLock_ProtectedMenu_SelcallSettings_SelAudioInTx,  MenuLock_ProtectedMenu_SelcallSettings_Preamble,  MenuLock_ProtectedMenu_SelcallSettings_TxcvrLock, MenuLock_ProtectedMenu_SelcallSettings_OEMPrivacyKey, MenuLock_ProtectedMenu_AudioSettings_ScramblerCode,  MenuLock_ProtectedMenu_AudioSettings_AudioBandwidth,  MenuLock_ProtectedMenu_AudioSettings_BeepLevel,  MenuLock_ProtectedMenu_AudioSettings_RxConfig,  MenuLock_ProtectedMenu_AudioSettings_TxConfig,  MenuLock_ProtectedMenu_AudioSettings_LineAudio,  MenuLock_ProtectedMenu_AudioSettings_NoiseReduction,  MenuLock_ProtectedMenu_MuteSettings_SyllabicMuteSensitivityLevel, MenuLock_ProtectedMenu_MuteSettings_SignalStrengthMuteLevel,  MenuLock_ProtectedMenu_RfSettings_OptionalIfFilter,  MenuLock_ProtectedMenu_RfSettings_RxPreamp,  MenuLock_ProtectedMenu_RfSettings_ClarifyRange,  MenuLock_ProtectedMenu_RfSettings_NoiseBlanker,  MenuLock_ProtectedMenu_RfSettings_PowerLevel,  MenuLock_ProtectedMenu_IOSettings_RS232Out,  MenuLock_ProtectedMenu_IOSettings_ExtAlarmType,  MenuLock_ProtectedMenu_IOSettings_AntennaType,  MenuLock_ProtectedMenu_IOSettings_GPS,  MenuLock_ProtectedMenu_IOSettings_LineOutLevel,  MenuLock_ProtectedMenu_IOSettings_LineInLevel ) VALUES([TransceiverID],  [MenuLock_ProgramMenu_RxFreq], [MenuLock_ProgramMenu_TxFreq], [MenuLock_ProgramMenu_ChannelLabel],  [MenuLock_ProgramMenu_OperatingMode],  [MenuLock_ProgramMenu_PowerSetting],  [MenuLock_ProgramMenu_AntennaSocket],  [MenuLock_ProgramMenu_SelcallFormat],  [MenuLock_StandardMenu_DisplayOptions],  [MenuLock_StandardMenu_CallHistory],  [MenuLock_StandardMenu_AddressBooks],  [MenuLock_ProtectedMenu_General_MicKeys],  [MenuLock_ProtectedMenu_General_TxOverBeep],  [MenuLock_ProtectedMenu_General_TransmitTimeout],  [MenuLock_ProtectedMenu_General_ChannelLabels],  [MenuLock_ProtectedMenu_General_BiteTest],  [MenuLock_ProtectedMenu_General_OptionInstallation],  [MenuLock_ProtectedMenu_General_HoppingPin],  [MenuLock_ProtectedMenu_General_UploadPack],  [MenuLock_ProtectedMenu_ScanTables_Table1],  [MenuLock_ProtectedMenu_ScanTables_Table2],  [MenuLock_ProtectedMenu_ScanTables_Table3],  [MenuLock_ProtectedMenu_ScanTables_Table4],  [MenuLock_ProtectedMenu_ScanTables_Table5],  [MenuLock_ProtectedMenu_ScanTables_Table6],  [MenuLock_ProtectedMenu_ScanTables_Table7],  [MenuLock_ProtectedMenu_ScanTables_Table8],  [MenuLock_ProtectedMenu_ScanTables_AddEntry],  [MenuLock_ProtectedMenu_ScanTables_ChangeLabel],  [MenuLock_ProtectedMenu_ScanSettings_ScanRate],  [MenuLock_ProtectedMenu_ScanSettings_ScanDwell],  [MenuLock_ProtectedMenu_ScanSettings_ScanResumeTime],  [MenuLock_ProtectedMenu_ScanSettings_ScanSelect],  [MenuLock_ProtectedMenu_SelcallSettings_SelcallID1],  [MenuLock_ProtectedMenu_SelcallSettings_SelcallID2],  [MenuLock_ProtectedMenu_SelcallSettings_SixDigitID],  [MenuLock_ProtectedMenu_SelcallSettings_MMSI],  [MenuLock_ProtectedMenu_SelcallSettings_Alarm],  [MenuLock_ProtectedMenu_SelcallSettings_SelAudioInTx],  [MenuLock_ProtectedMenu_SelcallSettings_Preamble],  [MenuLock_ProtectedMenu_SelcallSettings_TxcvrLock], [MenuLock_ProtectedMenu_SelcallSettings_OEMPrivacyKey], [MenuLock_ProtectedMenu_AudioSettings_ScramblerCode],  [MenuLock_ProtectedMenu_AudioSettings_AudioBandwidth],  [MenuLock_ProtectedMenu_AudioSettings_BeepLevel],  [MenuLock_ProtectedMenu_AudioSettings_RxConfig],  [MenuLock_ProtectedMenu_AudioSettings_TxConfig],  [MenuLock_ProtectedMenu_AudioSettings_LineAudio],  [MenuLock_ProtectedMenu_AudioSettings_NoiseReduction],  [MenuLock_ProtectedMenu_MuteSettings_SyllabicMuteSensitivityLevel], [MenuLock_ProtectedMenu_MuteSettings_SignalStrengthMuteLevel],  [MenuLock_ProtectedMenu_RfSettings_OptionalIfFilter],  [MenuLock_ProtectedMenu_RfSettings_RxPreamp],  [MenuLock_ProtectedMenu_RfSettings_ClarifyRange],  [MenuLock_ProtectedMenu_RfSettings_NoiseBlanker],  [MenuLock_ProtectedMenu_RfSettings_PowerLevel],  [MenuLock_ProtectedMenu_IOSettings_RS232Out],  [MenuLock_ProtectedMenu_IOSettings_ExtAlarmType],  [MenuLock_ProtectedMenu_IOSettings_AntennaType],  [MenuLock_ProtectedMenu_IOSettings_GPS],  [MenuLock_ProtectedMenu_IOSettings_LineOutLevel],  [MenuLock_ProtectedMenu_IOSettings_LineInLevel] );"

#End Region

#Region "SQL Delete Queries"

	''' <summary>
	''' The Jet PARAMETERS clause declares the type of the single placeholder. The statement deletes
	''' every row whose TransceiverID equals it, so if several stored rows share that ID, one call
	''' removes all of them.
	''' </summary>
	Private Const SQL_DELETE_MENULOCK_SETTINGS As String = "PARAMETERS [TransceiverID] number; DELETE FROM MenuLock AS M WHERE (((M.TransceiverID)= [TransceiverID] )); "


#End Region

#Region "Parameter Variables"

	''' <summary>
	''' These strings only label the OleDbParameter objects. Binding is by position, so they need
	''' not match the ? marks in the SELECT and UPDATE text, though they do match the bracketed
	''' names used in the INSERT and DELETE text.
	''' </summary>
	Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"

	''' <summary>
	''' One name per settings column, grouped as the columns are. Each name is used by both
	''' CreateUpdateCommand and CreateInsertCommand, which pair it through SourceColumn with the
	''' DataTable column of the same name.
	''' </summary>
	Private Const PARAM_MENULOCK_PROGRAMMENU_RX_FREQ As String = "[MenuLock_ProgramMenu_RxFreq]"
	Private Const PARAM_MENULOCK_PROGRAMMENU_TX_FREQ As String = "[MenuLock_ProgramMenu_TxFreq]"
	Private Const PARAM_MENULOCK_PROGRAMMENU_CHANNEL_LABEL As String = "[MenuLock_ProgramMenu_ChannelLabel]"
	Private Const PARAM_MENULOCK_PROGRAMMENU_OPERATING_MODE As String = "[MenuLock_ProgramMenu_OperatingMode]"
	Private Const PARAM_MENULOCK_PROGRAMMENU_POWER_SETTING As String = "[MenuLock_ProgramMenu_PowerSetting]"
	Private Const PARAM_MENULOCK_PROGRAMMENU_ANTENNA_SOCKET As String = "[MenuLock_ProgramMenu_AntennaSocket]"
	Private Const PARAM_MENULOCK_PROGRAMMENU_SELCALL_FORMAT As String = "[MenuLock_ProgramMenu_SelcallFormat]"

	Private Const PARAM_MENULOCK_STANDARDMENU_DISPLAY_OPTIONS As String = "[MenuLock_StandardMenu_DisplayOptions]"
	Private Const PARAM_MENULOCK_STANDARDMENU_CALL_HISTORY As String = "[MenuLock_StandardMenu_CallHistory]"
	Private Const PARAM_MENULOCK_STANDARDMENU_ADDRESS_BOOKS As String = "[MenuLock_StandardMenu_AddressBooks]"

	Private Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_MIC_KEYS As String = "[MenuLock_ProtectedMenu_General_MicKeys]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TX_OVER_BEEP As String = "[MenuLock_ProtectedMenu_General_TxOverBeep]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TRANSMIT_TIMEOUT As String = "[MenuLock_ProtectedMenu_General_TransmitTimeout]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_CHANNEL_LABELS As String = "[MenuLock_ProtectedMenu_General_ChannelLabels]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_BITE_TEST As String = "[MenuLock_ProtectedMenu_General_BiteTest]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_OPTION_INSTALLATION As String = "[MenuLock_ProtectedMenu_General_OptionInstallation]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_HOPPING_PIN As String = "[MenuLock_ProtectedMenu_General_HoppingPin]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_UPLOAD_PACK As String = "[MenuLock_ProtectedMenu_General_UploadPack]"

	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE1 As String = "[MenuLock_ProtectedMenu_ScanTables_Table1]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE2 As String = "[MenuLock_ProtectedMenu_ScanTables_Table2]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE3 As String = "[MenuLock_ProtectedMenu_ScanTables_Table3]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE4 As String = "[MenuLock_ProtectedMenu_ScanTables_Table4]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE5 As String = "[MenuLock_ProtectedMenu_ScanTables_Table5]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE6 As String = "[MenuLock_ProtectedMenu_ScanTables_Table6]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE7 As String = "[MenuLock_ProtectedMenu_ScanTables_Table7]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE8 As String = "[MenuLock_ProtectedMenu_ScanTables_Table8]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_ADD_ENTRY As String = "[MenuLock_ProtectedMenu_ScanTables_AddEntry]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_CHANGE_LABEL As String = "[MenuLock_ProtectedMenu_ScanTables_ChangeLabel]"

	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RATE As String = "[MenuLock_ProtectedMenu_ScanSettings_ScanRate]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_DWELL As String = "[MenuLock_ProtectedMenu_ScanSettings_ScanDwell]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RESUME_TIME As String = "[MenuLock_ProtectedMenu_ScanSettings_ScanResumeTime]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_SELECT As String = "[MenuLock_ProtectedMenu_ScanSettings_ScanSelect]"

	Private Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SELCALL1 As String = "[MenuLock_ProtectedMenu_SelcallSettings_SelcallID1]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SELCALL2 As String = "[MenuLock_ProtectedMenu_SelcallSettings_SelcallID2]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SIX_DIGIT_ID As String = "[MenuLock_ProtectedMenu_SelcallSettings_SixDigitID]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_MMSI As String = "[MenuLock_ProtectedMenu_SelcallSettings_MMSI]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_ALARM As String = "[MenuLock_ProtectedMenu_SelcallSettings_Alarm]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SEL_AUDIO_IN_TX As String = "[MenuLock_ProtectedMenu_SelcallSettings_SelAudioInTx]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_PREAMBLE As String = "[MenuLock_ProtectedMenu_SelcallSettings_Preamble]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_TXCVR_LOCK As String = "[MenuLock_ProtectedMenu_SelcallSettings_TxcvrLock]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_OEM_PRIVACY_KEY As String = "[MenuLock_ProtectedMenu_SelcallSettings_OEMPrivacyKey]"

	Private Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_SCRAMBLER_CODE As String = "[MenuLock_ProtectedMenu_AudioSettings_ScramblerCode]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_AUDIO_BANDWIDTH As String = "[MenuLock_ProtectedMenu_AudioSettings_AudioBandwidth]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_BEEP_LEVEL As String = "[MenuLock_ProtectedMenu_AudioSettings_BeepLevel]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_RX_CONFIG As String = "[MenuLock_ProtectedMenu_AudioSettings_RxConfig]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_TX_CONFIG As String = "[MenuLock_ProtectedMenu_AudioSettings_TxConfig]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_LINE_AUDIO As String = "[MenuLock_ProtectedMenu_AudioSettings_LineAudio]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_NOISE_REDUCTION As String = "[MenuLock_ProtectedMenu_AudioSettings_NoiseReduction]"

	Private Const PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SMS As String = "[MenuLock_ProtectedMenu_MuteSettings_SyllabicMuteSensitivityLevel]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SSML As String = "[MenuLock_ProtectedMenu_MuteSettings_SignalStrengthMuteLevel]"

	Private Const PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_OPTIONAL_IF_FILTER As String = "[MenuLock_ProtectedMenu_RfSettings_OptionalIfFilter]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_RX_PREAMP As String = "[MenuLock_ProtectedMenu_RfSettings_RxPreamp]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_CLARIFY_RANGE As String = "[MenuLock_ProtectedMenu_RfSettings_ClarifyRange]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_NOISE_BLANKER As String = "[MenuLock_ProtectedMenu_RfSettings_NoiseBlanker]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_POWER_LEVEL As String = "[MenuLock_ProtectedMenu_RfSettings_PowerLevel]"

	Private Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_RS232_OUT As String = "[MenuLock_ProtectedMenu_IOSettings_RS232Out]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_EXT_ALARM_TYPE As String = "[MenuLock_ProtectedMenu_IOSettings_ExtAlarmType]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_ANTENNA_TYPE As String = "[MenuLock_ProtectedMenu_IOSettings_AntennaType]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_GPS As String = "[MenuLock_ProtectedMenu_IOSettings_GPS]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_OUT_LEVEL As String = "[MenuLock_ProtectedMenu_IOSettings_LineOutLevel]"
	Private Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_IN_LEVEL As String = "[MenuLock_ProtectedMenu_IOSettings_LineInLevel]"

#End Region

	''' <summary>
	''' Captured once by the constructor. Every command below builds a new OleDbConnection from it,
	''' and UpdateRow opens one more for its reload query.
	''' </summary>
	Private m_ConnString As String = String.Empty
	''' <summary>
	''' Adapter from the most recent UpdateMenuLockEntries call, replaced on each call. The select
	''' methods use local adapters and never touch this field.
	''' </summary>
	Private m_DataAdapter As OleDbDataAdapter
	''' <summary>
	''' Holds the count returned by the last Update call and stays 0 until the first save. If Update
	''' throws, the assignment never runs and the previous count remains.
	''' </summary>
	Private m_RecordsAffected As Integer = 0

	''' <summary>
	''' Only stores the string and opens no connection, so a bad connection string fails on the
	''' first select or save rather than here. The field keeps the string it was given, so
	''' reassigning the caller's variable later does not change what this instance uses.
	''' </summary>
	Public Sub New(ByRef ConnString As String)
		m_ConnString = ConnString
	End Sub

	''' <summary>
	''' Fill opens the command's closed connection, runs the unfiltered SELECT, builds the MenuLock
	''' table from the result and closes the connection again. Each call returns a new DataSet, so
	''' edits to one returned copy are not seen by later calls until they are saved.
	''' </summary>
	Public Function SelectAllMenuLockEntries() As DataSet
		' Create a DataAdapter and fill it with the results from
		' the SQL_SELECT_MENULOCK_SETTINGS statement
		Dim adapter As OleDbDataAdapter
		' The command becomes the adapter's SelectCommand. No insert, update or delete commands
		' are attached, so this adapter only reads.
		adapter = New OleDbDataAdapter(CreateSelectCommand())

		' Create a DataSet
		Dim ds As DataSet = New DataSet
		' With no stored rows the DataSet still receives the MenuLock table with its columns and
		' zero rows. Under the default MissingSchemaAction.Add, Fill sets no PrimaryKey on that
		' table.
		adapter.Fill(ds, TABLE_NAME)

		' Return the DataSet of MenuLock entries
		Return ds
	End Function

	' Returns MenuLock given a specified transceiver id
	Public Function SelectMenuLockEntry(ByVal TransceiverID As Integer) As DataSet
		' Create a DataAdapter and fill it with the results from
		' the SQL_SELECT_MENULOCK_SETTINGS_TRANSCEIVER_ID statement
		Dim adapter As OleDbDataAdapter
		' Same flow as SelectAllMenuLockEntries, but the command carries the requested ID as its
		' only parameter. An ID with no stored row gives an empty table, and an ID stored on
		' several rows gives all of them, so Rows(0) may be missing or may not be the only row.
		adapter = New OleDbDataAdapter(CreateSelectCommand(TransceiverID))

		' Create a DataSet
		Dim ds As DataSet = New DataSet
		' Uses the same table name as the unfiltered select, so a DataSet from either method can
		' be passed to UpdateMenuLockEntries.
		adapter.Fill(ds, TABLE_NAME)

		' Return the DataSet of MenuLock
		Return ds
	End Function

	''' <summary>
	''' Update walks the MenuLock table and checks each row's RowState. It runs the insert command
	''' for Added rows, the update command for Modified rows and the delete command for Deleted
	''' rows, and skips Unchanged rows. It calls AcceptChanges on each row it saves, so the returned
	''' DataSet, which is the same object passed in, ends with no pending changes. The argument is
	''' typed Object but must be a DataSet, or CType throws InvalidCastException before any database
	''' work.
	''' </summary>
	Public Function UpdateMenuLockEntries(ByVal ds As Object) As DataSet
		' A new adapter on each call, with no SelectCommand, because Update only uses the three
		' commands assigned next. If an UPDATE or DELETE matches no stored row, for example
		' because TransceiverID 7 was already removed, Update throws DBConcurrencyException. Rows
		' processed before that stay saved, since no transaction wraps the call.
		m_DataAdapter = New OleDbDataAdapter

		' Create the Update Command
		m_DataAdapter.UpdateCommand = CreateUpdateCommand()

		' Create the Insert Command
		m_DataAdapter.InsertCommand = CreateInsertCommand()

		' Create the Delete Command
		m_DataAdapter.DeleteCommand = CreateDeleteCommand()

		' Update the table
		m_RecordsAffected = m_DataAdapter.Update(CType(ds, DataSet), TABLE_NAME)

		' Return a dataset with the most current data
		Return CType(ds, DataSet)
	End Function

	' When an insert occurs, the newly added record needs to have its PK assigned.
	' "SELECT @@IDENTITY" returns the PK just assigned to the record, so here we will
	' fill the dataSet with the correct PK so it can be used during subsequent
	' updates
	Private Sub OnRowUpdated( _
	ByVal sender As Object, _
	ByVal e As OleDbRowUpdatedEventArgs)

		Dim pk As Integer = 0

		' Built on e.Command.Connection, the connection that just ran the INSERT. Jet reports
		' @@IDENTITY per connection, so a different connection would not see the value that insert
		' generated.
		Dim cmdNewID As OleDbCommand = New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)

		Dim row As DataRow
		row = e.Row

		' If this is an insert, then get the current identity value
		' and store it in the row so the row gets a correct primary key
		' value assigned.
		If e.Status = UpdateStatus.Continue AndAlso e.StatementType = StatementType.Insert Then
			' Runs only for inserts whose status is Continue; updates, deletes and failed inserts
			' are passed over. The identity is written to the first primary-key column, so the
			' table must have PrimaryKey set, or PrimaryKey(0) throws IndexOutOfRangeException.
			' The key is set before UpdateRow is called because its ID argument is read back from
			' this column. Example: if the INSERT produced identity 42, the key column becomes 42
			' and UpdateRow receives that table name, that column name and 42.
			e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CInt(cmdNewID.ExecuteScalar())

			' Get the values of all columns in the row
			UpdateRow( _
									  e.Row.Table.TableName, _
									  e.Row.Table.PrimaryKey(0).ColumnName, _
									  CInt(e.Row(e.Row.Table.PrimaryKey(0).ColumnName)), _
									  e)

			' Leaves the row Unchanged, so the key and the reloaded values written by this handler
			' are not sent again as edits on the next save.
			e.Row.AcceptChanges()
		End If
	End Sub

	''' <summary>
	''' Reloads one stored row into the DataRow held by e, so values the database holds for that
	''' record replace what the caller had. It works for any table through its name and key column,
	''' and uses its own connection from m_ConnString instead of the adapter's connection.
	''' </summary>
	Private Sub UpdateRow( _
	ByVal TableName As String, _
	ByVal PrimaryKeyColumnName As String, _
	ByVal ID As Integer, _
	ByVal e As OleDbRowUpdatedEventArgs)

		Dim command As OleDbCommand
		Dim col As DataColumn

		' Opened below; it is closed either by the reader, through CloseConnection, or by the
		' Finally block.
		Dim conn As OleDbConnection = New OleDbConnection(m_ConnString)
		Dim reader As OleDbDataReader
		' Example: with TableName MenuLock, key column TransceiverID and ID 42, the text becomes
		' SELECT * FROM MenuLock WHERE TransceiverID=42.
		command = New OleDbCommand("SELECT * FROM " & TableName & " WHERE " & PrimaryKeyColumnName & "=" & ID.ToString(), conn)

		' A newly constructed connection is Closed, so this branch always opens it. Open sits
		' outside the Try, so if it throws, the Finally block does not run.
		If conn.State <> ConnectionState.Open Then
			conn.Open()
		End If

		Try
		' CloseConnection ties the connection to the reader, so closing the reader below also
		' closes conn.
		reader = command.ExecuteReader(CommandBehavior.CloseConnection)

		' There is only one row. Read in all values from the row into the
		' columns in the DataRow.
		reader.Read()
		' When no row has that key, Read returns False and the first column access below throws
		' InvalidOperationException; when several rows match, only the first is copied. Columns
		' are looked up by name, so each writable column of the DataTable must exist in the SELECT
		' * result, or the indexer throws IndexOutOfRangeException.
		For Each col In e.Row.Table.Columns
			' Read Only Columns will not have values returned so
			' do not try to read values for those columns
			If col.ReadOnly Then
				' Do nothing
			Else
				' Copies the stored value, DBNull included, and leaves the row Modified until
				' AcceptChanges below. Read-only columns are skipped because assigning to one
				' raises ReadOnlyException.
				e.Row(col.ColumnName) = reader(col.ColumnName)
			End If
		Next

		' Also closes conn because of CloseConnection. An exception inside the loop skips this
		' line, and the Finally block closes the connection instead.
		reader.Close()
		' Clears the Modified state the copy loop just created, so the database values become both
		' the Current and the Original version of the row.
		e.Row.AcceptChanges()

		Finally
		' Runs on success and on failure. After a normal reader.Close the state is already Closed
		' and nothing happens; otherwise this releases a connection left open by an exception.
		If conn.State <> ConnectionState.Closed Then
			conn.Close()
		End If
		End Try
	End Sub

	''' <summary>
	''' Holds the value the adapter's Update returned in the last UpdateMenuLockEntries call,
	''' counting inserts, updates and deletes together. It reads 0 before the first save.
	''' </summary>
	Public ReadOnly Property RecordsAffected() As Integer
		Get
			Return m_RecordsAffected
		End Get
	End Property

#Region "Prepare OleDbCommand Objects"

	''' <summary>
	''' Each call makes a new command and a new, closed connection. Fill opens that connection for
	''' the query and closes it afterwards.
	''' </summary>
	Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDbCommand
		' Create the SelectCommand Query and parameters
		Dim Command As OleDbCommand = New OleDbCommand(SQL_SELECT_MENULOCK_SETTINGS_TRANSCEIVER_ID, New OleDbConnection(m_ConnString))

		' TransceiverID
		Dim ParamTransceiverID As OleDbParameter
		With Command.Parameters
			' OleDbType.Integer has a fixed size, so the size argument 0 is ignored. The
			' SourceColumn has no effect here because a select command does not read parameter
			' values from a DataRow.
			ParamTransceiverID = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
			' Set now, before Fill runs, because nothing later supplies a value for a select
			' parameter.
			ParamTransceiverID.Value = TransceiverID
		End With

		Return Command
	End Function

	''' <summary>
	''' Used by SelectAllMenuLockEntries. The SQL has no placeholders, so the command takes no
	''' parameters.
	''' </summary>
	Private Function CreateSelectCommand() As OleDbCommand
		' Create the SelectCommand Query and parameters
		Dim Command As OleDbCommand = New OleDbCommand(SQL_SELECT_MENULOCK_SETTINGS, New OleDbConnection(m_ConnString))

		Return Command
	End Function

	''' <summary>
	''' Builds the command the adapter runs for each Modified row. Before running it, the adapter
	''' copies the Current value of each SourceColumn from the row into its parameter. The
	''' parameters follow the order of the ? marks in SQL_UPDATE_MENULOCK_SETTINGS because OLE DB
	''' ignores the names when binding.
	''' </summary>
	Private Function CreateUpdateCommand() As OleDbCommand
		' Create the UpdateCommand Query and parameters
		Dim command As OleDbCommand = New OleDbCommand(SQL_UPDATE_MENULOCK_SETTINGS, New OleDbConnection(m_ConnString))

		' Set command parameters
		With command.Parameters
			' First of 61 setting placeholders. A DBNull in the row sends NULL; a SourceColumn
			' absent from the DataTable makes the adapter throw when it maps this parameter.
			.Add(PARAM_MENULOCK_PROGRAMMENU_RX_FREQ, OleDbType.Integer, 0, "MenuLock_ProgramMenu_RxFreq")
			.Add(PARAM_MENULOCK_PROGRAMMENU_TX_FREQ, OleDbType.Integer, 0, "MenuLock_ProgramMenu_TxFreq")
			.Add(PARAM_MENULOCK_PROGRAMMENU_CHANNEL_LABEL, OleDbType.Integer, 0, "MenuLock_ProgramMenu_ChannelLabel")
			.Add(PARAM_MENULOCK_PROGRAMMENU_OPERATING_MODE, OleDbType.Integer, 0, "MenuLock_ProgramMenu_OperatingMode")
			.Add(PARAM_MENULOCK_PROGRAMMENU_POWER_SETTING, OleDbType.Integer, 0, "MenuLock_ProgramMenu_PowerSetting")
			.Add(PARAM_MENULOCK_PROGRAMMENU_ANTENNA_SOCKET, OleDbType.Integer, 0, "MenuLock_ProgramMenu_AntennaSocket")
			.Add(PARAM_MENULOCK_PROGRAMMENU_SELCALL_FORMAT, OleDbType.Integer, 0, "MenuLock_ProgramMenu_SelcallFormat")

			' Standard-menu settings fill ? marks 8 to 10 of the UPDATE, so this block must stay
			' between the program-menu block (1 to 7) and the general block.
			.Add(PARAM_MENULOCK_STANDARDMENU_DISPLAY_OPTIONS, OleDbType.Integer, 0, "MenuLock_StandardMenu_DisplayOptions")
			.Add(PARAM_MENULOCK_STANDARDMENU_CALL_HISTORY, OleDbType.Integer, 0, "MenuLock_StandardMenu_CallHistory")
			.Add(PARAM_MENULOCK_STANDARDMENU_ADDRESS_BOOKS, OleDbType.Integer, 0, "MenuLock_StandardMenu_AddressBooks")

			' General protected-menu settings, ? marks 11 to 18.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_MIC_KEYS, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_MicKeys")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TX_OVER_BEEP, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_TxOverBeep")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TRANSMIT_TIMEOUT, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_TransmitTimeout")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_CHANNEL_LABELS, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_ChannelLabels")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_BITE_TEST, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_BiteTest")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_OPTION_INSTALLATION, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_OptionInstallation")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_HOPPING_PIN, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_HoppingPin")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_UPLOAD_PACK, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_UploadPack")

			' Scan-table settings, ? marks 19 to 28: eight tables followed by AddEntry and
			' ChangeLabel.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE1, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table1")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE2, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table2")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE3, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table3")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE4, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table4")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE5, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table5")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE6, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table6")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE7, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table7")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE8, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table8")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_ADD_ENTRY, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_AddEntry")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_CHANGE_LABEL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_ChangeLabel")

			' Scan settings, ? marks 29 to 32.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RATE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanSettings_ScanRate")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_DWELL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanSettings_ScanDwell")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RESUME_TIME, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanSettings_ScanResumeTime")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_SELECT, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanSettings_ScanSelect")

			' Selcall settings, ? marks 33 to 41, ending with OEMPrivacyKey.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SELCALL1, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_SelcallID1")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SELCALL2, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_SelcallID2")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SIX_DIGIT_ID, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_SixDigitID")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_MMSI, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_MMSI")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_ALARM, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_Alarm")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SEL_AUDIO_IN_TX, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_SelAudioInTx")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_PREAMBLE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_Preamble")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_TXCVR_LOCK, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_TxcvrLock")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_OEM_PRIVACY_KEY, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_OEMPrivacyKey")

			' Audio settings, ? marks 42 to 48.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_SCRAMBLER_CODE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_ScramblerCode")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_AUDIO_BANDWIDTH, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_AudioBandwidth")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_BEEP_LEVEL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_BeepLevel")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_RX_CONFIG, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_RxConfig")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_TX_CONFIG, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_TxConfig")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_LINE_AUDIO, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_LineAudio")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_NOISE_REDUCTION, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_NoiseReduction")

			' Mute settings, ? marks 49 and 50.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SMS, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_MuteSettings_SyllabicMuteSensitivityLevel")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SSML, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_MuteSettings_SignalStrengthMuteLevel")

			' RF settings, ? marks 51 to 55.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_OPTIONAL_IF_FILTER, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_RfSettings_OptionalIfFilter")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_RX_PREAMP, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_RfSettings_RxPreamp")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_CLARIFY_RANGE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_RfSettings_ClarifyRange")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_NOISE_BLANKER, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_RfSettings_NoiseBlanker")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_POWER_LEVEL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_RfSettings_PowerLevel")

			' IO settings, ? marks 56 to 61; the next parameter has to be the key for the WHERE
			' clause.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_RS232_OUT, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_RS232Out")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_EXT_ALARM_TYPE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_ExtAlarmType")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_ANTENNA_TYPE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_AntennaType")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_GPS, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_GPS")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_OUT_LEVEL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_LineOutLevel")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_IN_LEVEL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_LineInLevel")

			' Added last because the WHERE placeholder is the 62nd ? in the UPDATE text.
			Dim ModifiedTransceiverID As OleDbParameter = .Add( _
														PARAM_TRANSCEIVER_ID, _
														OleDbType.Integer, _
														0, _
														"TransceiverID")

			' Original makes the WHERE use the key the row had when it was loaded. Example: a row
			' loaded with TransceiverID 7 and edited to 9 still updates stored row 7, and because
			' the SET list leaves TransceiverID out, that row keeps 7.
			ModifiedTransceiverID.SourceVersion = DataRowVersion.Original

		End With

		Return command
	End Function

	''' <summary>
	''' Builds the command the adapter runs for each Added row. Every parameter reads the row's
	''' Current value, and the order follows the bracketed names in SQL_INSERT_MENULOCK_SETTINGS.
	''' TransceiverID is taken from the row like any setting, so whatever the new row holds there,
	''' DBNull included, is what gets inserted.
	''' </summary>
	Private Function CreateInsertCommand() As OleDbCommand

		' Create the InsertCommand Query and parameters
		Dim command As OleDbCommand = New OleDbCommand(SQL_INSERT_MENULOCK_SETTINGS, New OleDbConnection(m_ConnString))

		' TransceiverID takes position 1, so each setting sits one place later than in the UPDATE:
		' RxFreq is 2nd here but 1st there, and LineInLevel is 62nd here but 61st there.
		With command.Parameters
			' TransceiverID
			.Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")

			' MenuLock Settings
			.Add(PARAM_MENULOCK_PROGRAMMENU_RX_FREQ, OleDbType.Integer, 0, "MenuLock_ProgramMenu_RxFreq")
			' Program-menu settings occupy positions 2 to 8 of the INSERT.
			.Add(PARAM_MENULOCK_PROGRAMMENU_TX_FREQ, OleDbType.Integer, 0, "MenuLock_ProgramMenu_TxFreq")
			.Add(PARAM_MENULOCK_PROGRAMMENU_CHANNEL_LABEL, OleDbType.Integer, 0, "MenuLock_ProgramMenu_ChannelLabel")
			.Add(PARAM_MENULOCK_PROGRAMMENU_OPERATING_MODE, OleDbType.Integer, 0, "MenuLock_ProgramMenu_OperatingMode")
			.Add(PARAM_MENULOCK_PROGRAMMENU_POWER_SETTING, OleDbType.Integer, 0, "MenuLock_ProgramMenu_PowerSetting")
			.Add(PARAM_MENULOCK_PROGRAMMENU_ANTENNA_SOCKET, OleDbType.Integer, 0, "MenuLock_ProgramMenu_AntennaSocket")
			.Add(PARAM_MENULOCK_PROGRAMMENU_SELCALL_FORMAT, OleDbType.Integer, 0, "MenuLock_ProgramMenu_SelcallFormat")

			' Standard-menu settings, positions 9 to 11.
			.Add(PARAM_MENULOCK_STANDARDMENU_DISPLAY_OPTIONS, OleDbType.Integer, 0, "MenuLock_StandardMenu_DisplayOptions")
			.Add(PARAM_MENULOCK_STANDARDMENU_CALL_HISTORY, OleDbType.Integer, 0, "MenuLock_StandardMenu_CallHistory")
			.Add(PARAM_MENULOCK_STANDARDMENU_ADDRESS_BOOKS, OleDbType.Integer, 0, "MenuLock_StandardMenu_AddressBooks")


			' General protected-menu settings, positions 12 to 19.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_MIC_KEYS, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_MicKeys")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TX_OVER_BEEP, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_TxOverBeep")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TRANSMIT_TIMEOUT, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_TransmitTimeout")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_CHANNEL_LABELS, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_ChannelLabels")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_BITE_TEST, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_BiteTest")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_OPTION_INSTALLATION, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_OptionInstallation")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_HOPPING_PIN, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_HoppingPin")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_UPLOAD_PACK, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_General_UploadPack")


			' Scan-table settings, positions 20 to 29.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE1, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table1")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE2, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table2")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE3, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table3")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE4, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table4")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE5, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table5")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE6, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table6")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE7, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table7")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE8, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_Table8")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_ADD_ENTRY, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_AddEntry")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_CHANGE_LABEL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanTables_ChangeLabel")

			' Scan settings, positions 30 to 33.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RATE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanSettings_ScanRate")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_DWELL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanSettings_ScanDwell")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RESUME_TIME, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanSettings_ScanResumeTime")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_SELECT, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_ScanSettings_ScanSelect")

			' Selcall settings, positions 34 to 42.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SELCALL1, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_SelcallID1")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SELCALL2, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_SelcallID2")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SIX_DIGIT_ID, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_SixDigitID")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_MMSI, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_MMSI")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_ALARM, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_Alarm")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SEL_AUDIO_IN_TX, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_SelAudioInTx")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_PREAMBLE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_Preamble")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_TXCVR_LOCK, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_TxcvrLock")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_OEM_PRIVACY_KEY, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_SelcallSettings_OEMPrivacyKey")

			' Audio settings, positions 43 to 49.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_SCRAMBLER_CODE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_ScramblerCode")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_AUDIO_BANDWIDTH, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_AudioBandwidth")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_BEEP_LEVEL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_BeepLevel")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_RX_CONFIG, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_RxConfig")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_TX_CONFIG, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_TxConfig")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_LINE_AUDIO, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_LineAudio")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_NOISE_REDUCTION, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_AudioSettings_NoiseReduction")

			' Mute settings, positions 50 and 51.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SMS, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_MuteSettings_SyllabicMuteSensitivityLevel")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SSML, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_MuteSettings_SignalStrengthMuteLevel")

			' RF settings, positions 52 to 56.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_OPTIONAL_IF_FILTER, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_RfSettings_OptionalIfFilter")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_RX_PREAMP, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_RfSettings_RxPreamp")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_CLARIFY_RANGE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_RfSettings_ClarifyRange")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_NOISE_BLANKER, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_RfSettings_NoiseBlanker")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_POWER_LEVEL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_RfSettings_PowerLevel")

			' IO settings, positions 57 to 62, the last values in the INSERT.
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_RS232_OUT, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_RS232Out")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_EXT_ALARM_TYPE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_ExtAlarmType")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_ANTENNA_TYPE, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_AntennaType")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_GPS, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_GPS")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_OUT_LEVEL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_LineOutLevel")
			.Add(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_IN_LEVEL, OleDbType.Integer, 0, "MenuLock_ProtectedMenu_IOSettings_LineInLevel")
		End With

		' The connection is handed over closed, so Update opens it when it runs an insert and
		' closes it again.
		Return command
	End Function

	''' <summary>
	''' Builds the command the adapter runs for each Deleted row. This single parameter fills the
	''' one placeholder declared by the PARAMETERS clause.
	''' </summary>
	Private Function CreateDeleteCommand() As OleDbCommand
		' Create the DeleteCommand Query and parameters
		Dim command As OleDbCommand = New OleDbCommand(SQL_DELETE_MENULOCK_SETTINGS, New OleDbConnection(m_ConnString))

		' Set command parameters
		With command.Parameters
			Dim ModifiedTransceiverID As OleDbParameter = .Add( _
														PARAM_TRANSCEIVER_ID, _
														OleDbType.Integer, _
														0, _
														"TransceiverID")

			' A Deleted row has no Current version, so reading TransceiverID with the default
			' Current would throw DeletedRowInaccessibleException; Original supplies the key as
			' loaded. Example: deleting the DataRow loaded with TransceiverID 7 runs the DELETE
			' with 7.
			ModifiedTransceiverID.SourceVersion = DataRowVersion.Original
		End With

		Return command
	End Function

	''' <summary>
	''' Has the RowUpdated handler signature. It walks the parameters of the command that just ran,
	''' takes no action for each and changes no state.
	''' </summary>
	Private Sub DebugRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
		Dim param As OleDbParameter
		For Each param In e.Command.Parameters

		Next param
	End Sub

#End Region

End Class
