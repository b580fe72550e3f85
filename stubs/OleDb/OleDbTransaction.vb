' Stand-in for System.Data.OleDb.OleDbTransaction of the Jet engine: a transaction of the SQLite
' connection (Mono.Data.Sqlite) that does the work.
Option Strict On
Option Explicit On

Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbTransaction
        Inherits DbTransaction

        Private m_Connection As OleDbConnection
        Private m_Inner As SqliteTransaction
        Private m_IsolationLevel As IsolationLevel

        Friend Sub New(ByVal connection As OleDbConnection, ByVal inner As SqliteTransaction, ByVal isolationLevel As IsolationLevel)
            m_Connection = connection
            m_Inner = inner
            m_IsolationLevel = isolationLevel
        End Sub

        Protected Overrides ReadOnly Property DbConnection() As DbConnection
            Get
                Return m_Connection
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel() As IsolationLevel
            Get
                Return m_IsolationLevel
            End Get
        End Property

        Friend ReadOnly Property Inner() As SqliteTransaction
            Get
                Return m_Inner
            End Get
        End Property

        ''' <summary>
        ''' When Commit or Rollback is called a second time, this stub fails with a
        ''' NullReferenceException because Finish has cleared m_Inner. The public OleDbTransaction
        ''' throws InvalidOperationException instead.
        ''' </summary>
        Public Overrides Sub Commit()
            Try
                m_Inner.Commit()
            Catch ex As SqliteException
                Throw OleDbException.Wrap(ex)
            End Try
            Finish()
        End Sub

        Public Overrides Sub Rollback()
            Try
                m_Inner.Rollback()
            Catch ex As SqliteException
                Throw OleDbException.Wrap(ex)
            End Try
            Finish()
        End Sub

        Private Sub Finish()
            m_Inner = Nothing
            m_Connection.EndTransaction(Me)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso m_Inner IsNot Nothing Then
                ' A transaction left open is rolled back, as Jet does.
                Try
                    m_Inner.Rollback()
                Catch ex As SqliteException
                End Try
                Finish()
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
