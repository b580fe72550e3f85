' Stand-in for the ADOX (COM) Catalog: Create makes the database file, and every table, column and
' key appended afterwards is written into it at once, as ADOX does. The file is a SQLite database
' (through Mono.Data.Sqlite) that the Jet stand-in (stubs/OleDb) opens; relationships become real
' FOREIGN KEY ... ON DELETE/UPDATE CASCADE clauses, so a table is made anew when a column or key is
' appended (its callers build every table before any row goes in).
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Data.Common
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Mono.Data.Sqlite

Public Class Catalog

    ' Column standing in a table that has none yet (SQLite needs one); the Jet stand-in hides it.
    Friend Const EmptyTableColumn As String = "JetEmptyTable"

    Private ReadOnly m_Tables As Tables
    Private m_Path As String
    Private m_Connection As SqliteConnection

    Public Sub New()
        m_Tables = New Tables(Me)
    End Sub

    Public ReadOnly Property Tables() As Tables
        Get
            Return m_Tables
        End Get
    End Property

    ''' <summary>
    ''' Creates the database named by the connection string's Data Source and binds the catalog to
    ''' it. Fails when the file already exists.
    ''' </summary>
    Public Sub Create(ByVal ConnectString As String)
        Dim builder As New DbConnectionStringBuilder
        builder.ConnectionString = ConnectString
        Dim path As String = CStr(builder("Data Source")).Trim()
        If IO.Path.DirectorySeparatorChar = "/"c Then path = path.Replace("\"c, "/"c)
        path = IO.Path.GetFullPath(path)
        If File.Exists(path) Then Throw New COMException("Database already exists.")
        m_Path = path
        m_Connection = Open()
        ' Writes the file header, so the new file is a database even before its first table.
        Exec(m_Connection, "PRAGMA user_version = 0")
    End Sub

    ''' <summary>
    ''' The connection Create opened. As with ADOX, it stays open until its Close is called.
    ''' </summary>
    Public ReadOnly Property ActiveConnection() As Object
        Get
            Return m_Connection
        End Get
    End Property

    Private Function Open() As SqliteConnection
        Dim builder As New SqliteConnectionStringBuilder
        builder.DataSource = m_Path
        Dim conn As New SqliteConnection(builder.ConnectionString)
        conn.Open()
        ' The file is being built: no need to wait for the disk after each step.
        Exec(conn, "PRAGMA synchronous = OFF")
        Return conn
    End Function

    ''' <summary>
    ''' Writes the table as it now stands (its columns, primary key and relationships) into the
    ''' file: created when new, else dropped and made anew.
    ''' </summary>
    Friend Sub Write(ByVal table As Table)
        Using conn As SqliteConnection = Open()
            If table.ParentCatalog IsNot Nothing Then Exec(conn, "DROP TABLE " & Quote(table.Name))
            Exec(conn, "CREATE TABLE " & Quote(table.Name) & " (" & String.Join(", ", TableItems(table).ToArray()) & ")")
        End Using
    End Sub

    ''' <summary>The column definitions and constraints of the table's CREATE TABLE statement.</summary>
    Private Shared Function TableItems(ByVal table As Table) As List(Of String)
        Dim items As New List(Of String)
        Dim primary As Key = Nothing
        For i As Integer = 0 To table.Keys.Count - 1
            If table.Keys(i).Type = KeyTypeEnum.adKeyPrimary Then
                primary = table.Keys(i)
                Exit For
            End If
        Next
        Dim primaryInline As Boolean = False
        For i As Integer = 0 To table.Columns.Count - 1
            Dim c As Column = table.Columns(i)
            If c.AutoIncrement AndAlso primary IsNot Nothing AndAlso primary.Columns.Count = 1 AndAlso _
               String.Equals(primary.Columns(0).Name, c.Name, StringComparison.OrdinalIgnoreCase) Then
                ' Autonumber: starts at 1, numbers are never given out again.
                items.Add(Quote(c.Name) & " INTEGER PRIMARY KEY AUTOINCREMENT")
                primaryInline = True
            Else
                items.Add(Quote(c.Name) & " " & ColumnType(c))
            End If
        Next
        If items.Count = 0 Then items.Add(Quote(EmptyTableColumn) & " INTEGER")
        If primary IsNot Nothing AndAlso Not primaryInline Then
            items.Add("CONSTRAINT " & Quote(primary.Name) & " PRIMARY KEY (" & ColumnList(primary, False) & ")")
        End If
        For i As Integer = 0 To table.Keys.Count - 1
            Dim k As Key = table.Keys(i)
            If k.Type <> KeyTypeEnum.adKeyForeign Then Continue For
            Dim sb As New StringBuilder
            sb.Append("CONSTRAINT ").Append(Quote(k.Name)).Append(" FOREIGN KEY (").Append(ColumnList(k, False))
            sb.Append(") REFERENCES ").Append(Quote(k.RelatedTable)).Append(" (").Append(ColumnList(k, True)).Append(")")
            If k.DeleteRule = RuleEnum.adRICascade Then sb.Append(" ON DELETE CASCADE")
            If k.UpdateRule = RuleEnum.adRICascade Then sb.Append(" ON UPDATE CASCADE")
            items.Add(sb.ToString())
        Next
        Return items
    End Function

    ''' <summary>
    ''' The SQLite declared type of a column: the names the Jet stand-in reads back as Jet's types.
    ''' A Yes/No column never holds Null (a Null stores False); any other column without
    ''' adColNullable is required.
    ''' </summary>
    Private Shared Function ColumnType(ByVal c As Column) As String
        Dim sql As String
        Select Case c.Type
            Case DataTypeEnum.adBoolean
                Return "BOOLEAN NOT NULL ON CONFLICT REPLACE DEFAULT 0"
            Case DataTypeEnum.adInteger
                sql = "INT"
            Case DataTypeEnum.adDouble
                sql = "DOUBLE"
            Case DataTypeEnum.adDate
                sql = "DATETIME"
            Case DataTypeEnum.adGUID
                sql = "GUID COLLATE NOCASE"
            Case Else
                sql = "VARCHAR(255) COLLATE NOCASE"
        End Select
        If (c.Attributes And ColumnAttributesEnum.adColNullable) = 0 Then sql &= " NOT NULL"
        Return sql
    End Function

    Private Shared Function ColumnList(ByVal k As Key, ByVal related As Boolean) As String
        Dim names As New List(Of String)
        For i As Integer = 0 To k.Columns.Count - 1
            names.Add(Quote(If(related, k.Columns(i).RelatedColumn, k.Columns(i).Name)))
        Next
        Return String.Join(", ", names.ToArray())
    End Function

    Private Shared Function Quote(ByVal name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    Private Shared Sub Exec(ByVal conn As SqliteConnection, ByVal sql As String)
        Using cmd As New SqliteCommand(sql, conn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Class
