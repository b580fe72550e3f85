' Sounding control choices, numbered from 1: disable, enable or follow an individual preset.
Namespace BLL.AleSoundSettings
Public Enum SoundingControlEnum
    Disable = 1
    Enable
    IndividualPreset
End Enum


End Namespace
