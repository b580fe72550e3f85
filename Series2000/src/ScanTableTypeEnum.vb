''' <summary>
''' Which channels a ScanTableList tracks for its scan table: those in the table, or those that
''' can still be added to it.
''' </summary>
Public Enum ScanTableTypeEnum
    TYPE_CHANNELS_IN_SCANTABLE
    TYPE_CHANNELS_NOT_IN_SCANTABLE
End Enum
