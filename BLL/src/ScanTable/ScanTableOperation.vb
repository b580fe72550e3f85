' Kinds of change to a scan table or its channels, numbered 0 to 3.
Namespace BLL.ScanTable
Public Enum ScanTableOperation
    RemovedFromScanTable
    AddedToScanTable
    RemovedChannel
    AddedChannel
End Enum

End Namespace
