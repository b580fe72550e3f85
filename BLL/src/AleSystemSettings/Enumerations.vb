' ALE system setting choices. Most sets start at 1, while the LQA decay and averaging sets start
' at 0.
Namespace BLL.AleSystemSettings
Public Enum AleScanRateEnum
    _2_ScansPerSecond = 1
    _5_ScansPerSecond
End Enum

Public Enum LQAExchangeModeEnum
    ImmediateMeasurement = 1
    LQAMemory
End Enum

Public Enum AutomaticTransmitEnum
    Disable = 1
    Enable
    IndividualPreset
End Enum

Public Enum GlobalAutomaticResponseEnum
    Disable = 1
    Enable
    IndividualPreset
End Enum

Public Enum StateEnum
    Disable = 1
    Enable
End Enum


Public Enum NoActivityActionEnum
    DoNotTransmitShutdown = 1
    TransmitShutdown
End Enum

''' <summary>
''' Disable is 0 here, so _1_hr is 1 and _48_hr is 6.
''' </summary>
Public Enum LQADecayRateEnum
    Disable
    _1_hr
    _2_hr
    _4_hr
    _8_hr
    _24_hr
    _48_hr
End Enum

Public Enum LQAAveragingEnum
    Disable
    NewDominant
    StdAvg
    OldDominant
End Enum

End Namespace
