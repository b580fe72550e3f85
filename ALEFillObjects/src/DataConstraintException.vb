''' <summary>
''' Reports a rejected value. The message joins the field name, "not within constraints", a carriage
''' return and the value in parentheses; DataValue returns that value as text.
''' </summary>
Public Class DataConstraintException
    Inherits ApplicationException

    Public Sub New(ByRef Data As String, ByRef Value As String)
        MyBase.New(Data & " not within constraints" & vbCr & "(" & Value & ")")
        m_DataValue = Value
    End Sub

    Private m_DataValue As String

    ''' <summary>
    ''' The rejected value, as text.
    ''' </summary>
    Public ReadOnly Property DataValue() As String
        Get
            Return m_DataValue
        End Get
    End Property

End Class
