' these are database values and must be in this sequence

Namespace BLL.TransceiverSettings
Public Enum SecurityLevelEnum
    Standard
    High
End Enum

Public Enum SSLMuteEnum
    Low
    Medium
    High
End Enum

Public Enum MuteStateEnum
    MuteOff
    SelcallMuteOn
    AudioMuteOn
    SSLMuteOn
End Enum

Public Enum SelAudioInTxEnum
    Off
    Low
    High
End Enum

Public Enum AudioBWEnum
    _1K5
    _2K0
    _2K5
    _3K0
End Enum

''' <summary>
''' The position is what is stored, so Minus_6 is 0 and Plus_9 is 5. The name carries the level in
''' dB.
''' </summary>
Public Enum LineOutLevelEnum
    Minus_6
    Minus_3
    Zero
    Plus_3
    Plus_6
    Plus_9
End Enum

''' <summary>
''' Minus_24 is 0 and Zero is 4, so Minus_6 is 3 here but 0 in LineOutLevelEnum.
''' </summary>
Public Enum LineInLevelEnum
    Minus_24
    Minus_18
    Minus_12
    Minus_6
    Zero
End Enum

Public Enum TxPowerEnum
    _10Watt
    _30Watt
    _125Watt
End Enum

Public Enum SpecialModesEnum
    Standard_Mode
    CW_Mode
    FSK_Mode
End Enum

Public Enum BacklightLevelEnum
    Low
    Medium
    Full
End Enum

Public Enum BacklightTimeoutEnum
    Off
    Short_Timeout
    Long_Timeout
    AlwaysOn
End Enum

''' <summary>
''' New types belong at the end. Inserting one earlier would move _2017_Mobile_Antenna off 7 and
''' change what stored rows mean.
''' </summary>
Public Enum AntennaTypeEnum
    BaseStation
    Tuner_910_Mobile_Antenna
    Tuner_911_Auto_Tuner
    LinearAmpFitted
    _2019_Mobile_Antenna
    LoopAntenna
    LinearWithATU
    _2017_Mobile_Antenna
End Enum

Public Enum MicFunctionEnum 'audio volume control
    Disabled
    Channel
    Volume
End Enum

Public Enum BeepStateEnum
    Off
    Low
    High
End Enum

Public Enum RxConfigurationEnum
    Local
    Remote
End Enum

Public Enum TxConfigurationEnum
    Local
    Remote
End Enum

Public Enum ClarifyLimitEnum
    Fixed
    LimitTo50hz
    LimitTo150hz
    LimitTo1kHz
End Enum

Public Enum ExternalAlarmTypeEnum
    Latched
    Intermittent
End Enum

Public Enum AudioMuteEnum
    Low
    Medium
    High
End Enum

''' <summary>
''' The stored number is the position, not the figure in the name: _200 is 0 and _5000 is 6.
''' </summary>
Public Enum ScanRateEnum
    _200
    _500
    _700
    _1000
    _1500
    _2000
    _5000
End Enum

''' <summary>
''' Off is 0, so a stored 0 turns scan resume off, and _30_Min is 8.
''' </summary>
Public Enum ScanResumeEnum
    Off
    _1_Min
    _2_Min
    _3_Min
    _5_Min
    _10_Min
    _15_Min
    _20_Min
    _30_Min
End Enum

Public Enum NoiseReductionLevelEnum
    Weak
    Medium
    Strong
End Enum
End Namespace
