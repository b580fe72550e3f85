''' <summary>
''' Byte-sized serializable enum of three address kinds, where Unknown is the zero default.
''' </summary>
<Serializable()> Public Enum AddressTypeEnum As Byte
    Unknown = 0
    Self = 1
    Other = 2
End Enum
