Imports GalviDor
Imports Xunit

Public Class GalviDorTests
    ' An OBEX packet's bytes 1-2 give its whole length, opcode included: the remote side reads
    ' exactly that many bytes.
    <Fact>
    Public Sub ObexPacketsCarryTheirOwnLength()
        For Each packet As Byte() In {OBEX_Headers.ConnectCount_Hdr(1), OBEX_Headers.Disconnect_Hdr(), OBEX_Headers.Abort_Hdr()}
            Assert.Equal(packet.Length, (CInt(packet(1)) << 8) + packet(2))
        Next
        Dim connect As Byte() = OBEX_Headers.ConnectCount_Hdr(1)
        Assert.Equal(OBEX_Headers.OBEX_CONNECT, connect(0))
        Assert.Equal(OBEX_Headers.OBEX_COUNT, connect(7))
        Assert.Equal(1, connect(11))
        Assert.Equal(OBEX_Headers.OBEX_DISCONNECT, OBEX_Headers.Disconnect_Hdr()(0))
        Assert.Equal(OBEX_Headers.OBEX_ABORT, OBEX_Headers.Abort_Hdr()(0))
    End Sub

    ' The header byte sent is the user header ID OR'ed with its DataEncode; the receiver splits
    ' it with & 0x3F and & 0xC0, so neither may overlap the other's bits.
    <Fact>
    Public Sub UserHeaderIdAndEncodingShareOneByte()
        For Each e As DataEncode In [Enum].GetValues(GetType(DataEncode))
            Assert.Equal(0, CInt(e) And &H3F)
        Next
        Assert.Equal(0, CInt(UserDefHdrs.USERHDR_FIRST) And &HC0)
        Assert.Equal(0, CInt(UserDefHdrs.USERHDR_LAST) And &HC0)
    End Sub

    ' IDs 0x30 - 0x3F pass the range check and fail only for want of a connected device.
    <Fact>
    Public Sub SendCustomHeaderAcceptsOnlyUserHeaderIds()
        Using control As New IRControl()
            Assert.Throws(Of ArgumentException)(Function() control.SendCustomHeader(1, &H2F, DataEncode.OneByte, CByte(1)))
            Assert.Throws(Of ArgumentException)(Function() control.SendCustomHeader(1, &H40, DataEncode.OneByte, CByte(1)))
            Assert.Throws(Of IO.IOException)(Function() control.SendCustomHeader(1, &H30, DataEncode.OneByte, CByte(1)))
            Assert.Throws(Of IO.IOException)(Function() control.SendCustomHeader(1, &H3F, DataEncode.OneByte, CByte(1)))
        End Using
    End Sub
End Class
