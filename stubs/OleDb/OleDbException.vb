' Stand-in for System.Data.OleDb.OleDbException of the Jet engine, whose work is handed to SQLite
' (Mono.Data.Sqlite): every error of the database surfaces as this exception.
Option Strict On
Option Explicit On

Imports System.Data.Common

Namespace Global.System.Data.OleDb

    <Serializable()> _
    Public NotInheritable Class OleDbException
        Inherits DbException

        Friend Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Friend Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>Wraps an error of the SQLite engine (or returns an OleDbException as it is).</summary>
        Friend Shared Function Wrap(ByVal ex As Exception) As Exception
            If TypeOf ex Is OleDbException Then Return ex
            Dim message As String = ex.Message.Replace(Environment.NewLine, " ").Replace(vbLf, " ").Trim()
            Return New OleDbException(message, ex)
        End Function

    End Class

End Namespace
