' Stand-in for CSLA 1.x, written from its callers in ALEGui and ALELibrary.
' The validation rules an object currently breaks: a business object is valid while none is broken.

<Serializable()> _
Public Class BrokenRules

    ' Rule name -> description, in the order the rules were broken.
    Private m_Rules As New System.Collections.Specialized.OrderedDictionary

    ''' <summary>
    ''' Records the rule as broken when IsBroken is True and clears it when False.
    ''' </summary>
    Public Sub Assert(ByVal Rule As String, ByVal Description As String, ByVal IsBroken As Boolean)
        If IsBroken Then
            m_Rules(Rule) = Description
        ElseIf m_Rules.Contains(Rule) Then
            m_Rules.Remove(Rule)
        End If
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return m_Rules.Count
        End Get
    End Property

    ''' <summary>
    ''' The descriptions of the broken rules, one a line.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb As New System.Text.StringBuilder
        For Each description As String In m_Rules.Values
            If sb.Length > 0 Then sb.Append(vbCrLf)
            sb.Append(description)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' A copy for the edit snapshots of the owning object.
    ''' </summary>
    Friend Function Clone() As BrokenRules
        Dim copy As New BrokenRules
        For Each entry As DictionaryEntry In m_Rules
            copy.m_Rules.Add(entry.Key, entry.Value)
        Next
        Return copy
    End Function

End Class
