' Stand-in for System.Data.OleDb.OleDbDataReader of the Jet engine: reads the rows of the SQLite
' statement (Mono.Data.Sqlite) and hands each value back as Jet's .NET type, chosen from the
' column's declared type: Long Integer and autonumber as Integer, Yes/No as Boolean, Double, Date,
' GUID (stored as text) as Guid, text as String.
Option Strict On
Option Explicit On

Imports System.Data.Common
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader

        Private m_Connection As OleDbConnection
        Private m_Command As SqliteCommand
        Private m_Inner As SqliteDataReader
        Private m_Behavior As CommandBehavior
        Private m_Closed As Boolean
        Private m_Types As Type()

        Friend Sub New(ByVal connection As OleDbConnection, ByVal command As SqliteCommand, ByVal inner As SqliteDataReader, ByVal behavior As CommandBehavior)
            m_Connection = connection
            m_Command = command
            m_Inner = inner
            m_Behavior = behavior
            LoadTypes()
        End Sub

        Private Sub LoadTypes()
            ReDim m_Types(m_Inner.FieldCount - 1)
            For i As Integer = 0 To m_Types.Length - 1
                m_Types(i) = JetSql.ClrType(m_Inner.GetDataTypeName(i))
            Next
        End Sub

#Region "Reading"
        Public Overrides Function Read() As Boolean
            Try
                Return m_Inner.Read()
            Catch ex As SqliteException
                Throw OleDbException.Wrap(ex)
            End Try
        End Function

        Public Overrides Function NextResult() As Boolean
            Try
                Dim more As Boolean = m_Inner.NextResult()
                If more Then LoadTypes()
                Return more
            Catch ex As SqliteException
                Throw OleDbException.Wrap(ex)
            End Try
        End Function

        Public Overrides Sub Close()
            If m_Closed Then Return
            m_Closed = True
            m_Inner.Close()
            m_Command.Dispose()
            If (m_Behavior And CommandBehavior.CloseConnection) <> 0 Then m_Connection.Close()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides ReadOnly Property IsClosed() As Boolean
            Get
                Return m_Closed
            End Get
        End Property

        Public Overrides ReadOnly Property Depth() As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected() As Integer
            Get
                Return m_Inner.RecordsAffected
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows() As Boolean
            Get
                Return m_Inner.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount() As Integer
            Get
                Return m_Types.Length
            End Get
        End Property

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return m_Inner.GetName(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            For i As Integer = 0 To m_Types.Length - 1
                If String.Equals(m_Inner.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Throw New IndexOutOfRangeException(name)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return "DBTYPE_" & JetSql.OleDbTypeOf(GetFieldType(ordinal)).ToString().ToUpperInvariant()
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            If m_Types(ordinal) IsNot Nothing Then Return m_Types(ordinal)
            ' An expression: Jet has no 64-bit numbers, so SQLite's integers come back as Integer.
            Dim t As Type = m_Inner.GetFieldType(ordinal)
            If t Is GetType(Long) Then Return GetType(Integer)
            Return t
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return m_Inner.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Try
                If m_Inner.IsDBNull(ordinal) Then Return DBNull.Value
                Dim target As Type = m_Types(ordinal)
                If target Is Nothing Then
                    Dim raw As Object = m_Inner.GetValue(ordinal)
                    If TypeOf raw Is Long AndAlso CLng(raw) >= Integer.MinValue AndAlso CLng(raw) <= Integer.MaxValue Then Return CInt(raw)
                    Return raw
                End If
                If target Is GetType(DateTime) Then
                    Dim d As Object = m_Inner.GetValue(ordinal)
                    If TypeOf d Is DateTime Then Return d
                    Return Convert.ToDateTime(d, CultureInfo.InvariantCulture)
                End If
                Dim v As Object = m_Inner.GetValue(ordinal)
                If v.GetType() Is target Then Return v
                If target Is GetType(Guid) Then Return New Guid(Convert.ToString(v, CultureInfo.InvariantCulture))
                If target Is GetType(Boolean) Then Return Convert.ToDouble(v, CultureInfo.InvariantCulture) <> 0
                Return Convert.ChangeType(v, target, CultureInfo.InvariantCulture)
            Catch ex As SqliteException
                Throw OleDbException.Wrap(ex)
            End Try
        End Function

        Public Overrides Function GetValues(ByVal values As Object()) As Integer
            Dim n As Integer = Math.Min(values.Length, FieldCount)
            For i As Integer = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        ''' <summary>
        ''' Each typed getter here converts whatever GetValue returns through Convert. GetInt32 on a
        ''' Double 2.5 returns 2, and text "True" passed to GetBoolean returns True. OleDb's typed
        ''' getters do no conversion and throw InvalidCastException unless the column already holds
        ''' that type.
        ''' </summary>
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return Convert.ToChar(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As DateTime
            Return Convert.ToDateTime(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Dim v As Object = GetValue(ordinal)
            If TypeOf v Is Guid Then Return DirectCast(v, Guid)
            Return New Guid(Convert.ToString(v, CultureInfo.InvariantCulture))
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return DirectCast(GetValue(ordinal), String)
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Dim data As Byte() = DirectCast(GetValue(ordinal), Byte())
            If buffer Is Nothing Then Return data.Length
            Dim n As Integer = CInt(Math.Max(0, Math.Min(length, data.Length - dataOffset)))
            Array.Copy(data, dataOffset, buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Char(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Dim data As String = GetString(ordinal)
            If buffer Is Nothing Then Return data.Length
            Dim n As Integer = CInt(Math.Max(0, Math.Min(length, data.Length - dataOffset)))
            data.CopyTo(CInt(dataOffset), buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me, (m_Behavior And CommandBehavior.CloseConnection) <> 0)
        End Function
#End Region

        ''' <summary>
        ''' The column schema (FillSchema, the command builder): SQLite's, with Jet's .NET types and
        ''' OleDbType codes, no catalog name, every base column writable, Yes/No columns taking Null
        ''' (a Null stores False).
        ''' </summary>
        Public Overrides Function GetSchemaTable() As DataTable
            Dim schema As DataTable
            Try
                schema = m_Inner.GetSchemaTable().Copy()
            Catch ex As SqliteException
                Throw OleDbException.Wrap(ex)
            End Try
            For Each col As DataColumn In schema.Columns
                col.ReadOnly = False
            Next
            For Each row As DataRow In schema.Rows
                Dim ordinal As Integer = Convert.ToInt32(row("ColumnOrdinal"), CultureInfo.InvariantCulture)
                Dim t As Type = If(ordinal < m_Types.Length, GetFieldType(ordinal), JetSql.ClrType(Convert.ToString(row("DataTypeName"), CultureInfo.InvariantCulture)))
                If t Is Nothing Then Continue For
                row("DataType") = t
                row("ProviderType") = CInt(JetSql.OleDbTypeOf(t))
                row("BaseCatalogName") = DBNull.Value
                row("IsReadOnly") = False
                If t Is GetType(Boolean) Then row("AllowDBNull") = True
            Next
            Return schema
        End Function

    End Class

End Namespace
