' Holds sounding settings, namely a control mode, a transmit length, an address, an interval and a
' next-sound value, and packs them into an 11-byte array or reads them back from one. The two
' Integer values travel as four bytes each, most significant first. Unlike the preset classes,
' out-of-range values do not throw here: each setter raises DataConstraintError with the field
' name, the rejected value and the fallback, then stores that fallback. Because populateWithData
' assigns through the setters, bad incoming bytes are replaced rather than rejected.
Option Explicit On

Imports System.Text

Public Class SoundingSettings
    Implements IFillData

    Private Const headersize As Integer = 6

    Public Enum e_SoundingControl As Byte
        GlobalOff = 1
        GlobalOn
        OnIndividualPresetBasis
    End Enum

    Private Const m_DefaultSoundingControl As e_SoundingControl = e_SoundingControl.GlobalOff
    Private Const m_DefaultTxSoundLength As Byte = 100
    Private Const m_DefaultSoundingAddress As Byte = 0 'decimal
    Private Const m_DefaultSoundingInterval As Integer = 1800 'decimal
    Private Const m_DefaultNextSound As Integer = 00

    ''' <summary>
    ''' Handlers receive the rejected value and the default as strings, and the event is raised
    ''' before the default is stored.
    ''' </summary>
    Public Event DataConstraintError(ByRef Data As String, ByRef Value As String, ByRef DefaultValue As String)

    Private m_SoundingControl As e_SoundingControl
    Private m_TxSoundLength As Byte
    Private m_SoundingAddress As Byte
    Private m_SoundingInterval As Integer
    Private m_NextSound As Integer 'decimal

    Public Sub New()
        MyBase.New()
        SoundingControl = CByte(e_SoundingControl.GlobalOff)
        TxSoundLength = 100
        SoundingAddress = 0
        SoundingInterval = m_DefaultSoundingInterval
        NextSound = 0
    End Sub

    Public Sub New(ByRef Source As Byte())
        MyBase.New()
        populateWithData(Source)
    End Sub

    Public Function extractData() As Byte() Implements IFillData.extractData
        Dim strRet As String
        Dim retArr As Byte()
        Dim sb As New Text.StringBuilder

        sb.Append(Chr(SoundingControl))
        sb.Append(Chr(TxSoundLength))
        sb.Append(Chr(SoundingAddress))
        ' For the default interval 1800 (&H708) these four lines emit 0, 0, 7, 8.
        sb.Append(Chr((SoundingInterval >> 24) And &HFF))
        sb.Append(Chr((SoundingInterval >> 16) And &HFF))
        sb.Append(Chr((SoundingInterval >> 8) And &HFF))
        sb.Append(Chr((SoundingInterval >> 0) And &HFF))
        ' The highest allowed NextSound, 86399 (&H1517F), becomes 0, 1, 81, 127.
        sb.Append(Chr((NextSound >> 24) And &HFF))
        sb.Append(Chr((NextSound >> 16) And &HFF))
        sb.Append(Chr((NextSound >> 8) And &HFF))
        sb.Append(Chr((NextSound >> 0) And &HFF))

        strRet = sb.ToString
        ReDim retArr(strRet.Length - 1)

        For i As Integer = 0 To strRet.Length - 1
            retArr(i) = CByte(Asc(Mid(strRet, i + 1, 1)))
        Next i
        Return retArr
    End Function

    Public Sub populateWithData(ByRef Source As Byte()) Implements IFillData.populateWithData
        ' Source must hold at least 11 bytes, and indices 0 to 10 follow the order that
        ' extractData writes.
        SoundingControl = Source(0)
        TxSoundLength = Source(1)
        SoundingAddress = Source(2)
        ' A first byte of 128 or more makes the shifted sum negative, and the setter then replaces
        ' it with 1800.
        SoundingInterval = ((CInt(Source(3)) << 24) + (CInt(Source(4)) << 16) + (CInt(Source(5)) << 8) + (CInt(Source(6)) << 0))
        NextSound = ((CInt(Source(7)) << 24) + (CInt(Source(8)) << 16) + (CInt(Source(9)) << 8) + (CInt(Source(10)) << 0))
    End Sub

    Public Property SoundingControl() As Byte
        Get
            Return CByte(m_SoundingControl)
        End Get

        Set(ByVal Value As Byte)
            ' Only the enum values 1, 2 and 3 are accepted, and any other byte falls back to
            ' GlobalOff.
            Select Case Value
                Case CByte(e_SoundingControl.GlobalOff), _
                      CByte(e_SoundingControl.GlobalOn), _
                      CByte(e_SoundingControl.OnIndividualPresetBasis)

                    m_SoundingControl = CType(Value, e_SoundingControl)
                Case Else
                    RaiseEvent DataConstraintError("SoundingSettings.SoundingControl", Value, CStr(m_DefaultSoundingControl))
                    m_SoundingControl = CByte(m_DefaultSoundingControl)
            End Select
        End Set
    End Property

    Public Property TxSoundLength() As Byte
        Get
            Return m_TxSoundLength
        End Get

        Set(ByVal Value As Byte)
            ' The accepted range is 5 through 100. For example, 4 and 101 both fall back to 100,
            ' while 99 and 100 are kept.
            If Value < 5 Or (Value > 99 And Value <> 100) Then
                RaiseEvent DataConstraintError("SoundingSettings.TxSoundLength", Value, CStr(m_DefaultTxSoundLength))
                Value = m_DefaultTxSoundLength
            End If
            m_TxSoundLength = Value
        End Set
    End Property

    Public Property SoundingAddress() As Byte
        Get
            Return m_SoundingAddress
        End Get

        Set(ByVal Value As Byte)
            ' Addresses above 99 are reported and reset to 0.
            If Value > 99 Then
                RaiseEvent DataConstraintError("SoundingSettings.SoundingAddress", Value, CStr(m_DefaultSoundingAddress))
                Value = m_DefaultSoundingAddress
            End If
            m_SoundingAddress = Value
        End Set
    End Property

    Public Property SoundingInterval() As Integer
        Get
            Return m_SoundingInterval
        End Get

        Set(ByVal Value As Integer)
            ' Values from 1 through 86400 are kept, and anything else, including 0, becomes 1800.
            If Value < 1 Or Value > 86400 Then
                RaiseEvent DataConstraintError("SoundingSettings.SoundingInterval", Value, CStr(m_DefaultSoundingInterval))
                Value = m_DefaultSoundingInterval
            End If

            m_SoundingInterval = Value
        End Set
    End Property

    Public Property NextSound() As Integer
        Get
            Return m_NextSound
        End Get

        Set(ByVal Value As Integer)
            ' The range is 0 through 86399, and out-of-range values are reported and replaced by
            ' 0.
            If Value < 0 Or Value > 86399 Then
                RaiseEvent DataConstraintError("SoundingSettings.NextSound", Value, CStr(0))
                Value = 0
            End If
            m_NextSound = Value
        End Set
    End Property

End Class
