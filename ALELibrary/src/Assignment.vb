' Abstract CSLA child base class carrying a slot position, -1 until set, for derived assignment
' types.
Imports CSLA
<Serializable()> Public MustInherit Class Assignment
    Inherits BusinessBase

#Region "Properties"
    Protected m_SlotPosition As Integer = -1
    Public Property SlotPosition() As Integer
        Get
            Return m_SlotPosition
        End Get
        Set(ByVal Value As Integer)
            ' Equal values return early, so setting the same value leaves the object clean.
            If SlotPosition = Value Then Exit Property
            m_SlotPosition = Value
            MarkDirty()
        End Set
    End Property

#End Region
#Region "Constructor"
    Protected Sub New()
        MarkAsChild()
    End Sub

#End Region
End Class
