' Choices for a channel's mode, transmit power and selcall type.
Namespace BLL.Channel
Public Enum ModeEnum
    Unknown = -1
    USB
    LSB
    AM
    CW
    AFSK
End Enum

Public Enum PowerTypeEnum
    Low = 0
    ''' <summary>
    ''' High is -1, the numeric value of True in Visual Basic, and Low is 0.
    ''' </summary>
    High = -1
End Enum

Public Enum PowerSelectEnum
    Low = 0
    Medium = 1
    High = 2
End Enum

''' <summary>
''' Unknown is -1, so None is 0 and RFDS_Alarm is 4.
''' </summary>
Public Enum SelcallEnum
    Unknown = -1
    None
    International
    CCIR
    OEM1
    RFDS_Alarm
End Enum

End Namespace
