' ChannelInfoShell copies a ChannelInfo's values into plain public fields, a snapshot that keeps
' no link back to its source. The Transceiver and Parent references are taken as they stand. Only
' the label number goes through a property.
Namespace BLL.Channel

Public Class ChannelInfoShell

    ''' <summary>
    ''' Only reads from the source, even though it is passed ByRef; the caller's variable is never
    ''' reassigned.
    ''' </summary>
    Public Sub New(ByRef SourceChannelInfo As ChannelInfo)
        Transceiver = SourceChannelInfo.Transceiver
        Parent = SourceChannelInfo.Parent
        ChannelNumber = SourceChannelInfo.ChannelNumber
        RXFrequency = SourceChannelInfo.RXFrequency
        TXFrequency = SourceChannelInfo.TXFrequency
        Mode = SourceChannelInfo.Mode
        SelcallType = SourceChannelInfo.SelcallType
        PowerSelect = SourceChannelInfo.PowerSelect
        IsAntenna2 = SourceChannelInfo.IsAntenna2
        IsEmergencyChannel = SourceChannelInfo.IsEmergencyChannel
        IsModeOverride = SourceChannelInfo.IsModeOverride
        IsTxInhibit = SourceChannelInfo.IsTxInhibit
        IsChannelValid = SourceChannelInfo.IsChannelValid
        IsDuplexChannel = SourceChannelInfo.IsDuplexChannel
        IsPreprogrammedChannel = SourceChannelInfo.IsPreprogrammedChannel
        ' Written to the backing field directly; the property setter does nothing beyond this same
        ' assignment.
        m_ChannelLabelNumber = SourceChannelInfo.ChannelLabelNumber
    End Sub

    Public Transceiver As BLL.Transceiver.TransceiverInfo
    Public Parent As ChannelInfoCollection
    Public ChannelNumber As Long
    Public RXFrequency As Long
    Public TXFrequency As Long
    Public Mode As Integer
    Public SelcallType As Integer
    Public PowerSelect As Integer
    Public IsAntenna2 As Boolean
    Public IsEmergencyChannel As Boolean
    Public IsModeOverride As Boolean
    Public IsTxInhibit As Boolean
    Public IsChannelValid As Boolean
    Public IsDuplexChannel As Boolean
    Public IsPreprogrammedChannel As Boolean

    Private m_ChannelLabelNumber As Integer
    ''' <summary>
    ''' Unlike the fields above, this is a property. Property-based tools such as data binding can
    ''' see it, but they do not see plain fields.
    ''' </summary>
    Public Property ChannelLabelNumber() As Integer
        Get
            Return m_ChannelLabelNumber
        End Get
        Set(ByVal Value As Integer)
            m_ChannelLabelNumber = Value
        End Set
    End Property
End Class

End Namespace
