Imports System.Text

''' <summary>
''' Address record of 57 bytes: index, 15-byte alias, 15-byte address, type, tune time (2),
''' wait for reply time (2), preset map, then 20 network map entries. The numbers are most
''' significant byte first and the strings are padded with zero bytes, as in NetworkTable.
''' </summary>
Partial Public Class AddressTable

    ''' <summary>
    ''' The defaults go through the setters. Type starts Undefined, the slot of an address not in
    ''' use, and every network map entry stays 0 (not in that network).
    ''' </summary>
    Sub New()
        Index = 0
        AddressAlias = ""
        Address = ""
        Type = e_Type.Undefined
        TuneTime = 0
        WaitForReplyTime = 0
        PresetMap = 0
    End Sub

    Public Function extractData() As Byte() Implements IFillData.extractData

        Dim Buff As New StringBuilder

        'Header
        'skipping header as it contains no information and processing is to some extent common between send and receive.
        'type differences are handled separately

        'Data
        Buff.Append(Chr(Index))
        For i As Integer = 0 To 14
            If i < AddressAlias.Length Then
                Buff.Append(Mid(AddressAlias, i + 1, 1))
            Else
                Buff.Append(Chr(0))
            End If
        Next i
        For i As Integer = 0 To 14
            If i < Address.Length Then
                Buff.Append(Mid(Address, i + 1, 1))
            Else
                Buff.Append(Chr(0))
            End If
        Next i
        Buff.Append(Chr(Type))
        ' Two bytes each, high byte first: the setters cap them at 10000 and 20000.
        Buff.Append(Chr((TuneTime >> 8) And &HFF))
        Buff.Append(Chr((TuneTime) And &HFF))
        Buff.Append(Chr((WaitForReplyTime >> 8) And &HFF))
        Buff.Append(Chr((WaitForReplyTime) And &HFF))
        Buff.Append(Chr(PresetMap))
        For i As Byte = 0 To 19
            Buff.Append(Chr(NetworkMap(i)))
        Next i

        'Build System.String
        Dim tmpString As String
        tmpString = Buff.ToString

        'Extract Array
        Dim ByteArray() As Byte
        ReDim ByteArray(tmpString.Length - 1)
        For i As Integer = 0 To tmpString.Length - 1
            ByteArray(i) = Asc(Mid(tmpString, (i + 1), 1))
        Next i

        Return ByteArray
    End Function

    ''' <summary>
    ''' Source needs at least 57 bytes. Each field goes through its setter, so a bad byte throws
    ''' DataConstraintException and leaves the fields already assigned changed.
    ''' </summary>
    Public Sub populateWithData(ByRef Source() As Byte) Implements IFillData.populateWithData

        'header manipulation not necessary
        Index = Source(0)
        'Strings end at the first zero byte, since VB.NET doesn't allow fixed length strings
        Dim tmpString As StringBuilder
        Dim i As Integer
        'AddressAlias
        tmpString = New StringBuilder(15)
        For i = 0 To 14
            If Source(1 + i) = 0 Then Exit For
            tmpString.Append(Chr(Source(1 + i)))
        Next
        AddressAlias = tmpString.ToString
        'Address, right after the 15 alias bytes
        tmpString = New StringBuilder(15)
        For i = 0 To 14
            If Source(16 + i) = 0 Then Exit For
            tmpString.Append(Chr(Source(16 + i)))
        Next
        Address = tmpString.ToString
        Type = CType(Source(31), e_Type)
        TuneTime = (CInt(Source(32)) << 8) + Source(33)
        WaitForReplyTime = (CInt(Source(34)) << 8) + Source(35)
        PresetMap = Source(36)
        For i = 0 To 19
            NetworkMap(CByte(i)) = Source(37 + i)
        Next

    End Sub

End Class
