Imports System.Text
Imports Xunit
Imports Comms
Imports SharedConstants.Constants

' The VCDLL stand-in (libVCDLL.so) through 001's DllDeclarations, as the pack workers use it.
Public Class DllDeclarationsTests

    ''' <summary>
    ''' Dim b(size) makes size + 1 bytes. The text is copied to the start and the rest stay zero, so
    ''' Bytes("Base", ConstLABEL_LENGTH) is "Base" followed by zeros; a text longer than the buffer
    ''' makes GetBytes throw.
    ''' </summary>
    Private Shared Function Bytes(ByVal text As String, ByVal size As Integer) As Byte()
        Dim b(size) As Byte
        Encoding.ASCII.GetBytes(text, 0, text.Length, b, 0)
        Return b
    End Function

    ''' <summary>
    ''' Keeps the part before the first zero byte, so "Marine" and its zero padding give "Marine"; a
    ''' buffer with no zero is returned whole.
    ''' </summary>
    Private Shared Function Text(ByVal b() As Byte) As String
        Return Encoding.ASCII.GetString(b).Split(Chr(0))(0)
    End Function

    <Fact>
    Public Sub ElementsSetWrittenMappedAndReloadedReadBack()
        ' The test starts from an image that is all F, so every element it sets is written over
        ' that known content.
        DllDeclarations.SetE2MemoryMap(New String("F"c, SizeofEntireE2()))
        ' Each record is read, has members set, and is then written back; the same order is used
        ' for the pins, the settings and the last channel below.
        DllDeclarations.ReadTxcvrPins()
        Dim key() As Byte = Bytes("12345678", ConstOEMPRIVACYKEYDIGITS)
        ' Text members are handed over as the first element of a buffer made by Bytes.
        DllDeclarations.SetTxcvrPinsMember("OEMPrivacyKey", key(0))
        DllDeclarations.SetTxcvrPinsMember("PowerOnPin", &H1234)
        DllDeclarations.WriteTxcvrPins()
        DllDeclarations.ReadTxcvrSettings()
        DllDeclarations.SetTxcvrSettingsMember("ScanDwell", 300)
        Dim scanLabel() As Byte = Bytes("Marine", ConstSCANLABEL_LENGTH)
        DllDeclarations.SetTxcvrSettingsMember("ScanTable8Label", scanLabel(0))
        DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table8", CByte(1))
        DllDeclarations.WriteTxcvrSettings()
        ' ConstCHANNEL_NUMBER - 1 and the other Const...- 1 indexes use the last slot of each
        ' table, the edge of its range.
        DllDeclarations.ReadChannel(ConstCHANNEL_NUMBER - 1)
        DllDeclarations.SetChannelMember("ChannelNumber", &H399)
        DllDeclarations.SetChannelMember("RXFrequency", &H12345678)
        DllDeclarations.WriteChannel(ConstCHANNEL_NUMBER - 1)
        Dim label() As Byte = Bytes("Base", ConstLABEL_LENGTH)
        DllDeclarations.SetChannelLabel(label(0))
        DllDeclarations.WriteChannelLabel(2)
        Dim number() As Byte = Bytes("0061812345", ConstPHONENUMBER_DIGITS)
        DllDeclarations.SetPhoneBookEntryMember("Number", number(0))
        DllDeclarations.WritePhoneBookEntry(1)
        DllDeclarations.SetIDBookEntryMember("SelcallID", &HF1234)
        DllDeclarations.WriteIDBookEntry(4)
        DllDeclarations.SetLinkToSelfIDMember("Slot", 3)
        DllDeclarations.WriteLinkToSelfID(4)
        DllDeclarations.SetSelfIDBookEntryMember("SelcallType", 2)
        DllDeclarations.WriteSelfIDBookEntry(ConstSELFIDLIST_NUMBER - 1)
        DllDeclarations.SetScanTableMember(ConstSCANTABLESLOTS - 1, 17)
        DllDeclarations.WriteScanTable(0)
        DllDeclarations.SetExclusionZoneElement(ConstEXCLUSION_ZONE_NUMBER - 1, 1, 29000000)
        DllDeclarations.SetSelcallHistoryMember("Read", 1)
        DllDeclarations.WriteSelcallHistoryOutBox(0)

        ' The buffer has SizeofEntireE2() + 1 bytes, but only the first SizeofEntireE2() bytes are
        ' decoded.
        Dim mapped(SizeofEntireE2()) As Byte
        DllDeclarations.GetE2MemoryMap(mapped(0))
        Dim image As String = Encoding.ASCII.GetString(mapped, 0, SizeofEntireE2())
        Assert.Equal(SizeofEntireE2(), image.Length)
        ' The map comes out as uppercase hex text only, the same form that SetE2MemoryMap takes.
        Assert.Matches("^[0-9A-F]*$", image)
        ' Loading the all-F image and then the saved one means each read-back below comes from the
        ' reloaded image and not from what is left of the writes above.
        DllDeclarations.SetE2MemoryMap(New String("F"c, SizeofEntireE2()))
        DllDeclarations.SetE2MemoryMap(image)

        Dim value As Integer
        DllDeclarations.ReadTxcvrPins()
        ' This buffer has exactly ConstOEMPRIVACYKEYDIGITS bytes; Text still gives "12345678"
        ' whether or not a zero byte follows.
        Dim keyBack(ConstOEMPRIVACYKEYDIGITS - 1) As Byte
        DllDeclarations.GetTxcvrPinsMember("OEMPrivacyKey", keyBack(0))
        Assert.Equal("12345678", Text(keyBack))
        ' The Func... calls return the member's value directly, while the Get... calls fill the
        ' variable passed to them.
        Assert.Equal(&H1234, DllDeclarations.FuncGetTxcvrPinsMember("PowerOnPin"))
        DllDeclarations.ReadTxcvrSettings()
        Assert.Equal(300, DllDeclarations.FuncGetTxcvrSettingsMember("ScanDwell"))
        ' Text buffers read back get the same size + 1 length that Bytes gave the ones written.
        Dim scanLabelBack(ConstSCANLABEL_LENGTH) As Byte
        DllDeclarations.GetTxcvrSettingsMember("ScanTable8Label", scanLabelBack(0))
        Assert.Equal("Marine", Text(scanLabelBack))
        Assert.Equal(1, DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table8"))
        DllDeclarations.ReadChannel(ConstCHANNEL_NUMBER - 1)
        Assert.Equal(&H399, DllDeclarations.GetFuncChannelMember("ChannelNumber"))
        Assert.Equal(&H12345678, DllDeclarations.GetFuncChannelMember("RXFrequency"))
        DllDeclarations.ReadChannelLabel(2)
        Dim labelBack(ConstLABEL_LENGTH) As Byte
        DllDeclarations.GetChannelLabel(labelBack(0))
        Assert.Equal("Base", Text(labelBack))
        DllDeclarations.ReadPhoneBookEntry(1)
        Dim numberBack(ConstPHONENUMBER_DIGITS) As Byte
        DllDeclarations.GetPhoneBookEntryMember("Number", numberBack(0))
        Assert.Equal("0061812345", Text(numberBack))
        DllDeclarations.ReadIDBookEntry(4)
        DllDeclarations.GetIDBookEntryMember("SelcallID", value)
        Assert.Equal(&HF1234, value)
        DllDeclarations.ReadLinkToSelfID(4)
        DllDeclarations.GetLinkToSelfIDMember("Slot", value)
        Assert.Equal(3, value)
        DllDeclarations.ReadSelfIDBookEntry(ConstSELFIDLIST_NUMBER - 1)
        DllDeclarations.GetSelfIDBookEntryMember("SelcallType", value)
        Assert.Equal(2, value)
        DllDeclarations.ReadScanTable(0)
        DllDeclarations.GetScanTableMember(ConstSCANTABLESLOTS - 1, value)
        Assert.Equal(17, value)
        DllDeclarations.GetExclusionZoneElement(ConstEXCLUSION_ZONE_NUMBER - 1, 1, value)
        Assert.Equal(29000000, value)
        DllDeclarations.ReadSelcallHistoryOutBox(0)
        DllDeclarations.GetSelcallHistoryMember("Read", value)
        Assert.Equal(1, value)
    End Sub

End Class
