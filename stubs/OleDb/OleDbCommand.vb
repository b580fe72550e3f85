' Stand-in for System.Data.OleDb.OleDbCommand of the Jet engine: the Jet SQL it holds is turned
' into SQLite SQL (JetSql) and run by Mono.Data.Sqlite on the connection's SQLite connection, the
' parameters bound by position. Errors of the engine surface as OleDbException.
Option Strict On
Option Explicit On

Imports System.Data.Common
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand

        Private m_CommandText As String = String.Empty
        Private m_CommandType As CommandType = CommandType.Text
        Private m_Timeout As Integer = 30
        Private m_Connection As OleDbConnection
        Private m_Transaction As OleDbTransaction
        Private ReadOnly m_Parameters As New OleDbParameterCollection
        Private m_UpdatedRowSource As UpdateRowSource = UpdateRowSource.Both
        Private m_DesignTimeVisible As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Me.CommandText = cmdText
            m_Connection = connection
        End Sub

#Region "Properties"
        Public Overrides Property CommandText() As String
            Get
                Return m_CommandText
            End Get
            Set(ByVal value As String)
                m_CommandText = If(value, String.Empty)
            End Set
        End Property

        Public Overrides Property CommandTimeout() As Integer
            Get
                Return m_Timeout
            End Get
            Set(ByVal value As Integer)
                ' Negative values are stored as given, unlike the real OleDbCommand, which throws
                ' ArgumentException for them.
                m_Timeout = value
            End Set
        End Property

        Public Overrides Property CommandType() As CommandType
            Get
                Return m_CommandType
            End Get
            Set(ByVal value As CommandType)
                ' Any value is kept and none is acted on, since the text always runs as SQL; the
                ' real OleDbCommand treats StoredProcedure and TableDirect text differently and
                ' rejects undefined values.
                m_CommandType = value
            End Set
        End Property

        Public Shadows Property Connection() As OleDbConnection
            Get
                Return m_Connection
            End Get
            Set(ByVal value As OleDbConnection)
                m_Connection = value
            End Set
        End Property

        Protected Overrides Property DbConnection() As DbConnection
            Get
                Return m_Connection
            End Get
            Set(ByVal value As DbConnection)
                m_Connection = DirectCast(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return m_Parameters
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return m_Parameters
            End Get
        End Property

        Public Shadows Property Transaction() As OleDbTransaction
            Get
                Return m_Transaction
            End Get
            Set(ByVal value As OleDbTransaction)
                m_Transaction = value
            End Set
        End Property

        Protected Overrides Property DbTransaction() As DbTransaction
            Get
                Return m_Transaction
            End Get
            Set(ByVal value As DbTransaction)
                m_Transaction = DirectCast(value, OleDbTransaction)
            End Set
        End Property

        Public Overrides Property DesignTimeVisible() As Boolean
            Get
                Return m_DesignTimeVisible
            End Get
            Set(ByVal value As Boolean)
                m_DesignTimeVisible = value
            End Set
        End Property

        Public Overrides Property UpdatedRowSource() As UpdateRowSource
            Get
                Return m_UpdatedRowSource
            End Get
            Set(ByVal value As UpdateRowSource)
                m_UpdatedRowSource = value
            End Set
        End Property
#End Region

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        ''' <summary>Each statement runs to its end before the call returns: there is nothing to cancel.</summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>Checks the SQL now.</summary>
        Public Overrides Sub Prepare()
            JetSql.Translate(m_CommandText)
        End Sub

#Region "Execution"
        Public Overrides Function ExecuteNonQuery() As Integer
            ' No check is made that Connection is set and open first, unlike the real
            ' OleDbCommand, which throws InvalidOperationException in those cases.
            Dim stmt As JetStatement = JetSql.Translate(m_CommandText)
            Try
                If stmt.Ddl IsNot Nothing Then
                    JetSql.ExecuteDdl(m_Connection.Inner, stmt.Ddl)
                    Return 0
                End If
                Using cmd As SqliteCommand = CreateInner(stmt)
                    Dim count As Integer = cmd.ExecuteNonQuery()
                    If stmt.Verb = "INSERT" AndAlso count > 0 Then m_Connection.NoteInsert(stmt.InsertTable)
                    Return If(stmt.Verb = "SELECT", -1, count)
                End Using
            Catch ex As SqliteException
                Throw OleDbException.Wrap(ex)
            End Try
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using reader As OleDbDataReader = ExecuteReader(CommandBehavior.Default)
                If reader.Read() AndAlso reader.FieldCount > 0 Then Return reader.GetValue(0)
                Return Nothing
            End Using
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Dim stmt As JetStatement = JetSql.Translate(m_CommandText)
            Try
                Dim cmd As SqliteCommand = CreateInner(stmt)
                Dim inner As SqliteDataReader
                Try
                    inner = cmd.ExecuteReader(behavior And Not CommandBehavior.CloseConnection)
                Catch
                    cmd.Dispose()
                    Throw
                End Try
                If stmt.Verb = "INSERT" AndAlso inner.RecordsAffected > 0 Then m_Connection.NoteInsert(stmt.InsertTable)
                Return New OleDbDataReader(m_Connection, cmd, inner, behavior)
            Catch ex As SqliteException
                Throw OleDbException.Wrap(ex)
            End Try
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function

        ''' <summary>The SQLite command for the statement, its parameters bound by position.</summary>
        Private Function CreateInner(ByVal stmt As JetStatement) As SqliteCommand
            If m_Parameters.Count < stmt.ParameterCount Then Throw New OleDbException("No value given for one or more required parameters.")
            Dim cmd As New SqliteCommand(stmt.Sql, m_Connection.Inner)
            Try
                cmd.CommandTimeout = m_Timeout
                ' The connection's pending transaction is used whatever this command's Transaction
                ' holds, unlike the real OleDbCommand, which throws InvalidOperationException when
                ' the two differ.
                If m_Connection.CurrentTransaction IsNot Nothing Then cmd.Transaction = m_Connection.CurrentTransaction.Inner
                For i As Integer = 0 To stmt.ParameterCount - 1
                    cmd.Parameters.Add(New SqliteParameter("@p" & i.ToString(CultureInfo.InvariantCulture), m_Parameters(i).StoredValue()))
                Next
                If stmt.UsesIdentity Then cmd.Parameters.Add(New SqliteParameter("@jetidentity", m_Connection.LastIdentity))
            Catch
                cmd.Dispose()
                Throw
            End Try
            Return cmd
        End Function
#End Region

    End Class

End Namespace
