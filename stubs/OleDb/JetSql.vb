' Stand-in for the Jet database engine behind System.Data.OleDb: the work is handed to SQLite
' through Mono.Data.Sqlite. This part reads the Jet SQL the program holds, as written, and turns
' it into SQLite SQL: PARAMETERS clauses and the bracketed names they declare, bracketed names in
' VALUES(...), ? markers, aliases and qualifiers in UPDATE/DELETE, SELECT @@IDENTITY, and the
' Jet DDL (CREATE TABLE with or without columns, ALTER TABLE ADD/DROP with Jet types), which it
' runs itself by rebuilding the SQLite table where SQLite has no direct statement.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Enum JetTokenKind
        Space
        Word
        Bracket
        Str
        Quoted
        Number
        Symbol
        Marker
    End Enum

    Friend NotInheritable Class JetToken
        Public Kind As JetTokenKind
        Public Text As String

        Public Sub New(ByVal kind As JetTokenKind, ByVal text As String)
            Me.Kind = kind
            Me.Text = text
        End Sub

        ''' <summary>The name a Word or Bracket token stands for (brackets removed).</summary>
        Public ReadOnly Property Name() As String
            Get
                If Kind = JetTokenKind.Bracket Then Return Text.Substring(1, Text.Length - 2)
                If Kind = JetTokenKind.Quoted Then Return Text.Substring(1, Text.Length - 2).Replace("""""", """")
                Return Text
            End Get
        End Property

        Public ReadOnly Property IsName() As Boolean
            Get
                Return Kind = JetTokenKind.Word OrElse Kind = JetTokenKind.Bracket
            End Get
        End Property

        Public Function Is_(ByVal word As String) As Boolean
            Return Kind = JetTokenKind.Word AndAlso String.Equals(Text, word, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function IsSym(ByVal sym As String) As Boolean
            Return Kind = JetTokenKind.Symbol AndAlso Text = sym
        End Function
    End Class

    ''' <summary>A Jet statement turned into SQLite form.</summary>
    Friend NotInheritable Class JetStatement
        ' SELECT, INSERT, UPDATE, DELETE, CREATE, ALTER, ...
        Public Verb As String = ""
        ' SQLite text; parameters are written @p0, @p1, ... and @@IDENTITY as @jetidentity.
        Public Sql As String = ""
        ' How many values the statement takes from the command's parameters, in order.
        Public ParameterCount As Integer
        Public UsesIdentity As Boolean
        ' Table written by an INSERT (for @@IDENTITY).
        Public InsertTable As String
        ' Jet DDL the stand-in runs itself (CREATE TABLE / ALTER TABLE), Nothing otherwise.
        Public Ddl As List(Of JetToken)
    End Class

    Friend NotInheritable Class JetSql

        ' Column standing in a table made by "CREATE TABLE t" with no columns (SQLite needs one).
        Friend Const EmptyTableColumn As String = "JetEmptyTable"

        Private Sub New()
        End Sub

#Region "Tokens"
        Private Shared Function Tokenize(ByVal sql As String) As List(Of JetToken)
            Dim list As New List(Of JetToken)
            Dim i As Integer = 0
            Dim n As Integer = sql.Length
            While i < n
                Dim c As Char = sql(i)
                Dim start As Integer = i
                If Char.IsWhiteSpace(c) Then
                    While i < n AndAlso Char.IsWhiteSpace(sql(i))
                        i += 1
                    End While
                    list.Add(New JetToken(JetTokenKind.Space, " "))
                ElseIf c = "["c Then
                    i = sql.IndexOf("]"c, i)
                    If i < 0 Then Throw New OleDbException("Syntax error in the SQL statement (unclosed bracket): " & sql)
                    i += 1
                    list.Add(New JetToken(JetTokenKind.Bracket, sql.Substring(start, i - start)))
                ElseIf c = "'"c OrElse c = """"c Then
                    i += 1
                    While True
                        If i >= n Then Throw New OleDbException("Syntax error in the SQL statement (unclosed string): " & sql)
                        If sql(i) = c Then
                            If i + 1 < n AndAlso sql(i + 1) = c Then
                                i += 2
                                Continue While
                            End If
                            i += 1
                            Exit While
                        End If
                        i += 1
                    End While
                    list.Add(New JetToken(If(c = "'"c, JetTokenKind.Str, JetTokenKind.Quoted), sql.Substring(start, i - start)))
                ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c Then
                    While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse sql(i) = "_"c OrElse sql(i) = "@"c OrElse sql(i) = "$"c)
                        i += 1
                    End While
                    list.Add(New JetToken(JetTokenKind.Word, sql.Substring(start, i - start)))
                ElseIf Char.IsDigit(c) Then
                    While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c)
                        i += 1
                    End While
                    list.Add(New JetToken(JetTokenKind.Number, sql.Substring(start, i - start)))
                ElseIf c = "?"c Then
                    i += 1
                    list.Add(New JetToken(JetTokenKind.Marker, "?"))
                Else
                    i += 1
                    list.Add(New JetToken(JetTokenKind.Symbol, sql.Substring(start, i - start)))
                End If
            End While
            Return list
        End Function

        ''' <summary>Index of the next token after pos that is not white space, or -1.</summary>
        Private Shared Function NextIndex(ByVal tokens As List(Of JetToken), ByVal pos As Integer) As Integer
            Dim i As Integer = pos + 1
            While i < tokens.Count
                If tokens(i).Kind <> JetTokenKind.Space Then Return i
                i += 1
            End While
            Return -1
        End Function

        Private Shared Function Significant(ByVal tokens As List(Of JetToken)) As List(Of JetToken)
            Dim list As New List(Of JetToken)
            For Each t As JetToken In tokens
                If t.Kind <> JetTokenKind.Space Then list.Add(t)
            Next
            Return list
        End Function

        Private Shared Function Quote(ByVal name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function
#End Region

#Region "Statements"
        ''' <summary>Translates one Jet statement.</summary>
        Friend Shared Function Translate(ByVal jetSql As String) As JetStatement
            Dim tokens As List(Of JetToken) = Tokenize(jetSql)
            Dim stmt As New JetStatement
            Dim declared As New List(Of String)

            ' PARAMETERS name type [, name type] ; -- the declared names are parameters, bound in
            ' the order they are declared.
            Dim first As Integer = NextIndex(tokens, -1)
            If tokens(first).Is_("PARAMETERS") Then
                Dim i As Integer = first + 1
                Dim expectName As Boolean = True
                While i < tokens.Count AndAlso Not tokens(i).IsSym(";")
                    Dim t As JetToken = tokens(i)
                    If expectName AndAlso t.IsName Then
                        declared.Add(t.Name)
                        expectName = False
                    ElseIf t.IsSym(",") Then
                        expectName = True
                    End If
                    i += 1
                End While
                tokens.RemoveRange(0, Math.Min(i + 1, tokens.Count))
            End If

            ' Trailing semicolons and spaces end the statement.
            While tokens.Count > 0 AndAlso (tokens(tokens.Count - 1).Kind = JetTokenKind.Space OrElse tokens(tokens.Count - 1).IsSym(";"))
                tokens.RemoveAt(tokens.Count - 1)
            End While
            While tokens.Count > 0 AndAlso tokens(0).Kind = JetTokenKind.Space
                tokens.RemoveAt(0)
            End While

            stmt.Verb = tokens(0).Text.ToUpperInvariant()
            If stmt.Verb = "CREATE" OrElse stmt.Verb = "ALTER" Then
                stmt.Ddl = tokens
                Return stmt
            End If

            If stmt.Verb = "INSERT" Then
                Dim into As Integer = NextIndex(tokens, 0)
                If into >= 0 AndAlso tokens(into).Is_("INTO") Then into = NextIndex(tokens, into)
                If into >= 0 AndAlso tokens(into).IsName Then stmt.InsertTable = tokens(into).Name
            End If

            ' Positions of the VALUES list of an INSERT: bracketed names there are parameters.
            Dim valuesFrom As Integer = -1
            Dim valuesTo As Integer = -1
            If stmt.Verb = "INSERT" Then
                For i As Integer = 0 To tokens.Count - 1
                    If tokens(i).Is_("VALUES") Then
                        Dim open As Integer = NextIndex(tokens, i)
                        If open >= 0 AndAlso tokens(open).IsSym("(") Then
                            Dim depth As Integer = 0
                            For j As Integer = open To tokens.Count - 1
                                If tokens(j).IsSym("(") Then depth += 1
                                If tokens(j).IsSym(")") Then
                                    depth -= 1
                                    If depth = 0 Then
                                        valuesFrom = open
                                        valuesTo = j
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        Exit For
                    End If
                Next
            End If

            ' The markers become @p0, @p1, ...: each declared name keeps its declared position (and
            ' the same number wherever it stands); ? markers and the bracketed names of VALUES take
            ' the next numbers in the order they appear. A bracketed name that is qualified (x.[y])
            ' or qualifies ([x].y) is a column, never a parameter.
            Dim named As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            For k As Integer = 0 To declared.Count - 1
                If Not named.ContainsKey(declared(k)) Then named(declared(k)) = k
            Next
            Dim counter As Integer = declared.Count
            For i As Integer = 0 To tokens.Count - 1
                Dim t As JetToken = tokens(i)
                If t.Kind = JetTokenKind.Marker Then
                    tokens(i) = New JetToken(JetTokenKind.Marker, "@p" & counter.ToString(CultureInfo.InvariantCulture))
                    counter += 1
                ElseIf t.Kind = JetTokenKind.Bracket Then
                    Dim qualified As Boolean = (i > 0 AndAlso tokens(i - 1).IsSym(".")) OrElse (i + 1 < tokens.Count AndAlso tokens(i + 1).IsSym("."))
                    If qualified Then Continue For
                    Dim index As Integer
                    If named.TryGetValue(t.Name, index) AndAlso (index < declared.Count OrElse (i > valuesFrom AndAlso i < valuesTo)) Then
                        tokens(i) = New JetToken(JetTokenKind.Marker, "@p" & index.ToString(CultureInfo.InvariantCulture))
                    ElseIf i > valuesFrom AndAlso i < valuesTo Then
                        named(t.Name) = counter
                        tokens(i) = New JetToken(JetTokenKind.Marker, "@p" & counter.ToString(CultureInfo.InvariantCulture))
                        counter += 1
                    End If
                End If
            Next

            If stmt.Verb = "UPDATE" OrElse stmt.Verb = "DELETE" Then RemoveAlias(tokens, stmt.Verb)

            Dim sb As New StringBuilder
            For Each t As JetToken In tokens
                If t.Text.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase) Then
                    stmt.UsesIdentity = True
                    sb.Append("@jetidentity")
                Else
                    sb.Append(t.Text)
                End If
            Next
            stmt.ParameterCount = counter
            stmt.Sql = sb.ToString()
            Return stmt
        End Function

        ''' <summary>
        ''' UPDATE t [AS] a SET a.x = ... / DELETE FROM t [AS] a WHERE a.x = ...: SQLite takes
        ''' neither a qualified SET target nor an alias without AS, so the alias goes and every
        ''' column qualified by the alias or the table name is written bare.
        ''' </summary>
        Private Shared Sub RemoveAlias(ByVal tokens As List(Of JetToken), ByVal verb As String)
            Dim tableAt As Integer = NextIndex(tokens, 0)
            If verb = "DELETE" Then tableAt = NextIndex(tokens, tableAt)
            Dim table As String = tokens(tableAt).Name
            Dim aliasName As String = Nothing
            Dim aliasAt As Integer = NextIndex(tokens, tableAt)
            If aliasAt >= 0 AndAlso tokens(aliasAt).Is_("AS") Then
                Dim nameAt As Integer = NextIndex(tokens, aliasAt)
                aliasName = tokens(nameAt).Name
                tokens.RemoveRange(tableAt + 1, nameAt - tableAt)
            ElseIf aliasAt >= 0 AndAlso tokens(aliasAt).IsName AndAlso Not tokens(aliasAt).Is_("SET") AndAlso Not tokens(aliasAt).Is_("WHERE") Then
                aliasName = tokens(aliasAt).Name
                tokens.RemoveRange(tableAt + 1, aliasAt - tableAt)
            End If
            Dim i2 As Integer = 0
            While i2 < tokens.Count - 1
                Dim t As JetToken = tokens(i2)
                If t.IsName AndAlso tokens(i2 + 1).IsSym(".") AndAlso i2 <> tableAt AndAlso _
                   (String.Equals(t.Name, table, StringComparison.OrdinalIgnoreCase) OrElse _
                    (aliasName IsNot Nothing AndAlso String.Equals(t.Name, aliasName, StringComparison.OrdinalIgnoreCase))) Then
                    tokens.RemoveRange(i2, 2)
                Else
                    i2 += 1
                End If
            End While
        End Sub
#End Region

#Region "Types"
        ''' <summary>
        ''' The .NET type Jet hands back for a column of this declared type (Nothing when the
        ''' declared type is none of those the stand-ins write).
        ''' </summary>
        Friend Shared Function ClrType(ByVal declared As String) As Type
            Dim s As String = If(declared, String.Empty).ToUpperInvariant()
            Dim cut As Integer = s.IndexOfAny(New Char() {"("c, " "c})
            Select Case If(cut >= 0, s.Substring(0, cut), s)
                Case "INT", "INTEGER"
                    Return GetType(Integer)
                Case "BOOLEAN"
                    Return GetType(Boolean)
                Case "DOUBLE"
                    Return GetType(Double)
                Case "DATETIME"
                    Return GetType(DateTime)
                Case "GUID"
                    Return GetType(Guid)
                Case "VARCHAR"
                    Return GetType(String)
                Case Else
                    Return Nothing
            End Select
        End Function

        ''' <summary>The OleDbType Jet reports for a .NET column type.</summary>
        Friend Shared Function OleDbTypeOf(ByVal t As Type) As OleDbType
            If t Is GetType(Integer) Then Return OleDbType.Integer
            If t Is GetType(Boolean) Then Return OleDbType.Boolean
            If t Is GetType(Double) Then Return OleDbType.Double
            If t Is GetType(DateTime) Then Return OleDbType.Date
            If t Is GetType(Guid) Then Return OleDbType.Guid
            Return OleDbType.WChar
        End Function
#End Region

#Region "DDL"
        ''' <summary>Runs CREATE TABLE / ALTER TABLE written in Jet SQL.</summary>
        Friend Shared Sub ExecuteDdl(ByVal conn As SqliteConnection, ByVal ddl As List(Of JetToken))
            Dim t As List(Of JetToken) = Significant(ddl)
            Dim table As String = t(2).Name
            If t(0).Is_("CREATE") Then
                Dim created As New List(Of String)
                If t.Count > 3 AndAlso t(3).IsSym("(") Then
                    For Each part As List(Of JetToken) In SplitList(t, 4, t.Count - 1)
                        created.Add(JetItem(part))
                    Next
                    ApplyIdentityKey(created)
                Else
                    created.Add(Quote(EmptyTableColumn) & " INTEGER")
                End If
                Exec(conn, "CREATE TABLE " & Quote(table) & " (" & String.Join(", ", created.ToArray()) & ")")
                Return
            End If

            ' ALTER TABLE t ADD [COLUMN] ... | DROP [COLUMN] c
            Dim bodyAt As Integer = 4
            If t(bodyAt).Is_("COLUMN") Then bodyAt += 1
            Dim current As List(Of String) = ReadTableItems(conn, table)
            If t(3).Is_("DROP") Then
                Rebuild(conn, table, current.FindAll(Function(item) Not MentionsColumn(item, t(bodyAt).Name)))
                Return
            End If

            Dim added As New List(Of String)
            For Each part As List(Of JetToken) In SplitList(t, bodyAt, t.Count)
                added.Add(JetItem(part))
            Next
            ' SQLite adds a plain column itself; a key, an identity, a required column without a
            ' default, or a table holding only its placeholder column is made anew.
            Dim remade As Boolean = current.Exists(Function(s) MentionsColumn(s, EmptyTableColumn)) OrElse added.Exists(Function(s) IsConstraintText(s) OrElse _
                s.IndexOf(" JETIDENTITY", StringComparison.Ordinal) >= 0 OrElse (s.IndexOf(" NOT NULL", StringComparison.Ordinal) >= 0 AndAlso s.IndexOf(" DEFAULT ", StringComparison.Ordinal) < 0))
            If Not remade Then
                For Each item As String In added
                    Exec(conn, "ALTER TABLE " & Quote(table) & " ADD COLUMN " & item)
                Next
                Return
            End If
            Dim items As List(Of String) = current.FindAll(Function(s) Not MentionsColumn(s, EmptyTableColumn))
            items.AddRange(added)
            ApplyIdentityKey(items)
            Rebuild(conn, table, items)
        End Sub

        ''' <summary>
        ''' The identity column becomes SQLite's INTEGER PRIMARY KEY AUTOINCREMENT (numbers start at 1
        ''' and are never given out again); the PRIMARY KEY constraint naming it then goes.
        ''' </summary>
        Private Shared Sub ApplyIdentityKey(ByVal items As List(Of String))
            Dim i As Integer = items.FindIndex(Function(s) s.IndexOf(" JETIDENTITY", StringComparison.Ordinal) >= 0)
            If i < 0 Then Return
            Dim name As String = items(i).Substring(0, items(i).IndexOf(" JETIDENTITY", StringComparison.Ordinal))
            items(i) = name & " INTEGER PRIMARY KEY AUTOINCREMENT"
            Dim plain As String = Significant(Tokenize(name))(0).Name
            items.RemoveAll(Function(s) IsConstraintText(s) AndAlso s.IndexOf("PRIMARY KEY", StringComparison.OrdinalIgnoreCase) >= 0 AndAlso MentionsColumn(s, plain))
        End Sub

        ''' <summary>Splits a comma list (top level only) of tokens t(from) .. t(upTo - 1).</summary>
        Private Shared Function SplitList(ByVal t As List(Of JetToken), ByVal from As Integer, ByVal upTo As Integer) As List(Of List(Of JetToken))
            Dim parts As New List(Of List(Of JetToken))
            Dim part As New List(Of JetToken)
            Dim depth As Integer = 0
            For i As Integer = from To upTo - 1
                If t(i).IsSym("(") Then depth += 1
                If t(i).IsSym(")") Then depth -= 1
                If depth = 0 AndAlso t(i).IsSym(",") Then
                    parts.Add(part)
                    part = New List(Of JetToken)
                Else
                    part.Add(t(i))
                End If
            Next
            parts.Add(part)
            Return parts
        End Function

        Private Shared Function IsConstraintText(ByVal item As String) As Boolean
            Return Significant(Tokenize(item))(0).Is_("CONSTRAINT")
        End Function

        ''' <summary>True when a table item is the column's definition or a constraint naming it.</summary>
        Private Shared Function MentionsColumn(ByVal item As String, ByVal column As String) As Boolean
            Dim t As List(Of JetToken) = Significant(Tokenize(item))
            If Not t(0).Is_("CONSTRAINT") Then Return String.Equals(t(0).Name, column, StringComparison.OrdinalIgnoreCase)
            Dim open As Integer = t.FindIndex(Function(p) p.IsSym("("))
            For i As Integer = open + 1 To t.Count - 1
                If t(i).IsSym(")") Then Exit For
                If String.Equals(t(i).Name, column, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' One column definition or table constraint in Jet DDL, written for SQLite. An identity
        ''' column is marked " JETIDENTITY" for ApplyIdentityKey.
        ''' </summary>
        Private Shared Function JetItem(ByVal part As List(Of JetToken)) As String
            If part(0).Is_("CONSTRAINT") Then
                Dim sbc As New StringBuilder
                For Each p As JetToken In part
                    If sbc.Length > 0 Then sbc.Append(" ")
                    sbc.Append(p.Text)
                Next
                Return sbc.ToString()
            End If
            Dim name As String = Quote(part(0).Name)
            Dim typeWords As New List(Of String)
            Dim size As String = Nothing
            Dim i As Integer = 1
            While i < part.Count AndAlso part(i).Kind = JetTokenKind.Word AndAlso Not (part(i).Is_("NOT") OrElse part(i).Is_("IDENTITY") OrElse part(i).Is_("WITH"))
                typeWords.Add(part(i).Text.ToUpperInvariant())
                i += 1
                If i < part.Count AndAlso part(i).IsSym("(") Then
                    size = part(i + 1).Text
                    i += 3
                End If
            End While
            Dim identity As Boolean = False
            Dim rest As New StringBuilder
            While i < part.Count
                Dim p As JetToken = part(i)
                If p.Is_("IDENTITY") Then
                    identity = True
                ElseIf p.Is_("WITH") AndAlso i + 1 < part.Count AndAlso part(i + 1).Is_("COMPRESSION") Then
                    i += 1
                Else
                    rest.Append(" ").Append(p.Text)
                End If
                i += 1
            End While
            If identity Then Return name & " JETIDENTITY" & rest.ToString()
            Dim mapped As String = MapType(String.Join(" ", typeWords.ToArray()), size)
            If mapped Is Nothing Then
                ' Yes/No: never Null; a Null written to it stores False.
                Return name & " BOOLEAN NOT NULL ON CONFLICT REPLACE DEFAULT 0"
            End If
            Return name & " " & mapped & rest.ToString()
        End Function

        ''' <summary>
        ''' The SQLite declared type for a Jet type name (Nothing for Yes/No). The declared types are
        ''' the ones OleDbDataReader maps back to Jet's .NET types.
        ''' </summary>
        Private Shared Function MapType(ByVal jetType As String, ByVal size As String) As String
            Select Case jetType
                Case "YESNO"
                    Return Nothing
                Case "INTEGER", "INT", "LONG", "LONG INTEGER"
                    Return "INT"
                Case "DOUBLE"
                    Return "DOUBLE"
                Case "TEXT", "STRING"
                    Return "VARCHAR(" & If(size, "255") & ") COLLATE NOCASE"
                Case Else
                    Return If(size Is Nothing, jetType, jetType & "(" & size & ")")
            End Select
        End Function

        ''' <summary>The items (columns and constraints) of a table's CREATE TABLE statement.</summary>
        Private Shared Function ReadTableItems(ByVal conn As SqliteConnection, ByVal table As String) As List(Of String)
            Dim t As List(Of JetToken)
            Using cmd As New SqliteCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @n COLLATE NOCASE", conn)
                cmd.Parameters.Add(New SqliteParameter("@n", table))
                t = Tokenize(CStr(cmd.ExecuteScalar()))
            End Using
            Dim items As New List(Of String)
            For Each part As List(Of JetToken) In SplitList(t, t.FindIndex(Function(p) p.IsSym("(")) + 1, t.FindLastIndex(Function(p) p.IsSym(")")))
                items.Add(String.Concat(part.ConvertAll(Function(p) p.Text)).Trim())
            Next
            Return items
        End Function

        ''' <summary>
        ''' Makes the table anew from items, keeping its rows (columns of the same name) and its
        ''' autonumber counter. Foreign keys are off meanwhile so that dropping the
        ''' old table cascades nothing.
        ''' </summary>
        Private Shared Sub Rebuild(ByVal conn As SqliteConnection, ByVal table As String, ByVal items As List(Of String))
            Dim realName As String
            Dim sequence As Object = Nothing
            Using cmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type = 'table' AND name = @n COLLATE NOCASE", conn)
                cmd.Parameters.Add(New SqliteParameter("@n", table))
                realName = CStr(cmd.ExecuteScalar())
            End Using
            Dim oldColumns As List(Of String) = TableColumns(conn, realName)
            Using cmd As New SqliteCommand("SELECT count(*) FROM sqlite_master WHERE name = 'sqlite_sequence'", conn)
                If Convert.ToInt32(cmd.ExecuteScalar()) > 0 Then
                    cmd.CommandText = "SELECT seq FROM sqlite_sequence WHERE name = @n"
                    cmd.Parameters.Add(New SqliteParameter("@n", realName))
                    sequence = cmd.ExecuteScalar()
                End If
            End Using

            Dim temp As String = realName & "_JetRebuild"
            Exec(conn, "PRAGMA foreign_keys = OFF")
            Try
                Exec(conn, "BEGIN")
                Try
                    Exec(conn, "CREATE TABLE " & Quote(temp) & " (" & String.Join(", ", items.ToArray()) & ")")
                    Dim newColumns As List(Of String) = TableColumns(conn, temp)
                    Dim common As New List(Of String)
                    For Each c As String In oldColumns
                        If newColumns.Exists(Function(x) String.Equals(x, c, StringComparison.OrdinalIgnoreCase)) Then common.Add(Quote(c))
                    Next
                    If common.Count > 0 Then
                        Dim list As String = String.Join(", ", common.ToArray())
                        Exec(conn, "INSERT INTO " & Quote(temp) & " (" & list & ") SELECT " & list & " FROM " & Quote(realName))
                    End If
                    Exec(conn, "DROP TABLE " & Quote(realName))
                    Exec(conn, "ALTER TABLE " & Quote(temp) & " RENAME TO " & Quote(realName))
                    If sequence IsNot Nothing AndAlso Not TypeOf sequence Is DBNull Then
                        Using cmd As New SqliteCommand("UPDATE sqlite_sequence SET seq = max(seq, @s) WHERE name = @n", conn)
                            cmd.Parameters.Add(New SqliteParameter("@s", sequence))
                            cmd.Parameters.Add(New SqliteParameter("@n", realName))
                            If cmd.ExecuteNonQuery() = 0 Then
                                cmd.CommandText = "INSERT INTO sqlite_sequence (name, seq) SELECT @n, @s WHERE EXISTS (SELECT 1 FROM sqlite_master WHERE name = 'sqlite_sequence')"
                                cmd.ExecuteNonQuery()
                            End If
                        End Using
                    End If
                    Exec(conn, "COMMIT")
                Catch
                    Exec(conn, "ROLLBACK")
                    Throw
                End Try
            Finally
                Exec(conn, "PRAGMA foreign_keys = ON")
            End Try
        End Sub

        Private Shared Function TableColumns(ByVal conn As SqliteConnection, ByVal table As String) As List(Of String)
            Dim cols As New List(Of String)
            Using cmd As New SqliteCommand("PRAGMA table_info(" & Quote(table) & ")", conn)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        cols.Add(Convert.ToString(r.GetValue(1), CultureInfo.InvariantCulture))
                    End While
                End Using
            End Using
            Return cols
        End Function

        Friend Shared Sub Exec(ByVal conn As SqliteConnection, ByVal sql As String)
            Using cmd As New SqliteCommand(sql, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub
#End Region

    End Class

End Namespace
