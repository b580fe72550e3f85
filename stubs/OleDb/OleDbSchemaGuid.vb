' Stand-in for System.Data.OleDb.OleDbSchemaGuid of the Jet engine (the work is handed to SQLite):
' the schema sets OleDbConnection.GetOleDbSchemaTable answers.
Option Strict On
Option Explicit On

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid

        ''' <summary>Restrictions: TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE.</summary>
        Public Shared ReadOnly Tables As Guid = New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")

        ''' <summary>Restrictions: TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME.</summary>
        Public Shared ReadOnly Columns As Guid = New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")

        Private Sub New()
        End Sub

    End Class

End Namespace
