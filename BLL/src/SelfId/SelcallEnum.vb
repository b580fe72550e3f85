' Selcall choices for self ID. International is 0 here, but 1 in the channel selcall set.
Namespace BLL.SelfId
Public Enum SelcallEnum
    Unknown = -1
    International
    OEM1
End Enum
End Namespace
