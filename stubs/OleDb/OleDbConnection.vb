' Stand-in for System.Data.OleDb.OleDbConnection of the Jet engine ("Provider=Microsoft.Jet.
' OLEDB.4.0;Data Source=..."): the work is handed to SQLite through Mono.Data.Sqlite. A "Jet" file
' here is a SQLite file, whatever its extension. Opening never creates a file, turns foreign keys
' on (so the relationships cascade) and keeps @@IDENTITY for this connection alone.
Option Strict On
Option Explicit On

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

        Public Sub New(ByVal connectionString As String)
            m_ConnectionString = connectionString
        End Sub

#Region "Properties"
        Public Overrides Property ConnectionString() As String
            Get
                Return m_ConnectionString
            End Get
            Set(ByVal value As String)
                m_ConnectionString = value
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
                Dim builder As New DbConnectionStringBuilder
                builder.ConnectionString = m_ConnectionString
                Return CStr(builder("Data Source"))
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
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
            Dim path As String = FilePath()
            If Not File.Exists(path) Then Throw New OleDbException("Could not find file '" & DataSource & "'.")
            If New FileInfo(path).Length = 0 Then Throw New OleDbException("Unrecognized database format '" & DataSource & "'.")

            Dim builder As New SqliteConnectionStringBuilder
            builder.DataSource = path
            Dim inner As New SqliteConnection(builder.ConnectionString)
            Try
                inner.Open()
                JetSql.Exec(inner, "PRAGMA foreign_keys = ON")
                JetSql.Exec(inner, "SELECT count(*) FROM sqlite_master")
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
        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand(String.Empty, Me)
        End Function

        Public Shadows Function BeginTransaction(ByVal isolationLevel As IsolationLevel) As OleDbTransaction
            ' SQLite knows deferred (read committed) and immediate (serializable) transactions.
            Dim level As IsolationLevel = If(isolationLevel = IsolationLevel.Serializable, IsolationLevel.Serializable, IsolationLevel.ReadCommitted)
            Try
                m_Transaction = New OleDbTransaction(Me, m_Inner.BeginTransaction(level), isolationLevel)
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
        ''' schema, table name, column name) of the open database, one row each with its TABLE_NAME
        ''' (and COLUMN_NAME). Names compare without case, as in Jet.
        ''' </summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            Dim tableName As Object = restrictions(2)
            Dim dt As New DataTable
            dt.Columns.Add("TABLE_NAME", GetType(String))
            Dim sql As String = "SELECT name FROM sqlite_master WHERE type = 'table' AND (@t IS NULL OR name = @t COLLATE NOCASE)"
            If schema = OleDbSchemaGuid.Columns Then
                dt.Columns.Add("COLUMN_NAME", GetType(String))
                sql = "SELECT m.name, c.name FROM sqlite_master m, pragma_table_info(m.name) c WHERE m.type = 'table' AND (@t IS NULL OR m.name = @t COLLATE NOCASE)" & _
                    " AND c.name <> '" & JetSql.EmptyTableColumn & "' AND (@c IS NULL OR c.name = @c COLLATE NOCASE)"
            End If
            Try
                Using cmd As New SqliteCommand(sql, m_Inner)
                    cmd.Parameters.Add(New SqliteParameter("@t", If(tableName, DBNull.Value)))
                    cmd.Parameters.Add(New SqliteParameter("@c", If(restrictions(3), DBNull.Value)))
                    Using r As SqliteDataReader = cmd.ExecuteReader()
                        While r.Read()
                            Dim row As DataRow = dt.NewRow()
                            For i As Integer = 0 To dt.Columns.Count - 1
                                row(i) = r.GetString(i)
                            Next
                            dt.Rows.Add(row)
                        End While
                    End Using
                End Using
            Catch ex As SqliteException
                Throw OleDbException.Wrap(ex)
            End Try
            Return dt
        End Function
#End Region

#Region "Connection string"
        ''' <summary>The Data Source as a path of this machine (Windows separators turned round).</summary>
        Private Function FilePath() As String
            Dim path As String = DataSource.Trim()
            If IO.Path.DirectorySeparatorChar = "/"c Then path = path.Replace("\"c, "/"c)
            Return IO.Path.GetFullPath(path)
        End Function
#End Region

    End Class

End Namespace
