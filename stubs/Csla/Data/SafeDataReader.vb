' Stand-in for CSLA 1.x, written from its callers in ALEGui and ALELibrary.
' A data reader whose getters give an empty value (empty string, 0, False, Guid.Empty) for a
' NULL column instead of throwing.

Namespace Data

    Public Class SafeDataReader

        Private m_Reader As IDataReader

        Public Sub New(ByVal Reader As IDataReader)
            m_Reader = Reader
        End Sub

        Public Function Read() As Boolean
            Return m_Reader.Read
        End Function

        Public Sub Close()
            m_Reader.Close()
        End Sub

        Public Function GetString(ByVal i As Integer) As String
            If m_Reader.IsDBNull(i) Then Return String.Empty
            Return Convert.ToString(m_Reader.GetValue(i))
        End Function

        ''' <summary>
        ''' Any whole-number or Yes/No column reads as an Integer.
        ''' </summary>
        Public Function GetInt32(ByVal i As Integer) As Integer
            If m_Reader.IsDBNull(i) Then Return 0
            Return Convert.ToInt32(m_Reader.GetValue(i))
        End Function

        Public Function GetBoolean(ByVal i As Integer) As Boolean
            If m_Reader.IsDBNull(i) Then Return False
            Return Convert.ToBoolean(m_Reader.GetValue(i))
        End Function

        ''' <summary>
        ''' A GUID column may come back as a Guid or as its text.
        ''' </summary>
        Public Function GetGuid(ByVal i As Integer) As Guid
            If m_Reader.IsDBNull(i) Then Return Guid.Empty
            Dim value As Object = m_Reader.GetValue(i)
            If TypeOf value Is Guid Then Return DirectCast(value, Guid)
            Return New Guid(Convert.ToString(value))
        End Function

    End Class

End Namespace
