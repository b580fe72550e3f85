Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.OleDb

''' <summary>
''' Keeps parameter sets built once for a command text, keyed by connection string and command
''' text, so that a DAL class builds each set only on its first use. Callers always get copies,
''' so values set on one command never reach another.
''' </summary>
Public NotInheritable Class OleDbHelperParameterCache

    ' Shared by every DAL instance and thread, so all access goes through the synchronized wrapper
    Private Shared m_ParamCache As Hashtable = Hashtable.Synchronized(New Hashtable)

    ' Only shared members; no instances
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Stores the given parameters for the command text on this connection string, replacing a
    ''' set stored before under the same key.
    ''' </summary>
    Public Shared Sub CacheParameterSet(ByVal ConnectionString As String, ByVal CommandText As String, ByVal ParamArray CommandParameters() As OleDbParameter)
        m_ParamCache(CacheKey(ConnectionString, CommandText)) = CommandParameters
    End Sub 'CacheParameterSet

    ''' <summary>
    ''' Returns copies of the parameters cached for the command text on this connection string,
    ''' or Nothing when no set has been cached yet.
    ''' </summary>
    Public Shared Function GetCachedParameterSet(ByVal ConnectionString As String, ByVal CommandText As String) As OleDbParameter()
        Dim CachedParameters As OleDbParameter() = CType(m_ParamCache(CacheKey(ConnectionString, CommandText)), OleDbParameter())
        If CachedParameters Is Nothing Then
            Return Nothing
        End If
        Return CloneParameters(CachedParameters)
    End Function 'GetCachedParameterSet

    Private Shared Function CacheKey(ByVal ConnectionString As String, ByVal CommandText As String) As String
        Return ConnectionString & ":" & CommandText
    End Function 'CacheKey

    ' Deep copy of a parameter set: name, type, size, source column, direction, version and value
    Private Shared Function CloneParameters(ByVal OriginalParameters As OleDbParameter()) As OleDbParameter()
        Dim ClonedParameters As OleDbParameter() = New OleDbParameter(OriginalParameters.Length - 1) {}
        Dim i As Integer
        For i = 0 To OriginalParameters.Length - 1
            Dim Original As OleDbParameter = OriginalParameters(i)
            If Not Original Is Nothing Then
                ClonedParameters(i) = New OleDbParameter(Original.ParameterName, Original.OleDbType, Original.Size, Original.SourceColumn)
                ClonedParameters(i).Direction = Original.Direction
                ClonedParameters(i).SourceVersion = Original.SourceVersion
                ClonedParameters(i).Value = Original.Value
            End If
        Next
        Return ClonedParameters
    End Function 'CloneParameters

End Class 'OleDbHelperParameterCache
