' Stand-in for System.Data.OleDb.OleDbConnection of the Jet engine ("Provider=Microsoft.Jet.
' OLEDB.4.0;Data Source=..."): the work is handed to SQLite through Mono.Data.Sqlite. A "Jet" file
' here is a SQLite file, whatever its extension. Opening never creates a file, turns foreign keys
' on (so the relationships cascade) and keeps @@IDENTITY for this connection alone.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection

        Private m_ConnectionString As String = String.Empty
        Private m_State As ConnectionState = ConnectionState.Closed
        Private m_Inner As SqliteConnection
        Private m_Transaction As OleDbTransaction
        Private m_LastIdentity As Integer

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            MyBase.New()
            Me.ConnectionString = connectionString
        End Sub

#Region "Properties"
        Public Overrides Property ConnectionString() As String
            Get
                Return m_ConnectionString
            End Get
            Set(ByVal value As String)
                If m_State <> ConnectionState.Closed Then Throw New InvalidOperationException("Not allowed to change the 'ConnectionString' property. The connection's current state is open.")
                m_ConnectionString = If(value, String.Empty)
            End Set
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return String.Empty
            End Get
        End Property

        ''' <summary>The file named by Data Source, as written in the connection string.</summary>
        Public Overrides ReadOnly Property DataSource() As String
            Get
                Return If(Setting("Data Source"), String.Empty)
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                If m_State <> ConnectionState.Open Then Throw New InvalidOperationException("Invalid operation. The connection is closed.")
                Return m_Inner.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                Return m_State
            End Get
        End Property

        Friend ReadOnly Property Inner() As SqliteConnection
            Get
                Return m_Inner
            End Get
        End Property

        Friend ReadOnly Property CurrentTransaction() As OleDbTransaction
            Get
                Return m_Transaction
            End Get
        End Property

        ''' <summary>The last autonumber made by an insert on this connection (0 before any).</summary>
        Friend ReadOnly Property LastIdentity() As Integer
            Get
                Return m_LastIdentity
            End Get
        End Property
#End Region

#Region "Open and close"
        Public Overrides Sub Open()
            If m_State <> ConnectionState.Closed Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            If String.IsNullOrEmpty(m_ConnectionString) Then Throw New InvalidOperationException("The ConnectionString property has not been initialized.")
            Dim path As String = FilePath()
            If path.Length = 0 OrElse Not File.Exists(path) Then Throw New OleDbException("Could not find file '" & DataSource & "'.")
            If New FileInfo(path).Length = 0 Then Throw New OleDbException("Unrecognized database format '" & DataSource & "'.")

            Dim builder As New SqliteConnectionStringBuilder
            builder.DataSource = path
            builder.FailIfMissing = True
            builder.Version = 3
            builder.DefaultTimeout = 30
            Dim inner As New SqliteConnection(builder.ConnectionString)
            Try
                inner.Open()
                JetSql.Exec(inner, "PRAGMA foreign_keys = ON")
                Using cmd As New SqliteCommand("SELECT count(*) FROM sqlite_master", inner)
                    cmd.ExecuteScalar()
                End Using
            Catch ex As SqliteException
                inner.Dispose()
                Throw New OleDbException("Unrecognized database format '" & DataSource & "'.", ex)
            End Try
            m_Inner = inner
            m_LastIdentity = 0
            m_State = ConnectionState.Open
            OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        Public Overrides Sub Close()
            If m_State = ConnectionState.Closed Then Return
            If m_Transaction IsNot Nothing Then m_Transaction.Dispose()
            m_Inner.Close()
            m_Inner.Dispose()
            m_Inner = Nothing
            m_State = ConnectionState.Closed
            OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>Jet has one database per connection; there is no other to change to.</summary>
        Public Overrides Sub ChangeDatabase(ByVal value As String)
            Throw New InvalidOperationException("The Microsoft Jet OLE DB provider does not support changing the database.")
        End Sub
#End Region

#Region "Commands and transactions"
        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand(String.Empty, Me)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        Public Shadows Function BeginTransaction() As OleDbTransaction
            Return BeginTransaction(IsolationLevel.ReadCommitted)
        End Function

        Public Shadows Function BeginTransaction(ByVal isolationLevel As IsolationLevel) As OleDbTransaction
            If m_State <> ConnectionState.Open Then Throw New InvalidOperationException("BeginTransaction requires an open and available Connection. The connection's current state is closed.")
            If m_Transaction IsNot Nothing Then Throw New InvalidOperationException("OleDbConnection does not support parallel transactions.")
            ' SQLite knows deferred (read committed) and immediate (serializable) transactions.
            Dim level As IsolationLevel = If(isolationLevel = IsolationLevel.Serializable, IsolationLevel.Serializable, IsolationLevel.ReadCommitted)
            Try
                m_Transaction = New OleDbTransaction(Me, m_Inner.BeginTransaction(level), If(isolationLevel = IsolationLevel.Unspecified, IsolationLevel.ReadCommitted, isolationLevel))
            Catch ex As SqliteException
                Throw OleDbException.Wrap(ex)
            End Try
            Return m_Transaction
        End Function

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return BeginTransaction(isolationLevel)
        End Function

        Friend Sub EndTransaction(ByVal transaction As OleDbTransaction)
            If m_Transaction Is transaction Then m_Transaction = Nothing
        End Sub

        ''' <summary>
        ''' After an insert: when the table has an autonumber, @@IDENTITY of this connection becomes
        ''' the number just given out (inserts into other tables leave it as it was).
        ''' </summary>
        Friend Sub NoteInsert(ByVal table As String)
            If String.IsNullOrEmpty(table) Then Return
            Using cmd As New SqliteCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @n COLLATE NOCASE", m_Inner)
                cmd.Parameters.Add(New SqliteParameter("@n", table))
                Dim sql As Object = cmd.ExecuteScalar()
                If sql Is Nothing OrElse TypeOf sql Is DBNull Then Return
                If CStr(sql).IndexOf("AUTOINCREMENT", StringComparison.OrdinalIgnoreCase) < 0 Then Return
                cmd.CommandText = "SELECT last_insert_rowid()"
                cmd.Parameters.Clear()
                m_LastIdentity = Convert.ToInt32(cmd.ExecuteScalar(), CultureInfo.InvariantCulture)
            End Using
        End Sub

#End Region

#Region "Schema"
        ''' <summary>
        ''' Tables (restrictions: catalog, schema, table name, table type) and Columns (catalog,
        ''' schema, table name, column name) of the open database. Names compare without case, as
        ''' in Jet.
        ''' </summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            If m_State <> ConnectionState.Open Then Throw New InvalidOperationException("GetOleDbSchemaTable requires an open and available Connection. The connection's current state is closed.")
            Dim tableName As String = Restriction(restrictions, 2)
            Try
                If schema = OleDbSchemaGuid.Tables Then
                    Dim tableType As String = Restriction(restrictions, 3)
                    Dim dt As New DataTable("Tables")
                    dt.Locale = CultureInfo.InvariantCulture
                    dt.Columns.Add("TABLE_CATALOG", GetType(String))
                    dt.Columns.Add("TABLE_SCHEMA", GetType(String))
                    dt.Columns.Add("TABLE_NAME", GetType(String))
                    dt.Columns.Add("TABLE_TYPE", GetType(String))
                    dt.Columns.Add("TABLE_GUID", GetType(Guid))
                    dt.Columns.Add("DESCRIPTION", GetType(String))
                    dt.Columns.Add("TABLE_PROPID", GetType(Long))
                    dt.Columns.Add("DATE_CREATED", GetType(DateTime))
                    dt.Columns.Add("DATE_MODIFIED", GetType(DateTime))
                    For Each entry As KeyValuePair(Of String, String) In ListTables()
                        If tableName IsNot Nothing AndAlso Not String.Equals(entry.Key, tableName, StringComparison.OrdinalIgnoreCase) Then Continue For
                        If tableType IsNot Nothing AndAlso Not String.Equals(entry.Value, tableType, StringComparison.OrdinalIgnoreCase) Then Continue For
                        Dim row As DataRow = dt.NewRow()
                        row("TABLE_NAME") = entry.Key
                        row("TABLE_TYPE") = entry.Value
                        dt.Rows.Add(row)
                    Next
                    Return dt
                ElseIf schema = OleDbSchemaGuid.Columns Then
                    Dim columnName As String = Restriction(restrictions, 3)
                    Dim dt As New DataTable("Columns")
                    dt.Locale = CultureInfo.InvariantCulture
                    dt.Columns.Add("TABLE_CATALOG", GetType(String))
                    dt.Columns.Add("TABLE_SCHEMA", GetType(String))
                    dt.Columns.Add("TABLE_NAME", GetType(String))
                    dt.Columns.Add("COLUMN_NAME", GetType(String))
                    dt.Columns.Add("ORDINAL_POSITION", GetType(Long))
                    dt.Columns.Add("COLUMN_HASDEFAULT", GetType(Boolean))
                    dt.Columns.Add("COLUMN_DEFAULT", GetType(String))
                    dt.Columns.Add("IS_NULLABLE", GetType(Boolean))
                    dt.Columns.Add("DATA_TYPE", GetType(Integer))
                    dt.Columns.Add("CHARACTER_MAXIMUM_LENGTH", GetType(Long))
                    dt.Columns.Add("DESCRIPTION", GetType(String))
                    For Each entry As KeyValuePair(Of String, String) In ListTables()
                        If tableName IsNot Nothing AndAlso Not String.Equals(entry.Key, tableName, StringComparison.OrdinalIgnoreCase) Then Continue For
                        Using cmd As New SqliteCommand("PRAGMA table_info(" & JetSql.Quote(entry.Key) & ")", m_Inner)
                            Using r As SqliteDataReader = cmd.ExecuteReader()
                                While r.Read()
                                    Dim name As String = Convert.ToString(r.GetValue(1), CultureInfo.InvariantCulture)
                                    If name = JetSql.EmptyTableColumn Then Continue While
                                    If columnName IsNot Nothing AndAlso Not String.Equals(name, columnName, StringComparison.OrdinalIgnoreCase) Then Continue While
                                    Dim declared As String = Convert.ToString(r.GetValue(2), CultureInfo.InvariantCulture)
                                    Dim clr As Type = If(JetSql.ClrType(declared), GetType(String))
                                    Dim row As DataRow = dt.NewRow()
                                    row("TABLE_NAME") = entry.Key
                                    row("COLUMN_NAME") = name
                                    row("ORDINAL_POSITION") = Convert.ToInt64(r.GetValue(0), CultureInfo.InvariantCulture) + 1
                                    row("COLUMN_HASDEFAULT") = Not r.IsDBNull(4)
                                    If Not r.IsDBNull(4) Then row("COLUMN_DEFAULT") = Convert.ToString(r.GetValue(4), CultureInfo.InvariantCulture)
                                    row("IS_NULLABLE") = Convert.ToInt32(r.GetValue(3), CultureInfo.InvariantCulture) = 0 OrElse clr Is GetType(Boolean)
                                    row("DATA_TYPE") = CInt(JetSql.OleDbTypeOf(clr))
                                    If clr Is GetType(String) Then
                                        Dim open As Integer = declared.IndexOf("("c)
                                        row("CHARACTER_MAXIMUM_LENGTH") = If(open > 0, Long.Parse(declared.Substring(open + 1, declared.IndexOf(")"c) - open - 1), CultureInfo.InvariantCulture), 0L)
                                    End If
                                    dt.Rows.Add(row)
                                End While
                            End Using
                        End Using
                    Next
                    Return dt
                End If
            Catch ex As SqliteException
                Throw OleDbException.Wrap(ex)
            End Try
            Throw New ArgumentException("The Microsoft Jet stand-in answers only the Tables and Columns schemas.", "schema")
        End Function

        ''' <summary>Name and Jet type (TABLE or VIEW) of every table of the database.</summary>
        Private Function ListTables() As List(Of KeyValuePair(Of String, String))
            Dim list As New List(Of KeyValuePair(Of String, String))
            Using cmd As New SqliteCommand("SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite\_%' ESCAPE '\' ORDER BY name", m_Inner)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        list.Add(New KeyValuePair(Of String, String)(r.GetString(0), r.GetString(1).ToUpperInvariant()))
                    End While
                End Using
            End Using
            Return list
        End Function

        Private Shared Function Restriction(ByVal restrictions As Object(), ByVal index As Integer) As String
            If restrictions Is Nothing OrElse restrictions.Length <= index Then Return Nothing
            Dim value As Object = restrictions(index)
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function
#End Region

#Region "Connection string"
        Private Function Setting(ByVal key As String) As String
            Dim builder As New DbConnectionStringBuilder
            builder.ConnectionString = m_ConnectionString
            Dim value As Object = Nothing
            If builder.TryGetValue(key, value) AndAlso value IsNot Nothing Then Return Convert.ToString(value, CultureInfo.InvariantCulture)
            Return Nothing
        End Function

        ''' <summary>The Data Source as a path of this machine (Windows separators turned round).</summary>
        Private Function FilePath() As String
            Dim path As String = DataSource.Trim()
            If path.Length = 0 Then Return path
            If IO.Path.DirectorySeparatorChar = "/"c Then path = path.Replace("\"c, "/"c)
            Return IO.Path.GetFullPath(path)
        End Function
#End Region

    End Class

End Namespace
