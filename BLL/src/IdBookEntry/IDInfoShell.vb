' Holds a snapshot of an IdBookEntryInfo's transceiver, parent collection, label, selcall ID, self
' ID and two flags in public fields, which the constructor fills once.
Namespace BLL.IdBookEntry

    Public Class IDInfoShell
        Public Transceiver As BLL.Transceiver.TransceiverInfo
        Public Parent As IdBookEntryInfoCollection
        Public Label, SelcallID As String
        Public SelfID As Integer
        Public Fixed, PredialledSelcall As Boolean

        ''' <summary>
        ''' The values are read when the object is built, so later edits to the source entry do not
        ''' change Label, SelcallID, SelfID, Fixed or PredialledSelcall here.
        ''' </summary>
        Public Sub New(ByRef SourceIDInfo As IdBookEntryInfo)
            Transceiver = SourceIDInfo.Transceiver
            Parent = SourceIDInfo.Parent
            Label = SourceIDInfo.Label
            SelcallID = SourceIDInfo.SelcallID
            SelfID = SourceIDInfo.SelfID
            Fixed = SourceIDInfo.Fixed
            PredialledSelcall = SourceIDInfo.PredialledSelcall
        End Sub
    End Class

End Namespace
