' Holds one block of system settings and converts it to and from a fixed 19-byte array. Each byte
' of the array holds one setting, except the activity timeout, which takes two bytes. extractData
' writes the current values in a fixed order, and populateWithData reads the same positions back
' through the property setters. Every setter checks its value against a range or the enum members.
' An out-of-range value raises DataConstraintError and is replaced by a default, so loading bad
' bytes never stores an invalid setting.
Option Explicit On

Imports System.Text


''' <summary>
''' Because the byte layout in extractData matches the indices read in populateWithData, calling
''' populateWithData(extractData()) reproduces the same settings.
''' </summary>
Public Class SystemSettings
    Implements IFillData


    ''' <summary>
    ''' Every enum here starts at 1, so a zero byte for any enum setting fails validation and is
    ''' replaced by that setting's default.
    ''' </summary>
    Public Enum e_ScanRate As Integer
        TwoScansPerSecond = 1
        FiveScansPerSecond = 2
    End Enum

    Public Enum e_AutomaticTransmit As Integer
        Disable = 1
        Enable = 2
    End Enum

    Public Enum e_DisableEnable As Integer
        Disable = 1
        Enable = 2
    End Enum
    Public Enum e_LQAExchangeMode As Integer
        ReturnImmediateMeasurement = 1
        ReturnValueFromLQAMemory = 2
    End Enum

    Public Enum e_SinadVsBER As Integer
        None = 1
        BER = 2
        Sinad = 3
        Both = 4
    End Enum

    Public Enum e_GlobalAutomaticResponse As Integer
        Disable = 1
        Enable = 2
        IndividuallyPreset = 3
    End Enum


    ' declarations 
    Public Event DataConstraintError(ByRef Data As String, ByRef Value As String, ByRef DefaultValue As String)
    Private Const headersize As Integer = 6

    ''' <summary>
    ''' Backing fields are only written through the property setters, except the three Accept
    ''' fields, which the default constructor sets directly.
    ''' </summary>
    Private m_ScanRate As e_ScanRate
    Private m_ActivityTimeout As Integer
    Private m_RetriesPerScanField As Byte
    Private m_CallRetryLimit As Byte
    Private m_AutomaticTransmit As e_AutomaticTransmit
    Private m_ListenTime As Byte
    Private m_AcceptAnycall As e_DisableEnable
    Private m_AcceptAllcall As e_DisableEnable
    Private m_AcceptWildcardcall As e_DisableEnable
    Private m_ScanningCallLength As Byte
    Private m_LQAExchange As e_DisableEnable
    Private m_LQAExchangeMode As e_LQAExchangeMode
    Private m_LQADecayRate As Byte
    Private m_LQAAveraging As Byte
    Private m_BERThreshold As Byte
    Private m_SinadThreshold As Byte
    Private m_SinadVsBER As e_SinadVsBER
    Private m_GlobalAutomaticResponse As e_GlobalAutomaticResponse

    ' defaults 
    Private Const m_DefaultScanRate As e_ScanRate = e_ScanRate.TwoScansPerSecond
    ''' <summary>
    ''' These defaults are what the setters substitute after rejecting a value; the parameterless
    ''' constructor assigns mostly the same values as literals.
    ''' </summary>
    Private Const m_DefaultActivityTimeout As Integer = 180
    Private Const m_DefaultRetriesPerScanField As Byte = 0
    Private Const m_DefaultCallRetryLimit As Byte = 50
    Private Const m_DefaultAutomaticTransmit As e_AutomaticTransmit = e_AutomaticTransmit.Enable
    Private Const m_DefaultListenTime As Byte = 5
    Private Const m_DefaultAcceptAnycall As e_DisableEnable = e_DisableEnable.Enable
    Private Const m_DefaultAcceptAllcall As e_DisableEnable = e_DisableEnable.Enable
    Private Const m_DefaultAcceptWildcardcall As e_DisableEnable = e_DisableEnable.Enable
    Private Const m_DefaultScanningCallLength As Byte = 0
    Private Const m_DefaultLQAExchange As e_DisableEnable = e_DisableEnable.Enable
    Private Const m_DefaultLQAExchangeMode As e_LQAExchangeMode = e_LQAExchangeMode.ReturnImmediateMeasurement
    Private Const m_DefaultLQADecayRate As Byte = 3
    Private Const m_DefaultLQAAveraging As Byte = 2
    Private Const m_DefaultBERThreshold As Byte = 30
    Private Const m_DefaultSinadThreshold As Byte = 6
    Private Const m_DefaultSinadVsBER As e_SinadVsBER = e_SinadVsBER.Sinad
    Private Const m_DefaultGlobalAutomaticResponse As e_GlobalAutomaticResponse = e_GlobalAutomaticResponse.Enable


    ' construction 
    Public Sub New()
        ' Handlers can only be attached after construction, so any DataConstraintError raised here
        ' is never observed; all the literals used are within range anyway.
        ScanRate = e_ScanRate.TwoScansPerSecond
        ActivityTimeout = m_DefaultActivityTimeout
        RetriesPerScanField = 0
        CallRetryLimit = 50
        AutomaticTransmit = e_AutomaticTransmit.Enable
        ListenTime = 5
        m_AcceptAnycall = e_DisableEnable.Enable
        m_AcceptAllcall = e_DisableEnable.Enable
        m_AcceptWildcardcall = e_DisableEnable.Enable
        ScanningCallLength = 0
        LQAExchange = e_DisableEnable.Enable
        LQAExchangeMode = e_LQAExchangeMode.ReturnImmediateMeasurement
        LQADecayRate = 3
        LQAAveraging = 2
        BERThreshold = 30
        SinadThreshold = 6
        SinadVsBER = e_SinadVsBER.Sinad
        GlobalAutomaticResponse = e_GlobalAutomaticResponse.Enable
    End Sub

    ''' <summary>
    ''' Defaults are not applied first; every field is still set, because populateWithData assigns
    ''' every setting from its own index.
    ''' </summary>
    Public Sub New(ByRef Source() As Byte)
        populateWithData(Source)
    End Sub

    ' methods 

    Public Function extractData() As Byte() Implements IFillData.extractData
        ' Each setting is appended as one character whose code is the setting's numeric value,
        ' then the string is turned back into bytes below.
        Dim tbuilder As New StringBuilder
        tbuilder.Append(Chr(Me.ScanRate And &HFF))
        ' The timeout is written big-endian: 600 gives high byte 2 (600 >> 8) and low byte 88 (600
        ' And &HFF). The setter's 0 to 600 limit keeps it within the two bytes.
        tbuilder.Append(Chr((Me.ActivityTimeout >> 8) And &HFF))
        tbuilder.Append(Chr(Me.ActivityTimeout And &HFF))
        tbuilder.Append(Chr(Me.RetriesPerScanField))
        tbuilder.Append(Chr(Me.CallRetryLimit))
        tbuilder.Append(Chr(Me.AutomaticTransmit))
        tbuilder.Append(Chr(Me.ListenTime))
        tbuilder.Append(Chr(Me.AcceptAnycall))
        tbuilder.Append(Chr(Me.AcceptAllcall))
        tbuilder.Append(Chr(Me.AcceptWildcardcall))
        tbuilder.Append(Chr(Me.ScanningCallLength))
        tbuilder.Append(Chr(Me.LQAExchange))
        tbuilder.Append(Chr(Me.LQAExchangeMode))
        tbuilder.Append(Chr(CType(Me.LQADecayRate, Byte)))
        tbuilder.Append(Chr(CType(Me.LQAAveraging, Byte)))
        tbuilder.Append(Chr(CType(Me.BERThreshold, Byte)))
        tbuilder.Append(Chr(CType(Me.SinadThreshold, Byte)))
        tbuilder.Append(Chr(Me.SinadVsBER))
        tbuilder.Append(Chr(Me.GlobalAutomaticResponse))
        Dim tstring As String = tbuilder.ToString
        ' The array has one element per character, so with 19 appends it holds 19 bytes, indices 0
        ' to 18.
        Dim tarray(0 To tstring.Length - 1) As Byte
        For i As Integer = 0 To tstring.Length - 1
            ' Mid$ counts from 1, hence i + 1 to read the character for array index i.
            tarray(i) = CType(Asc(Mid$(tstring, i + 1, 1)), Byte)
        Next
        Return tarray
    End Function

    Public Sub populateWithData(ByRef Source() As Byte) Implements IFillData.populateWithData
        ' Source must hold at least 19 bytes, because indices 0 to 18 are read; a shorter array
        ' throws IndexOutOfRangeException partway through. If that happens, the settings read
        ' before the failing index have already been applied. Each value goes through its property
        ' setter, so for example a byte of 3 at index 0 raises DataConstraintError and ScanRate
        ' becomes TwoScansPerSecond.
        Me.ScanRate = CType(Source(0), e_ScanRate)
        ' Rebuilds the big-endian timeout: bytes 2 and 88 give (2 << 8) + 88 = 600. A result above
        ' 600, such as bytes 3 and 0 giving 768, is replaced by the default of 180.
        Me.ActivityTimeout = (CType(Source(1), Integer) << 8) + Source(2)
        Me.RetriesPerScanField = Source(3)
        Me.CallRetryLimit = Source(4)
        Me.AutomaticTransmit = CType(Source(5), e_AutomaticTransmit)
        Me.ListenTime = Source(6)
        Me.AcceptAnycall = CType(Source(7), e_DisableEnable)
        Me.AcceptAllcall = CType(Source(8), e_DisableEnable)
        Me.AcceptWildcardcall = CType(Source(9), e_DisableEnable)
        Me.ScanningCallLength = Source(10)
        Me.LQAExchange = CType(Source(11), e_DisableEnable)
        Me.LQAExchangeMode = CType(Source(12), e_LQAExchangeMode)
        Me.LQADecayRate = Source(13)
        Me.LQAAveraging = Source(14)
        Me.BERThreshold = Source(15)
        Me.SinadThreshold = Source(16)
        Me.SinadVsBER = CType(Source(17), e_SinadVsBER)
        Me.GlobalAutomaticResponse = CType(Source(18), e_GlobalAutomaticResponse)
    End Sub


    ''' <summary>
    ''' Only the two defined scan rates are accepted; anything else is reported and becomes
    ''' TwoScansPerSecond.
    ''' </summary>
    Public Property ScanRate() As e_ScanRate
        Get
            Return m_ScanRate
        End Get
        Set(ByVal value As e_ScanRate)
            If Not (value = e_ScanRate.FiveScansPerSecond Or value = e_ScanRate.TwoScansPerSecond) Then
                RaiseEvent DataConstraintError("SystemSettings.ScanRate", value, CStr(e_ScanRate.TwoScansPerSecond))
                value = e_ScanRate.TwoScansPerSecond
            End If
            m_ScanRate = value
        End Set
    End Property

    Public Property ActivityTimeout() As Integer
        Get
            Return m_ActivityTimeout
        End Get
        Set(ByVal value As Integer)
            ' Both ends are checked because Integer can be negative. The upper limit of 600 also
            ' keeps the value small enough for the two bytes used by extractData.
            If (value < 0) Or (value > 600) Then
                RaiseEvent DataConstraintError("SystemSettings.ActivityTimeout", value, CStr(m_DefaultActivityTimeout))
                value = m_DefaultActivityTimeout
            End If
            m_ActivityTimeout = value
        End Set
    End Property

    Public Property RetriesPerScanField() As Byte
        Get
            Return m_RetriesPerScanField
        End Get
        Set(ByVal value As Byte)
            ' Byte cannot be negative, so only the upper bound is checked; the valid range is 0 to
            ' 99.
            If (value > 99) Then
                RaiseEvent DataConstraintError("SystemSettings.RetriesPerScanField", value, CStr(0))
                value = m_DefaultRetriesPerScanField
            End If
            m_RetriesPerScanField = value
        End Set
    End Property

    Public Property CallRetryLimit() As Byte
        Get
            Return m_CallRetryLimit
        End Get
        Set(ByVal value As Byte)
            ' A rejected value, such as 120, is reported and replaced by 50.
            If (value > 99) Then
                RaiseEvent DataConstraintError("SystemSettings.CallRetryLimit", value, CStr(m_DefaultCallRetryLimit))
                value = m_DefaultCallRetryLimit
            End If
            m_CallRetryLimit = value
        End Set
    End Property

    Public Property AutomaticTransmit() As e_AutomaticTransmit
        Get
            Return m_AutomaticTransmit
        End Get
        Set(ByVal value As e_AutomaticTransmit)
            If Not (value = e_AutomaticTransmit.Disable Or value = e_AutomaticTransmit.Enable) Then
                RaiseEvent DataConstraintError("SystemSettings.AutomaticTransmit", value, CStr(e_AutomaticTransmit.Enable))
                value = m_DefaultAutomaticTransmit
            End If
            m_AutomaticTransmit = value
        End Set
    End Property

    Public Property ListenTime() As Byte
        Get
            Return m_ListenTime
        End Get
        Set(ByVal value As Byte)
            ' The replacement 5 is written as a literal, but it equals m_DefaultListenTime, so it
            ' matches the default named in the event.
            If (value > 99) Then
                RaiseEvent DataConstraintError("SystemSettings.ListenTime", value, CStr(m_DefaultListenTime))
                value = 5
            End If
            m_ListenTime = value
        End Set
    End Property

    Public Property AcceptAnycall() As e_DisableEnable
        Get
            Return m_AcceptAnycall
        End Get
        Set(ByVal value As e_DisableEnable)
            ' Each accept setting takes only Disable (1) or Enable (2); any other value, including
            ' 0, falls back to Enable.
            If Not (value = e_DisableEnable.Disable Or value = e_DisableEnable.Enable) Then
                RaiseEvent DataConstraintError("SystemSettings.AcceptAnycall", value, CStr(e_DisableEnable.Enable))
                value = e_DisableEnable.Enable
            End If
            m_AcceptAnycall = value
        End Set
    End Property

    Public Property AcceptAllcall() As e_DisableEnable
        Get
            Return m_AcceptAllcall
        End Get
        Set(ByVal value As e_DisableEnable)
            If Not (value = e_DisableEnable.Disable Or value = e_DisableEnable.Enable) Then
                RaiseEvent DataConstraintError("SystemSettings.AcceptAllcall", value, CStr(e_DisableEnable.Enable))
                value = e_DisableEnable.Enable
            End If
            m_AcceptAllcall = value
        End Set
    End Property

    Public Property AcceptWildcardcall() As e_DisableEnable
        Get
            Return m_AcceptWildcardcall
        End Get
        Set(ByVal value As e_DisableEnable)
            If Not (value = e_DisableEnable.Disable Or value = e_DisableEnable.Enable) Then
                RaiseEvent DataConstraintError("SystemSettings.AcceptWildcardcall", value, CStr(e_DisableEnable.Enable))
                value = e_DisableEnable.Enable
            End If
            m_AcceptWildcardcall = value
        End Set
    End Property

    Public Property ScanningCallLength() As Byte
        Get
            Return m_ScanningCallLength
        End Get
        Set(ByVal value As Byte)
            ' Widening to Integer before comparing gives the same result as the Byte comparisons
            ' in the other setters; the valid range is 0 to 99.
            If CType(value, Integer) > 99 Then
                RaiseEvent DataConstraintError("SystemSettings.ScanningCallLength", value, CStr(m_DefaultScanningCallLength))
                value = m_DefaultScanningCallLength
            End If
            m_ScanningCallLength = value
        End Set
    End Property

    Public Property LQAExchange() As e_DisableEnable
        Get
            Return m_LQAExchange
        End Get
        Set(ByVal value As e_DisableEnable)
            ' Only Disable or Enable is accepted; anything else is reported and becomes Enable.
            If Not (value = e_DisableEnable.Disable Or value = e_DisableEnable.Enable) Then
                RaiseEvent DataConstraintError("SystemSettings.LQAExchange", value, CStr(e_DisableEnable.Enable))
                value = e_DisableEnable.Enable
            End If
            m_LQAExchange = value
        End Set
    End Property

    Public Property LQAExchangeMode() As e_LQAExchangeMode
        Get
            Return m_LQAExchangeMode
        End Get
        Set(ByVal value As e_LQAExchangeMode)
            ' Only the two defined modes are accepted; any other value is reported and becomes
            ' ReturnImmediateMeasurement.
            If Not (value = e_LQAExchangeMode.ReturnImmediateMeasurement Or value = e_LQAExchangeMode.ReturnValueFromLQAMemory) Then
                RaiseEvent DataConstraintError("SystemSettings.LQAExchangeMode", value, CStr(e_LQAExchangeMode.ReturnImmediateMeasurement))
                value = e_LQAExchangeMode.ReturnImmediateMeasurement
            End If
            m_LQAExchangeMode = value
        End Set
    End Property

    Public Property LQADecayRate() As Byte
        Get
            Return m_LQADecayRate
        End Get
        Set(ByVal value As Byte)
            ' Valid range is 0 to 6; for example 7 is reported and becomes 3.
            If (value > 6) Then
                RaiseEvent DataConstraintError("SystemSettings.LQADecayRate", value, CStr(m_DefaultLQADecayRate))
                value = m_DefaultLQADecayRate
            End If
            m_LQADecayRate = value
        End Set
    End Property

    Public Property LQAAveraging() As Byte
        Get
            Return m_LQAAveraging
        End Get
        Set(ByVal value As Byte)
            ' Valid range is 0 to 3; a rejected value becomes 2.
            If (value > 3) Then
                RaiseEvent DataConstraintError("SystemSettings.LQAAveraging", value, CStr(m_DefaultLQAAveraging))
                value = m_DefaultLQAAveraging
            End If
            m_LQAAveraging = value
        End Set
    End Property

    Public Property BERThreshold() As Byte
        Get
            Return m_BERThreshold
        End Get
        Set(ByVal value As Byte)
            ' Valid range is 0 to 30, and the default of 30 sits at the top of that range.
            If (value > 30) Then
                RaiseEvent DataConstraintError("SystemSettings.BERThreshold", value, CStr(m_DefaultBERThreshold))
                value = m_DefaultBERThreshold
            End If
            m_BERThreshold = value
        End Set
    End Property

    Public Property SinadThreshold() As Byte
        Get
            Return m_SinadThreshold
        End Get
        Set(ByVal value As Byte)
            ' Shares the 0 to 30 range with BERThreshold but falls back to 6.
            If (value > 30) Then
                RaiseEvent DataConstraintError("SystemSettings.SinadThreshold", value, CStr(m_DefaultSinadThreshold))
                value = m_DefaultSinadThreshold
            End If
            m_SinadThreshold = value
        End Set
    End Property

    Public Property SinadVsBER() As e_SinadVsBER
        Get
            Return m_SinadVsBER
        End Get
        Set(ByVal value As e_SinadVsBER)
            ' All four enum members, 1 to 4, are accepted; any other value is reported and becomes
            ' Sinad.
            If Not (value = e_SinadVsBER.None Or value = e_SinadVsBER.BER Or value = e_SinadVsBER.Sinad Or value = e_SinadVsBER.Both) Then
                RaiseEvent DataConstraintError("SystemSettings.SinadVsBER", value, CStr(e_SinadVsBER.Sinad))
                value = e_SinadVsBER.Sinad
            End If
            m_SinadVsBER = value
        End Set
    End Property

    Public Property GlobalAutomaticResponse() As e_GlobalAutomaticResponse
        Get
            ' Reads the same backing field the setter writes; the Me. prefix changes nothing.
            Return Me.m_GlobalAutomaticResponse
        End Get
        Set(ByVal value As e_GlobalAutomaticResponse)
            ' An invalid value becomes m_DefaultGlobalAutomaticResponse, which the event reports
            ' as the default.
            If Not (value = e_GlobalAutomaticResponse.Disable Or value = e_GlobalAutomaticResponse.Enable Or value = e_GlobalAutomaticResponse.IndividuallyPreset) Then
                ' The event receives the setting's name, the rejected value and the default as
                ' strings, before the substitution happens on the next line.
                RaiseEvent DataConstraintError("SystemSettings.GlobalAutomaticResponse", value, CStr(m_DefaultGlobalAutomaticResponse))
                value = m_DefaultGlobalAutomaticResponse
            End If
            Me.m_GlobalAutomaticResponse = value

        End Set
    End Property

End Class
