''' <summary>
''' The kind of a Self ID, compared with and stored in SelfIdInfo.SelcallType: the values are those
''' of the business layer's SelfId.SelcallEnum (International 0, OEM 1).
''' </summary>
Public Enum EnumSelfIdType
    International = Global.BLL.SelfId.SelcallEnum.International
    OEM = Global.BLL.SelfId.SelcallEnum.OEM1
End Enum
