Imports DTO
Imports System.Data
Imports System.ComponentModel


Namespace BLL.MenuLock
Public Class MenuLockInfo
    Implements IEditableObject
    Implements IDataErrorInfo


    Private m_Container As MenuLockInfoCollection
    Private m_Row As DataRow 'This is the underlying data for the object
    Public Event TransceiverIDChanged As EventHandler
    Public Event ProgramMenuRxFreqLockStateChanged As EventHandler
    Public Event ProgramMenuTxFreqLockStateChanged As EventHandler
    Public Event ProgramMenuChannelLabelLockStateChanged As EventHandler
    Public Event ProgramMenuOperatingModeLockStateChanged As EventHandler
    Public Event ProgramMenuPowerSettingLockStateChanged As EventHandler
    Public Event ProgramMenuAntennaSocketLockStateChanged As EventHandler
    Public Event ProgramMenuSelcallFormatLockStateChanged As EventHandler
    Public Event StandardMenuDisplayOptionsLockStateChanged As EventHandler
    Public Event StandardMenuCallHistoryLockStateChanged As EventHandler
    Public Event StandardMenuAddressBooksLockStateChanged As EventHandler
    Public Event ProtectedMenu_General_MicKeysLockStateChanged As EventHandler
    Public Event ProtectedMenu_General_TxOverBeepLockStateChanged As EventHandler
    Public Event ProtectedMenu_General_TransmitTimeoutLockStateChanged As EventHandler
    Public Event ProtectedMenu_General_ChannelLabelsLockStateChanged As EventHandler
    Public Event ProtectedMenu_General_BiteTestLockStateChanged As EventHandler
    Public Event ProtectedMenu_General_OptionInstallationLockStateChanged As EventHandler
    Public Event ProtectedMenu_General_HoppingPinLockStateChanged As EventHandler
    Public Event ProtectedMenu_General_UploadPackLockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanTables_Table1LockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanTables_Table2LockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanTables_Table3LockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanTables_Table4LockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanTables_Table5LockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanTables_Table6LockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanTables_Table7LockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanTables_Table8LockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanTables_AddEntryLockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanTables_ChangedLabelLockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanSettings_ScanRateLockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanSettings_ScanDwellLockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanSettings_ScanResumeLockStateChanged As EventHandler
    Public Event ProtectedMenu_ScanSettings_ScanSelectLockStateChanged As EventHandler
    Public Event ProtectedMenu_MuteSettings_SMSLockStateChanged As EventHandler
    Public Event ProtectedMenu_MuteSettings_SSMLLockStateChanged As EventHandler
    Public Event ProtectedMenu_SelcallSettings_Selcall1LockStateChanged As EventHandler
    Public Event ProtectedMenu_SelcallSettings_Selcall2LockStateChanged As EventHandler
    Public Event ProtectedMenu_SelcallSettings_6DigitIDLockStateChanged As EventHandler
    Public Event ProtectedMenu_SelcallSettings_MMSILockStateChanged As EventHandler
    Public Event ProtectedMenu_SelcallSettings_AlarmLockStateChanged As EventHandler
    Public Event ProtectedMenu_SelcallSettings_SelAudioInTxLockStateChanged As EventHandler
    Public Event ProtectedMenu_SelcallSettings_PreambleLockStateChanged As EventHandler
    Public Event ProtectedMenu_SelcallSettings_TxcvrLockStateChanged As EventHandler
    Public Event ProtectedMenu_SelcallSettings_OEMPrivacyKeyStateChanged As EventHandler
    Public Event ProtectedMenu_AudioSettings_ScramblerCodeLockStateChanged As EventHandler
    Public Event ProtectedMenu_AudioSettings_AudioBandwidthLockStateChanged As EventHandler
    Public Event ProtectedMenu_AudioSettings_BeepLevelLockStateChanged As EventHandler
    Public Event ProtectedMenu_AudioSettings_RxConfigLockStateChanged As EventHandler
    Public Event ProtectedMenu_AudioSettings_TxConfigLockStateChanged As EventHandler
    Public Event ProtectedMenu_AudioSettings_LineAudioLockStateChanged As EventHandler
    Public Event ProtectedMenu_AudioSettings_NoiseReductionLockStateChanged As EventHandler
    Public Event ProtectedMenu_RFSettings_OptionalIfFilterLockStateChanged As EventHandler
    Public Event ProtectedMenu_RFSettings_RxPreampLockStateChanged As EventHandler
    Public Event ProtectedMenu_RFSettings_ClarifyRangeLockStateChanged As EventHandler
    Public Event ProtectedMenu_RFSettings_NoiseBlankerLockStateChanged As EventHandler
    Public Event ProtectedMenu_RFSettings_PowerLevelLockStateChanged As EventHandler
    Public Event ProtectedMenu_IOSettings_RS232OutLockStateChanged As EventHandler
    Public Event ProtectedMenu_IOSettings_ExtAlarmTypeLockStateChanged As EventHandler
    Public Event ProtectedMenu_IOSettings_AntennaTypeLockStateChanged As EventHandler
    Public Event ProtectedMenu_IOSettings_GpsLockStateChanged As EventHandler
    Public Event ProtectedMenu_IOSettings_LineOutLevelLockStateChanged As EventHandler
    Public Event ProtectedMenu_IOSettings_LineInLevelLockStateChanged As EventHandler
    Public Event MenuLockEntryChanged As EventHandler

    Const PARAM_TRANSCEIVER_ID As String = "TransceiverID"
    Const PARAM_MENULOCK_PROGRAMMENU_RX_FREQ As String = "MenuLock_ProgramMenu_RxFreq"
    Const PARAM_MENULOCK_PROGRAMMENU_TX_FREQ As String = "MenuLock_ProgramMenu_TxFreq"
    Const PARAM_MENULOCK_PROGRAMMENU_CHANNEL_LABEL As String = "MenuLock_ProgramMenu_ChannelLabel"
    Const PARAM_MENULOCK_PROGRAMMENU_OPERATING_MODE As String = "MenuLock_ProgramMenu_OperatingMode"
    Const PARAM_MENULOCK_PROGRAMMENU_POWER_SETTING As String = "MenuLock_ProgramMenu_PowerSetting"
    Const PARAM_MENULOCK_PROGRAMMENU_ANTENNA_SOCKET As String = "MenuLock_ProgramMenu_AntennaSocket"
    Const PARAM_MENULOCK_PROGRAMMENU_SELCALL_FORMAT As String = "MenuLock_ProgramMenu_SelcallFormat"
    Const PARAM_MENULOCK_STANDARDMENU_DISPLAY_OPTIONS As String = "MenuLock_StandardMenu_DisplayOptions"
    Const PARAM_MENULOCK_STANDARDMENU_CALL_HISTORY As String = "MenuLock_StandardMenu_CallHistory"
    Const PARAM_MENULOCK_STANDARDMENU_ADDRESS_BOOKS As String = "MenuLock_StandardMenu_AddressBooks"
    Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_MIC_KEYS As String = "MenuLock_ProtectedMenu_General_MicKeys"
    Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TX_OVER_BEEP As String = "MenuLock_ProtectedMenu_General_TxOverBeep"
    Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TRANSMIT_TIMEOUT As String = "MenuLock_ProtectedMenu_General_TransmitTimeout"
    Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_CHANNEL_LABELS As String = "MenuLock_ProtectedMenu_General_ChannelLabels"
    Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_BITE_TEST As String = "MenuLock_ProtectedMenu_General_BiteTest"
    Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_OPTION_INSTALLATION As String = "MenuLock_ProtectedMenu_General_OptionInstallation"
    Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_HOPPING_PIN As String = "MenuLock_ProtectedMenu_General_HoppingPin"
    Const PARAM_MENULOCK_PROTECTEDMENU_GENERAL_UPLOAD_PACK As String = "MenuLock_ProtectedMenu_General_UploadPack"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE1 As String = "MenuLock_ProtectedMenu_ScanTables_Table1"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE2 As String = "MenuLock_ProtectedMenu_ScanTables_Table2"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE3 As String = "MenuLock_ProtectedMenu_ScanTables_Table3"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE4 As String = "MenuLock_ProtectedMenu_ScanTables_Table4"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE5 As String = "MenuLock_ProtectedMenu_ScanTables_Table5"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE6 As String = "MenuLock_ProtectedMenu_ScanTables_Table6"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE7 As String = "MenuLock_ProtectedMenu_ScanTables_Table7"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE8 As String = "MenuLock_ProtectedMenu_ScanTables_Table8"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_ADD_ENTRY As String = "MenuLock_ProtectedMenu_ScanTables_AddEntry"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_CHANGE_LABEL As String = "MenuLock_ProtectedMenu_ScanTables_ChangeLabel"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RATE As String = "MenuLock_ProtectedMenu_ScanSettings_ScanRate"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_DWELL As String = "MenuLock_ProtectedMenu_ScanSettings_ScanDwell"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RESUME_TIME As String = "MenuLock_ProtectedMenu_ScanSettings_ScanResumeTime"
    Const PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_SELECT As String = "MenuLock_ProtectedMenu_ScanSettings_ScanSelect"
    Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_MMSI As String = "MenuLock_ProtectedMenu_SelcallSettings_MMSI"
    Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_ALARM As String = "MenuLock_ProtectedMenu_SelcallSettings_Alarm"
    Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SEL_AUDIO_IN_TX As String = "MenuLock_ProtectedMenu_SelcallSettings_SelAudioInTx"
    Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_PREAMBLE As String = "MenuLock_ProtectedMenu_SelcallSettings_Preamble"
    Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_TXCVR_LOCK As String = "MenuLock_ProtectedMenu_SelcallSettings_TxcvrLock"
    Const PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_OEM_PRIVACY_KEY As String = "MenuLock_ProtectedMenu_SelcallSettings_OEMPrivacyKey"
    Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_SCRAMBLER_CODE As String = "MenuLock_ProtectedMenu_AudioSettings_ScramblerCode"
    Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_AUDIO_BANDWIDTH As String = "MenuLock_ProtectedMenu_AudioSettings_AudioBandwidth"
    Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_BEEP_LEVEL As String = "MenuLock_ProtectedMenu_AudioSettings_BeepLevel"
    Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_RX_CONFIG As String = "MenuLock_ProtectedMenu_AudioSettings_RxConfig"
    Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_TX_CONFIG As String = "MenuLock_ProtectedMenu_AudioSettings_TxConfig"
    Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_LINE_AUDIO As String = "MenuLock_ProtectedMenu_AudioSettings_LineAudio"
    Const PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_NOISE_REDUCTION As String = "MenuLock_ProtectedMenu_AudioSettings_NoiseReduction"
    Const PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SMS As String = "MenuLock_ProtectedMenu_MuteSettings_SyllabicMuteSensitivityLevel"
    Const PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SSML As String = "MenuLock_ProtectedMenu_MuteSettings_SignalStrengthMuteLevel"
    Const PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_OPTIONAL_IF_FILTER As String = "MenuLock_ProtectedMenu_RfSettings_OptionalIfFilter"
    Const PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_RX_PREAMP As String = "MenuLock_ProtectedMenu_RfSettings_RxPreamp"
    Const PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_CLARIFY_RANGE As String = "MenuLock_ProtectedMenu_RfSettings_ClarifyRange"
    Const PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_NOISE_BLANKER As String = "MenuLock_ProtectedMenu_RfSettings_NoiseBlanker"
    Const PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_POWER_LEVEL As String = "MenuLock_ProtectedMenu_RfSettings_PowerLevel"
    Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_RS232_OUT As String = "MenuLock_ProtectedMenu_IOSettings_RS232Out"
    Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_EXT_ALARM_TYPE As String = "MenuLock_ProtectedMenu_IOSettings_ExtAlarmType"
    Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_ANTENNA_TYPE As String = "MenuLock_ProtectedMenu_IOSettings_AntennaType"
    Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_GPS As String = "MenuLock_ProtectedMenu_IOSettings_GPS"
    Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_OUT_LEVEL As String = "MenuLock_ProtectedMenu_IOSettings_LineOutLevel"
    Const PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_IN_LEVEL As String = "MenuLock_ProtectedMenu_IOSettings_LineInLevel"

    Public Sub New(ByVal Parent As MenuLockInfoCollection, ByVal dr As DataRow)
        m_Container = Parent
        m_Row = dr
        mIsNew = (dr.RowState = DataRowState.Added OrElse dr.RowState = DataRowState.Detached)
        AddHandler Me.MenuLockEntryChanged, AddressOf OnMenuLockEntryChanged
    End Sub

    Private Sub OnMenuLockEntryChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        m_Container.MenuLockEntryChanged(Me)
    End Sub

    Public Sub Delete()
        m_Row.Delete()
        m_Container.Remove(Me)
    End Sub
    Public Sub Undo()
        Select Case RowStatus
            Case DataRowState.Deleted
                m_Container.Add(Me)
                m_Row.RejectChanges()
                RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
            Case DataRowState.Modified
                m_Row.RejectChanges()
                RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
            Case DataRowState.Added
                m_Container.Remove(Me)
                m_Row.RejectChanges()
        End Select
    End Sub

    Public ReadOnly Property Parent() As MenuLockInfoCollection
        Get
            Return m_Container
        End Get
    End Property
    Public ReadOnly Property RowStatus() As DataRowState
        Get
            Return m_Row.RowState()
        End Get
    End Property

    Public Property TransceiverID() As Integer
        Get
            If m_Row(PARAM_TRANSCEIVER_ID) Is DBNull.Value Then
                Return (-1)
            Else
                Return CInt(m_Row(PARAM_TRANSCEIVER_ID).ToString)
            End If
        End Get
        Set(ByVal Value As Integer)
            m_Row(PARAM_TRANSCEIVER_ID) = Value
            RaiseEvent TransceiverIDChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProgramMenuRxFreqLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROGRAMMENU_RX_FREQ) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROGRAMMENU_RX_FREQ), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROGRAMMENU_RX_FREQ) = Value
            RaiseEvent ProgramMenuRxFreqLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProgramMenuTxFreqLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROGRAMMENU_TX_FREQ) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROGRAMMENU_TX_FREQ), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROGRAMMENU_TX_FREQ) = Value
            RaiseEvent ProgramMenuTxFreqLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProgramMenuChannelLabelLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROGRAMMENU_CHANNEL_LABEL) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROGRAMMENU_CHANNEL_LABEL), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROGRAMMENU_CHANNEL_LABEL) = Value
            RaiseEvent ProgramMenuChannelLabelLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProgramMenuOperatingModeLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROGRAMMENU_OPERATING_MODE) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROGRAMMENU_OPERATING_MODE), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROGRAMMENU_OPERATING_MODE) = Value
            RaiseEvent ProgramMenuOperatingModeLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ProgramMenuPowerSettingLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROGRAMMENU_POWER_SETTING) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROGRAMMENU_POWER_SETTING), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROGRAMMENU_POWER_SETTING) = Value
            RaiseEvent ProgramMenuPowerSettingLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProgramMenuAntennaSocketLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROGRAMMENU_ANTENNA_SOCKET) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROGRAMMENU_ANTENNA_SOCKET), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROGRAMMENU_ANTENNA_SOCKET) = Value
            RaiseEvent ProgramMenuAntennaSocketLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProgramMenuSelcallFormatLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROGRAMMENU_SELCALL_FORMAT) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROGRAMMENU_SELCALL_FORMAT), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROGRAMMENU_SELCALL_FORMAT) = Value
            RaiseEvent ProgramMenuSelcallFormatLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property



    Public Property StandardMenuDisplayOptionsLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_STANDARDMENU_DISPLAY_OPTIONS) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_STANDARDMENU_DISPLAY_OPTIONS), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_STANDARDMENU_DISPLAY_OPTIONS) = Value
            RaiseEvent StandardMenuDisplayOptionsLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property StandardMenuCallHistoryLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_STANDARDMENU_CALL_HISTORY) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_STANDARDMENU_CALL_HISTORY), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_STANDARDMENU_CALL_HISTORY) = Value
            RaiseEvent StandardMenuCallHistoryLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property StandardMenuAddressBooksLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_STANDARDMENU_ADDRESS_BOOKS) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_STANDARDMENU_ADDRESS_BOOKS), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_STANDARDMENU_ADDRESS_BOOKS) = Value
            RaiseEvent StandardMenuAddressBooksLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ProtectedMenu_General_MicKeysLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_MIC_KEYS) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_MIC_KEYS), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_MIC_KEYS) = Value
            RaiseEvent ProtectedMenu_General_MicKeysLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_General_TxOverBeepLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TX_OVER_BEEP) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TX_OVER_BEEP), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TX_OVER_BEEP) = Value
            RaiseEvent ProtectedMenu_General_TxOverBeepLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_General_TransmitTimeoutLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TRANSMIT_TIMEOUT) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TRANSMIT_TIMEOUT), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_TRANSMIT_TIMEOUT) = Value
            RaiseEvent ProtectedMenu_General_TransmitTimeoutLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_General_ChannelLabelsLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_CHANNEL_LABELS) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_CHANNEL_LABELS), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_CHANNEL_LABELS) = Value
            RaiseEvent ProtectedMenu_General_ChannelLabelsLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_General_BiteTestLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_BITE_TEST) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_BITE_TEST), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_BITE_TEST) = Value
            RaiseEvent ProtectedMenu_General_BiteTestLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_General_OptionInstallationLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_OPTION_INSTALLATION) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_OPTION_INSTALLATION), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_OPTION_INSTALLATION) = Value
            RaiseEvent ProtectedMenu_General_OptionInstallationLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_General_HoppingPinLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_HOPPING_PIN) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_HOPPING_PIN), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_HOPPING_PIN) = Value
            RaiseEvent ProtectedMenu_General_HoppingPinLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_General_UploadPackLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_UPLOAD_PACK) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_UPLOAD_PACK), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_GENERAL_UPLOAD_PACK) = Value
            RaiseEvent ProtectedMenu_General_UploadPackLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ProtectedMenu_ScanTables_Table1LockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE1) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE1), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE1) = Value
            RaiseEvent ProtectedMenu_ScanTables_Table1LockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanTables_Table2LockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE2) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE2), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE2) = Value
            RaiseEvent ProtectedMenu_ScanTables_Table2LockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanTables_Table3LockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE3) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE3), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE3) = Value
            RaiseEvent ProtectedMenu_ScanTables_Table3LockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanTables_Table4LockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE4) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE4), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE4) = Value
            RaiseEvent ProtectedMenu_ScanTables_Table4LockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanTables_Table5LockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE5) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE5), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE5) = Value
            RaiseEvent ProtectedMenu_ScanTables_Table5LockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanTables_Table6LockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE6) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE6), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE6) = Value
            RaiseEvent ProtectedMenu_ScanTables_Table6LockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanTables_Table7LockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE7) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE7), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE7) = Value
            RaiseEvent ProtectedMenu_ScanTables_Table7LockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanTables_Table8LockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE8) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE8), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_TABLE8) = Value
            RaiseEvent ProtectedMenu_ScanTables_Table8LockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanTables_AddEntryLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_ADD_ENTRY) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_ADD_ENTRY), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_ADD_ENTRY) = Value
            RaiseEvent ProtectedMenu_ScanTables_AddEntryLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanTables_ChangedLabelLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_CHANGE_LABEL) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_CHANGE_LABEL), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANTABLES_CHANGE_LABEL) = Value
            RaiseEvent ProtectedMenu_ScanTables_ChangedLabelLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ProtectedMenu_ScanSettings_ScanRateLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RATE) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RATE), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RATE) = Value
            RaiseEvent ProtectedMenu_ScanSettings_ScanRateLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanSettings_ScanDwellLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_DWELL) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_DWELL), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_DWELL) = Value
            RaiseEvent ProtectedMenu_ScanSettings_ScanDwellLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanSettings_ScanResumeLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RESUME_TIME) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RESUME_TIME), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_RESUME_TIME) = Value
            RaiseEvent ProtectedMenu_ScanSettings_ScanResumeLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_ScanSettings_ScanSelectLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_SELECT) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_SELECT), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SCANSETTINGS_SCAN_SELECT) = Value
            RaiseEvent ProtectedMenu_ScanSettings_ScanSelectLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ProtectedMenu_SelcallSettings_MMSILockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_MMSI) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_MMSI), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_MMSI) = Value
            RaiseEvent ProtectedMenu_SelcallSettings_MMSILockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_SelcallSettings_AlarmLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_ALARM) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_ALARM), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_ALARM) = Value
            RaiseEvent ProtectedMenu_SelcallSettings_AlarmLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_SelcallSettings_SelAudioInTxLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SEL_AUDIO_IN_TX) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SEL_AUDIO_IN_TX), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_SEL_AUDIO_IN_TX) = Value
            RaiseEvent ProtectedMenu_SelcallSettings_SelAudioInTxLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_SelcallSettings_PreambleLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_PREAMBLE) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_PREAMBLE), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_PREAMBLE) = Value
            RaiseEvent ProtectedMenu_SelcallSettings_PreambleLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_SelcallSettings_TxcvrLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_TXCVR_LOCK) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_TXCVR_LOCK), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_TXCVR_LOCK) = Value
            RaiseEvent ProtectedMenu_SelcallSettings_TxcvrLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_SelcallSettings_OEMPrivacyKeyState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_OEM_PRIVACY_KEY) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_OEM_PRIVACY_KEY), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_SELCALLSETTINGS_OEM_PRIVACY_KEY) = Value
            RaiseEvent ProtectedMenu_SelcallSettings_OEMPrivacyKeyStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ProtectedMenu_AudioSettings_ScramblerCodeLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_SCRAMBLER_CODE) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_SCRAMBLER_CODE), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_SCRAMBLER_CODE) = Value
            RaiseEvent ProtectedMenu_AudioSettings_ScramblerCodeLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_AudioSettings_AudioBandwidthLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_AUDIO_BANDWIDTH) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_AUDIO_BANDWIDTH), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_AUDIO_BANDWIDTH) = Value
            RaiseEvent ProtectedMenu_AudioSettings_AudioBandwidthLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_AudioSettings_BeepLevelLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_BEEP_LEVEL) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_BEEP_LEVEL), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_BEEP_LEVEL) = Value
            RaiseEvent ProtectedMenu_AudioSettings_BeepLevelLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_AudioSettings_RxConfigLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_RX_CONFIG) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_RX_CONFIG), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_RX_CONFIG) = Value
            RaiseEvent ProtectedMenu_AudioSettings_RxConfigLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_AudioSettings_TxConfigLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_TX_CONFIG) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_TX_CONFIG), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_TX_CONFIG) = Value
            RaiseEvent ProtectedMenu_AudioSettings_TxConfigLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_AudioSettings_LineAudioLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_LINE_AUDIO) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_LINE_AUDIO), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_LINE_AUDIO) = Value
            RaiseEvent ProtectedMenu_AudioSettings_LineAudioLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_AudioSettings_NoiseReductionLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_NOISE_REDUCTION) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_NOISE_REDUCTION), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_AUDIOSETTINGS_NOISE_REDUCTION) = Value
            RaiseEvent ProtectedMenu_AudioSettings_NoiseReductionLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ProtectedMenu_MuteSettings_SMSLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SMS) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SMS), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SMS) = Value
            RaiseEvent ProtectedMenu_MuteSettings_SMSLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_MuteSettings_SSMLLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SSML) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SSML), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_MUTESETTINGS_SSML) = Value
            RaiseEvent ProtectedMenu_MuteSettings_SSMLLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ProtectedMenu_RFSettings_OptionalIfFilterLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_OPTIONAL_IF_FILTER) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_OPTIONAL_IF_FILTER), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_OPTIONAL_IF_FILTER) = Value
            RaiseEvent ProtectedMenu_RFSettings_OptionalIfFilterLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_RFSettings_RxPreampLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_RX_PREAMP) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_RX_PREAMP), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_RX_PREAMP) = Value
            RaiseEvent ProtectedMenu_RFSettings_RxPreampLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_RFSettings_ClarifyRangeLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_CLARIFY_RANGE) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_CLARIFY_RANGE), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_CLARIFY_RANGE) = Value
            RaiseEvent ProtectedMenu_RFSettings_ClarifyRangeLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_RFSettings_NoiseBlankerLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_NOISE_BLANKER) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_NOISE_BLANKER), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_NOISE_BLANKER) = Value
            RaiseEvent ProtectedMenu_RFSettings_NoiseBlankerLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_RFSettings_PowerLevelLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_POWER_LEVEL) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_POWER_LEVEL), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_RFSETTINGS_POWER_LEVEL) = Value
            RaiseEvent ProtectedMenu_RFSettings_PowerLevelLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ProtectedMenu_IOSettings_RS232OutLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_RS232_OUT) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_RS232_OUT), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_RS232_OUT) = Value
            RaiseEvent ProtectedMenu_IOSettings_RS232OutLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_IOSettings_ExtAlarmTypeLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_EXT_ALARM_TYPE) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_EXT_ALARM_TYPE), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_EXT_ALARM_TYPE) = Value
            RaiseEvent ProtectedMenu_IOSettings_ExtAlarmTypeLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_IOSettings_AntennaTypeLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_ANTENNA_TYPE) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_ANTENNA_TYPE), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_ANTENNA_TYPE) = Value
            RaiseEvent ProtectedMenu_IOSettings_AntennaTypeLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_IOSettings_GpsLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_GPS) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_GPS), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_GPS) = Value
            RaiseEvent ProtectedMenu_IOSettings_GpsLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_IOSettings_LineOutLevelLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_OUT_LEVEL) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_OUT_LEVEL), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_OUT_LEVEL) = Value
            RaiseEvent ProtectedMenu_IOSettings_LineOutLevelLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property
    Public Property ProtectedMenu_IOSettings_LineInLevelLockState() As Enumerations.LockEnum
        Get
            If m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_IN_LEVEL) Is DBNull.Value Then
                Return Enumerations.LockEnum.Locked
            Else
                Return CType(m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_IN_LEVEL), Enumerations.LockEnum)
            End If
        End Get
        Set(ByVal Value As Enumerations.LockEnum)
            m_Row(PARAM_MENULOCK_PROTECTEDMENU_IOSETTINGS_LINE_IN_LEVEL) = Value
            RaiseEvent ProtectedMenu_IOSettings_LineInLevelLockStateChanged(Me, New EventArgs)
            RaiseEvent MenuLockEntryChanged(Me, New EventArgs)
        End Set
    End Property

#Region "Editing Methods"

    ' Warning!!! Do Not Edit.
    ' Managed By Editing and BaseModel Templates.
    ' Used for Undo/Cancel Editing.
    Friend Event RemoveMe(ByVal LineItem As MenuLockInfo)
    Private mEditing As Boolean
    Private mIsNew As Boolean = True
    Private mOldProduct As String
    Private mOldPrice As Double
    Private mOldQuantity As Integer

    ' Warning!!! Do Not Edit.
    ' Managed By Editing Set As Modified And BaseModel Templates.
    ' Used for Undo/Cancel Editing.
    Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
        If Not mEditing Then
            mEditing = True
        End If
    End Sub
    ' Warning!!! Do Not Edit.
    ' Managed By Editing Set As Modified And BaseModel Templates.
    ' Used for Undo/Cancel Editing.
    Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
        mEditing = False
        If mIsNew Then
            mIsNew = False
            RaiseEvent RemoveMe(Me)
        End If
    End Sub
    ' Warning!!! Do Not Edit.
    ' Managed By Editing Set As Modified And BaseModel Templates.
    ' Used for Undo/Cancel Editing.
    Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
        mEditing = False
        mIsNew = False
    End Sub

    ReadOnly Property IDataErrorInfo_Error() As String Implements IDataErrorInfo.Error
        Get
            Return ""
        End Get
    End Property
    ReadOnly Property IDataErrorInfo_Item(ByVal columnName As String) As String Implements IDataErrorInfo.Item
        Get
            Return ""
        End Get
    End Property

#End Region

End Class
End Namespace
