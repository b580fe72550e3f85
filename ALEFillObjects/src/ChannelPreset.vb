' Holds one channel preset and converts it to and from a fixed 22-byte record with no header.
' One-byte fields are copied as they are, and multi-byte numbers are stored most significant byte
' first. extractData builds the record by appending each byte as a character and reading the
' characters back with Asc. populateWithData reverses the layout and assigns every field through
' its validating property, so a bad record surfaces as DataConstraintException. Both methods use
' the same offsets, which must be kept in step when a field is added or moved.
Imports System.Text

Public Class ChannelPreset
    Implements IFillData

    Const headersize As Integer = 6

    Private m_Index As Byte
    Private m_ChannelPresetNumber As Integer
    Private m_Sounding As e_Sounding
    Private m_SoundingAddress As Byte
    Private m_SoundingInterval As Integer
    Private m_NextSound As Integer
    Private m_AutomaticResponse As e_AutomaticResponse
    Private m_RxFrequency As Integer
    Private m_TxFrequency As Integer


    ''' <summary>
    ''' Assigns through the properties so the defaults are validated too. RxFrequency and
    ''' TxFrequency stay at 0, which their setters accept as a special case.
    ''' </summary>
    Sub New()
        Index = 0
        ChannelPresetNumber = 0
        Sounding = e_Sounding.Disable
        SoundingAddress = 0
        SoundingInterval = 1800
        NextSound = 0
        AutomaticResponse = e_AutomaticResponse.NormalRxTxMode
    End Sub

    Sub New(ByRef Source() As Byte)
        populateWithData(Source)
    End Sub

    ''' <summary>
    ''' Values start at 1, so a zero byte in the record fails the AutomaticResponse setter;
    ''' e_Sounding below follows the same rule.
    ''' </summary>
    Enum e_AutomaticResponse
        NormalRxTxMode = 1
        BlockAutomaticTransmission = 2
    End Enum

    Enum e_Sounding
        Disable = 1
        Enable = 2
    End Enum

    Public Function extractData() As Byte() Implements IFillData.extractData

        Dim Buff As New StringBuilder

        'Header
        'skipping header as it contains no information and processing is to some extent common between send and receive.
        'type differences are handled separately

        'Data
        Buff.Append(Chr(Index))
        ' ChannelPresetNumber takes two bytes, high byte first; its maximum, 1024 (&H400), is
        ' written as 4, 0.
        Buff.Append(Chr((ChannelPresetNumber >> 8) And &HFF))
        Buff.Append(Chr((ChannelPresetNumber) And &HFF))
        Buff.Append(Chr(Sounding))
        Buff.Append(Chr(SoundingAddress))
        ' Four bytes, most significant first: the default 1800 (&H708) becomes 0, 0, 7, 8.
        Buff.Append(Chr((SoundingInterval >> 24) And &HFF))
        Buff.Append(Chr((SoundingInterval >> 16) And &HFF))
        Buff.Append(Chr((SoundingInterval >> 8) And &HFF))
        Buff.Append(Chr((SoundingInterval) And &HFF))
        Buff.Append(Chr((NextSound >> 24) And &HFF))
        Buff.Append(Chr((NextSound >> 16) And &HFF))
        Buff.Append(Chr((NextSound >> 8) And &HFF))
        Buff.Append(Chr((NextSound) And &HFF))
        ' Enum values are written as their numbers, 1 or 2.
        Buff.Append(Chr(AutomaticResponse))
        ' RxFrequency 30000000 (&H1C9C380) is written as &H01, &HC9, &HC3, &H80.
        Buff.Append(Chr((RxFrequency >> 24) And &HFF))
        Buff.Append(Chr((RxFrequency >> 16) And &HFF))
        Buff.Append(Chr((RxFrequency >> 8) And &HFF))
        Buff.Append(Chr((RxFrequency) And &HFF))
        Buff.Append(Chr((TxFrequency >> 24) And &HFF))
        Buff.Append(Chr((TxFrequency >> 16) And &HFF))
        Buff.Append(Chr((TxFrequency >> 8) And &HFF))
        Buff.Append(Chr((TxFrequency) And &HFF))

        'Build System.String
        Dim tmpString As String
        tmpString = Buff.ToString


        'Extract Array
        Dim ByteArray() As Byte
        ' Each appended character carries one value from 0 to 255, so the string length equals the
        ' record length, 22.
        ReDim ByteArray(tmpString.Length - 1)
        For i As Integer = 0 To tmpString.Length - 1
            ' Chr and Asc convert values of 128 and above through the same code page, which lets
            ' each byte come back unchanged.
            ByteArray(i) = Asc(Mid(tmpString, (i + 1), 1))
        Next i

        Return ByteArray
    End Function

    Public Sub populateWithData(ByRef Source() As Byte) Implements IFillData.populateWithData
        'header manipulation not necessary
        Index = Source(0)
        ' Source(0) must be the first data byte, with no header in front, and the array needs at
        ' least 22 elements. Fields are set in record order, so a setter that throws leaves the
        ' earlier fields already changed. CInt widens each byte before the shift, because shifting
        ' a Byte keeps it a Byte and the high bits would be lost.
        ChannelPresetNumber = (CInt(Source(1)) << 8) + Source(2)
        ' CType accepts any byte; the Sounding setter then rejects anything other than 1 or 2.
        Sounding = CType(Source(3), e_Sounding)
        SoundingAddress = Source(4)
        ' A leading byte of &H80 or more makes the shifted sum negative. The setter rejects that,
        ' because the interval must be at least 1. The same reassembly is used for NextSound and
        ' both frequencies.
        SoundingInterval = (CInt(Source(5)) << 24) + (CInt(Source(6)) << 16) + (CInt(Source(7)) << 8) + (CInt(Source(8)) << 0)
        NextSound = (CInt(Source(9)) << 24) + (CInt(Source(10)) << 16) + (CInt(Source(11)) << 8) + (CInt(Source(12)) << 0)
        AutomaticResponse = CType(Source(13), e_AutomaticResponse)
        RxFrequency = (CInt(Source(14)) << 24) + (CInt(Source(15)) << 16) + (CInt(Source(16)) << 8) + (CInt(Source(17)) << 0)
        TxFrequency = (CInt(Source(18)) << 24) + (CInt(Source(19)) << 16) + (CInt(Source(20)) << 8) + (CInt(Source(21)) << 0)
    End Sub

    Public Property Index() As Byte
        Get
            Return m_Index
        End Get
        Set(ByVal Value As Byte)
            ' Index is limited to 0..99.
            If Value > 99 Then
                Throw New DataConstraintException("ChannelPreset.Index", Value)
            End If
            m_Index = Value
        End Set
    End Property

    Public Property ChannelPresetNumber() As Integer
        Get
            Return m_ChannelPresetNumber
        End Get
        Set(ByVal Value As Integer)
            ' 0 through 1024 inclusive, which fits the two-byte field.
            If Value < 0 Or Value > 1024 Then
                Throw New DataConstraintException("ChannelPreset.ChannelPresetNumber", Value)
            End If
            m_ChannelPresetNumber = Value
        End Set
    End Property

    Public Property Sounding() As ChannelPreset.e_Sounding
        Get
            Return m_Sounding
        End Get
        Set(ByVal Value As ChannelPreset.e_Sounding)
            Select Case Value
                Case e_Sounding.Disable, e_Sounding.Enable
                    'ok
                Case Else
                    Throw New DataConstraintException("ChannelPreset.Sounding", Value)
            End Select
            m_Sounding = Value
        End Set
    End Property

    Public Property SoundingAddress() As Byte
        Get
            Return m_SoundingAddress
        End Get
        Set(ByVal Value As Byte)
            ' Bounded by the same list size as AddressTable.Index.
            If Value > SharedConstants.Constants.ConstALELIST_NUMBER - 1 Then
                Throw New DataConstraintException("ChannelPreset.SoundingAddress", Value)
            End If
            m_SoundingAddress = Value
        End Set
    End Property

    Public Property SoundingInterval() As Integer
        Get
            Return m_SoundingInterval
        End Get
        Set(ByVal Value As Integer)
            ' Range 1..86400, so zero is not allowed here. NextSound, by contrast, starts at 0 and
            ' stops one short, at 86399.
            If Value < 1 Or Value > 86400 Then
                Throw New DataConstraintException("ChannelPreset.SoundingInterval", Value)
            End If
            m_SoundingInterval = Value
        End Set
    End Property

    Public Property NextSound() As Integer
        Get
            Return m_NextSound
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Or Value > 86399 Then
                Throw New DataConstraintException("ChannelPreset.NextSound", Value)
            End If
            m_NextSound = Value
        End Set
    End Property

    Public Property AutomaticResponse() As ChannelPreset.e_AutomaticResponse
        Get
            Return m_AutomaticResponse
        End Get
        Set(ByVal Value As ChannelPreset.e_AutomaticResponse)
            Select Case Value
                Case e_AutomaticResponse.NormalRxTxMode, e_AutomaticResponse.BlockAutomaticTransmission
                    'ok
                Case Else
                    Throw New DataConstraintException("ChannelPreset.AutomaticResponse", Value)
            End Select
            m_AutomaticResponse = Value
        End Set
    End Property

    Public Property RxFrequency() As Integer
        Get
            Return m_RxFrequency
        End Get
        Set(ByVal Value As Integer)
            ' 0 is accepted as a special value; otherwise the range is 500000..30000000. For
            ' example, 250000 throws, while 0 and 500000 are stored.
            If (Value < 500000 Or Value > 30000000) And Value <> 0 Then
                Throw New DataConstraintException("ChannelPreset.RxFrequency", Value)
            End If
            m_RxFrequency = Value
        End Set
    End Property

    Public Property TxFrequency() As Integer
        Get
            Return m_TxFrequency
        End Get
        Set(ByVal Value As Integer)
            ' Same shape as RxFrequency but with a higher floor of 1600000, so 1000000 is a valid
            ' receive value and an invalid transmit value.
            If (Value < 1600000 Or Value > 30000000) And Value <> 0 Then
                Throw New DataConstraintException("ChannelPreset.TxFrequency", Value)
            End If
            m_TxFrequency = Value
        End Set
    End Property

End Class
