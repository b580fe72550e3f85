''' <summary>
''' Contract for objects that serialize to and restore from a byte array.
''' </summary>
Public Interface IFillData
    Function extractData() As Byte()
    Sub populateWithData(ByRef Source() As Byte)
End Interface
