' Holds one network-table entry and converts it to and from a 33-byte record. The record is an
' offset index byte, two 15-byte zero-padded strings, then two single bytes. extractData and
' populateWithData must agree on these offsets. populateWithData assigns through the validating
' properties, so malformed input throws DataConstraintException, or OverflowException from the
' index conversion.
Imports System.Text

Public Class NetworkTable
    Implements IFillData

    Const headersize As Integer = 6

    Private m_Index As Byte
    Private m_NetworkAlias As String
    Private m_Address As String
    Private m_NetworkSlotPad As Byte
    Private m_PresetMap As Byte

    Sub New()
        Index = 0
        ' Empty strings are valid; extractData writes each one as 15 zero bytes.
        NetworkAlias = ""
        Address = ""
        NetworkSlotPad = 0
        PresetMap = 0
    End Sub

    Sub New(ByRef Source() As Byte)
        populateWithData(Source)
    End Sub

    Public Function extractData() As Byte() Implements IFillData.extractData

        Dim Buff As New StringBuilder

        'Header
        'skipping header as it contains no information and processing is to some extent common between send and receive.
        'type differences are handled separately

        'Data
        Buff.Append(Chr(100 + Index))
        ' Byte 0 carries Index plus 100, so indexes 0..19 are written as 100..119; Index 5, for
        ' example, becomes 105. Bytes 1..15 then hold the alias padded with zeros: 'NET1' gives
        ' four letters followed by eleven zeros.
        For i As Integer = 0 To 14
            If i < NetworkAlias.Length Then
                Buff.Append(Mid(NetworkAlias, i + 1, 1))
            Else
                Buff.Append(Chr(0))
            End If
        Next i
        ' Bytes 16..30 hold the address in the same padded form.
        For i As Integer = 0 To 14
            If i < Address.Length Then
                Buff.Append(Mid(Address, i + 1, 1))
            Else
                Buff.Append(Chr(0))
            End If
        Next i
        ' Bytes 31 and 32 close the record, 33 bytes in all.
        Buff.Append(Chr(NetworkSlotPad))
        Buff.Append(Chr(PresetMap))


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

    Public Sub populateWithData(ByRef Source() As Byte) Implements IFillData.populateWithData

        'header manipulation not necessary
        Index = CByte(Source(0) - 100)
        'Strings need special treatment, since they need to be null terminated because VB.NET doesn't allow fixed length strings
        Dim tmpString As StringBuilder
        ' Just above, Source(0) - 100 is computed as an Integer. A byte of 105 gives Index 5, and
        ' 125 gives 25, which the setter rejects. Anything below 100 is negative and makes CByte
        ' throw OverflowException. i is shared by both string loops.
        Dim i As Integer
        'NetworkAlias
        tmpString = New StringBuilder(15)
        ' Capacity is 15, so the loop reads at most bytes 1..15 and stops early at the first zero.
        ' A 15-character alias has no terminating zero.
        For i = 0 To tmpString.Capacity - 1 Step 1
            Dim pos As Integer = 1 + i
            If Source(pos) = 0 Then
                Exit For
            Else
                tmpString.Append(Chr(Source(pos)))
            End If
        Next
        ' The setter checks the text again, so a byte outside the Basic38 set, such as a
        ' lower-case letter, throws here.
        NetworkAlias = tmpString.ToString
        'Address
        tmpString = New StringBuilder(15)
        For i = 0 To tmpString.Capacity - 1 Step 1
            ' Address starts at 16, right after the 15 alias bytes, whether or not the alias ended
            ' early.
            Dim pos As Integer = 16 + i
            If Source(pos) = 0 Then
                Exit For
            Else
                tmpString.Append(Chr(Source(pos)))
            End If
        Next
        Address = tmpString.ToString
        'Carbon copy of Adressbook
        NetworkSlotPad = Source(31)
        ' Source must hold at least 33 elements, or indexing throws before this assignment.
        PresetMap = Source(32)

    End Sub

    Public Property Index() As Byte
        Get
            Return m_Index
        End Get
        Set(ByVal Value As Byte)
            ' Range 0..19, matching the 100..119 range of the record's first byte.
            If Value > 19 Then
                Throw New DataConstraintException("NetworkTable.Index", Value)
            End If
            m_Index = Value
        End Set
    End Property

    Public Property NetworkAlias() As String
        Get
            Return m_NetworkAlias
        End Get
        Set(ByVal Value As String)

            'validate character number
            If Value.Length > 15 Then
                Throw New DataConstraintException("NetworkTable.NetworkAlias", Value)
            End If

            'validate character set
            For i As Integer = 1 To Value.Length
                ' Same Basic38 rule and 15-character limit as the alias in AddressTable.
                If Not DataConstraintsUtility.MemberOfBasic38ASCIISubset(Mid(Value, i, 1)) Then
                    Throw New DataConstraintException("NetworkTable.NetworkAlias", Value)
                End If
            Next i

            m_NetworkAlias = Value
        End Set
    End Property

    Public Property Address() As String
        Get
            Return m_Address
        End Get
        Set(ByVal Value As String)

            'validate character number
            If Value.Length > 15 Then
                Throw New DataConstraintException("NetworkTable.Address", Value)
            End If

            'validate character set
            For i As Integer = 1 To Value.Length
                If Not DataConstraintsUtility.MemberOfBasic38ASCIISubset(Mid(Value, i, 1)) Then
                    Throw New DataConstraintException("NetworkTable.Address", Value)
                End If
            Next i

            m_Address = Value
        End Set
    End Property

    Public Property NetworkSlotPad() As Byte
        Get
            Return m_NetworkSlotPad
        End Get
        Set(ByVal Value As Byte)
            ' A Byte is never negative, so the range 0..99 is enforced by the upper check.
            If (Value < 0) Or (Value > 99) Then
                Throw New DataConstraintException("NetworkTable.NetworkSlotPad", Value)
            End If
            m_NetworkSlotPad = Value
        End Set
    End Property

    Public Property PresetMap() As Byte
        Get
            Return m_PresetMap
        End Get
        Set(ByVal Value As Byte)
            ' Upper bound comes from ConstPRESETMAP_NUMBER, the same limit used by
            ' AddressTable.PresetMap and CallSettings.ScanListSelection.
            If (Value < 0) Or (Value > SharedConstants.Constants.ConstPRESETMAP_NUMBER - 1) Then
                Throw New DataConstraintException("NetworkTable.PresetMap", Value)
            End If
            m_PresetMap = Value
        End Set
    End Property

End Class
