' Reads and writes ID book rows for transceivers in an OLE DB database through DataSets. The
' constructor first adds the SelfID, Fixed and PredialledSelcall columns to the table when the
' schema lacks them, so the select, insert and update SQL that name those columns can run against
' older database files. The select methods return a DataSet whose ID column is a negative
' auto-increment primary key. Callers edit that DataSet and pass it back to UpdateIdBookEntries,
' which writes pending rows with the insert, update and delete commands. For each inserted row,
' OnRowUpdated fetches the new database key and UpdateRow reloads the row, so the DataSet matches
' the stored record.
Option Explicit On 

Imports System.Data.OleDb

Public Class DIdBookEntry

    Private Const TABLE_NAME As String = "IDBookEntry"

    ''' <summary>
    ''' Column names shared by the SQL text, the schema checks in the constructor and the parameter
    ''' source columns; being public, other code can use them to read these columns.
    ''' </summary>
    Public Const ID_COL_SELFID As String = "SelfID"
    Public Const ID_COL_FIXED As String = "Fixed"
    Public Const ID_COL_PREDIALLEDSELCALL As String = "PredialledSelcall"

    ''' <summary>
    ''' Filters by transceiver through the single positional ? placeholder, which
    ''' CreateSelectCommand(Integer) fills; rows come back sorted by Label.
    ''' </summary>
    Private Const SQL_SELECT_ID_BOOK_ENTRY_TRANSCEIVER_ID As String = "SELECT I.ID, " & _
                                             "I.TransceiverID, " & _
                                             "I.Label, " & _
                                             "I.SelcallID, I." & ID_COL_SELFID & ", " & _
                                             "I." & ID_COL_FIXED & ", " & _
                                             "I." & ID_COL_PREDIALLEDSELCALL & " " & _
                                             "FROM " & TABLE_NAME & " AS I " & _
                                             "WHERE (((I.TransceiverID)= ? )) " & _
                                             "ORDER BY I.Label ASC;"
    Private Const SQL_SELECT_ID_BOOK_ENTRY As String = "SELECT I.ID, " & _
                                             "I.TransceiverID, " & _
                                             "I.Label, " & _
                                             "I.SelcallID, I." & ID_COL_SELFID & ", " & _
                                             "I." & ID_COL_FIXED & ", " & _
                                             "I." & ID_COL_PREDIALLEDSELCALL & " " & _
                                             "FROM " & TABLE_NAME & " AS I " & _
                                             "ORDER BY I.Label ASC;"
    ''' <summary>
    ''' The six ? placeholders are bound by position, so CreateUpdateCommand must add its parameters
    ''' in exactly this order: Label, SelcallID, SelfID, Fixed, PredialledSelcall, then ID.
    ''' </summary>
    Private Const SQL_UPDATE_ID_BOOK_ENTRY As String = "UPDATE " & TABLE_NAME & " AS I " & _
                                                "SET I.Label = ?, " & _
                                                "I.SelcallID = ?, " & _
                                                "I." & ID_COL_SELFID & " = ?, " & _
                                                "I." & ID_COL_FIXED & " = ?, " & _
                                                "I." & ID_COL_PREDIALLEDSELCALL & " = ? " & _
                                                "WHERE I.ID = ? ;"
    ''' <summary>
    ''' The bracketed names in VALUES act as parameters and are bound in the order
    ''' CreateInsertCommand adds them; ID is left out so the database assigns it.
    ''' </summary>
    Private Const SQL_INSERT_ID_BOOK_ENTRY As String = "INSERT INTO " & TABLE_NAME & " (Label, " & _
                                                              "SelcallID, " & _
                                                              ID_COL_SELFID & ", " & _
                                                              ID_COL_FIXED & ", " & _
                                                              ID_COL_PREDIALLEDSELCALL & ", " & _
                                                              "TransceiverID) " & _
                                                              "VALUES([Label], " & _
                                                              "[SelcallID], [SelfID], " & _
                                                              "[Fixed], [PredialledSelcall], " & _
                                                              "[TransceiverID]);"
    ''' <summary>
    ''' Declares [ID] as a query parameter and deletes the one row with that key.
    ''' </summary>
    Private Const SQL_DELETE_ID_BOOK_ENTRY As String = "PARAMETERS [ID] number; DELETE FROM " & TABLE_NAME & " AS I " & _
                                                                            "WHERE (((I.ID)= [ID] )); "

    Private Const PARAM_ID As String = "[ID]"
    Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
    Private Const PARAM_LABEL As String = "[Label]"
    Private Const PARAM_SELCALL_ID As String = "[SelcallID]"
    Private Const PARAM_SELF_ID As String = "[SelfID]"
    Private Const PARAM_FIXED As String = "[Fixed]"
    Private Const PARAM_PREDIALLEDSELCALL As String = "[PredialledSelcall]"

    ''' <summary>
    ''' Each command and adapter builds its own connection from this string, so no connection stays
    ''' open between calls.
    ''' </summary>
    Private m_ConnString As String = String.Empty
    Private m_DataAdapter As OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Row count from the most recent UpdateIdBookEntries call; stays 0 until the first update.
    ''' </summary>
    Private m_RecordsAffected As Integer = 0

    ''' <summary>
    ''' Opens the database at once, so a bad connection string fails here rather than on the first
    ''' select.
    ''' </summary>
    Public Sub New(ByRef ConnString As String)

        m_ConnString = ConnString

        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim conn As OleDb.OleDbConnection = New OleDb.OleDbConnection(ConnString)
        conn.Open()
        Try
        ' The restriction array is catalog, schema, table, column, so an empty result means the
        ' column is absent; on a later run each check finds its column and nothing is altered.
        Dim dt As System.Data.DataTable = conn.GetOleDbSchemaTable( _
           OleDb.OleDbSchemaGuid.Columns, _
           New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_SELFID})

        If dt.Rows.Count = 0 Then
            cmd = New OleDb.OleDbCommand("ALTER TABLE IDBookEntry ADD SelfID Integer", conn)
            cmd.ExecuteNonQuery()
        End If

        dt = conn.GetOleDbSchemaTable( _
         OleDb.OleDbSchemaGuid.Columns, _
         New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_FIXED})

        If dt.Rows.Count = 0 Then
            ' YESNO is the Access yes/no type, matching the OleDbType.Boolean parameters bound to
            ' Fixed and PredialledSelcall.
            cmd = New OleDb.OleDbCommand("ALTER TABLE IDBookEntry ADD Fixed YESNO", conn)
            cmd.ExecuteNonQuery()
        End If

        dt = conn.GetOleDbSchemaTable( _
         OleDb.OleDbSchemaGuid.Columns, _
         New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_PREDIALLEDSELCALL})

        If dt.Rows.Count = 0 Then
            cmd = New OleDb.OleDbCommand("ALTER TABLE IDBookEntry ADD PredialledSelcall YESNO", conn)
            cmd.ExecuteNonQuery()
        End If

        Finally
            ' Runs even when a schema query or ALTER TABLE throws, so the connection opened above
            ' is released before the exception leaves the constructor.
            conn.Close()
        End Try

    End Sub

    Public Function SelectIdBookEntries(ByVal TransceiverID As Integer) As DataSet
        'Create new DataAdapter
        Dim da As New OleDb.OleDbDataAdapter(CreateSelectCommand(TransceiverID))
        ' and a new dataset
        Dim ds As New DataSet
        'Open DataSet and fill with adapter
        da.Fill(ds, TABLE_NAME)

        'This section makes the primary key an AutoIncrementing column
        Dim dc As DataColumn = ds.Tables(TABLE_NAME).Columns("ID")
        ' Rows added locally get keys counting down from -1 (-1, -2, -3 ...), while the database
        ' assigns the real key on insert; OnRowUpdated then swaps the negative value for that key.
        dc.AutoIncrement = True
        dc.AutoIncrementSeed = -1
        dc.AutoIncrementStep = -1
        ' OnRowUpdated reads this through PrimaryKey(0) to find which column to overwrite.
        ds.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {dc}

        Return ds

    End Function

    Public Function SelectAllIdBookEntries() As DataSet
        'Create new DataAdapter
        Dim da As New OleDb.OleDbDataAdapter(CreateSelectCommand())
        ' and a new dataset
        Dim ds As New DataSet
        'Open DataSet and fill with adapter
        da.Fill(ds, TABLE_NAME)

        'This section makes the primary key an AutoIncrementing column
        Dim dc As DataColumn = ds.Tables(TABLE_NAME).Columns("ID")
        ' Same negative key setup as SelectIdBookEntries, so a DataSet from either method can be
        ' passed to UpdateIdBookEntries.
        dc.AutoIncrement = True
        dc.AutoIncrementSeed = -1
        dc.AutoIncrementStep = -1
        ds.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {dc}

        Return ds

    End Function

    ''' <summary>
    ''' Expects a DataSet holding an IDBookEntry table, such as one from the select methods; Added,
    ''' Modified and Deleted rows go through the insert, update and delete commands, and the same
    ''' object comes back with inserted rows holding their database keys.
    ''' </summary>
    Public Function UpdateIdBookEntries(ByVal ds As Object) As DataSet

        'Create new DataAdapter
        m_DataAdapter = New OleDb.OleDbDataAdapter()

        'Update command
        m_DataAdapter.UpdateCommand = CreateUpdateCommand()
        'Insert Command
        m_DataAdapter.InsertCommand = CreateInsertCommand()
        'Delete Command
        m_DataAdapter.DeleteCommand = CreateDeleteCommand()

        'Event Handler to update keys on Add
        AddHandler m_DataAdapter.RowUpdated, _
                   New OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)

        ' The handler is attached only around this call, so the key refresh happens solely during
        ' this update.
        m_RecordsAffected = m_DataAdapter.Update(ds, TABLE_NAME) 'Takes the Dataset and updates

        RemoveHandler m_DataAdapter.RowUpdated, AddressOf OnRowUpdated

        Return ds

    End Function

    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)

        'When new rows are added, the Row ID gets updated with the new ID from the database
        Dim intIdentity As Integer = 0
        Dim rowTable As DataRow
        ' @@IDENTITY is scoped to a connection, so the query runs on the insert command's own
        ' connection, which the adapter holds open while RowUpdated fires.
        Dim cmdNewID As OleDbCommand = New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)

        rowTable = e.Row

        'If the record that's been changed is a new record I need to update it to point to the new record
        'Then I need to fill the dataset with the new information from the database

        If (e.Status = UpdateStatus.Continue) AndAlso (e.StatementType = StatementType.Insert) Then
            ' Example: a row added locally with ID -1 is inserted, the database gives it 42, the
            ' row's ID becomes 42, and UpdateRow then reloads record 42.
            e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CInt(cmdNewID.ExecuteScalar())
            UpdateRow(e.Row.Table.TableName, e.Row.Table.PrimaryKey(0).ColumnName, CInt(e.Row(e.Row.Table.PrimaryKey(0).ColumnName)), e)
            ' Marks the row Unchanged so the key change just made is not seen as a pending edit by
            ' a later update.
            e.Row.AcceptChanges()
        End If

    End Sub

    ''' <summary>
    ''' Uses a separate connection of its own, leaving the adapter's connection untouched.
    ''' </summary>
    Private Sub UpdateRow(ByVal TableName As String, ByVal PrimaryKeyColumnName As String, ByVal ID As Integer, ByVal e As System.Data.OleDb.OleDbRowUpdatedEventArgs)
        ' Sub updates the row (e) in the dataset from the database based on passed in
        ' Table Name (TableName), Primary Key Name (PrimaryKeyColumnName)
        ' and ID (ID)= ID of the record just updated

        'This is the sql command that will select the changed row from the database
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM " & TableName & _
                                          " WHERE " & PrimaryKeyColumnName & "=" & ID.ToString, New OleDb.OleDbConnection(m_ConnString))

        'Open Database
        If cmd.Connection.State <> ConnectionState.Open Then
            cmd.Connection.Open()
        End If

        ' CloseConnection ties the connection to the reader, so closing the reader also closes it;
        ' the Finally block closes it only when something threw before that.
        Try
        'Create datareader to retrieve record from database
        Dim dr As System.Data.OleDb.OleDbDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        dr.Read()

        Dim dc As DataColumn

        'Transfer record from database to dataset
        For Each dc In e.Row.Table.Columns
            ' Read-only columns are skipped because assigning to them would throw; every other
            ' column takes the stored value, which brings in any values the database filled that
            ' were not set locally.
            If dc.ReadOnly = False Then
                e.Row(dc.ColumnName) = dr(dc.ColumnName)
            End If
        Next

        'Close Database
        dr.Close()
        e.Row.AcceptChanges()
        Finally
        If cmd.Connection.State <> ConnectionState.Closed Then
            cmd.Connection.Close()
        End If
        End Try

    End Sub

    ''' <summary>
    ''' Reports the count from the last UpdateIdBookEntries call.
    ''' </summary>
    Public ReadOnly Property RecordsAffected() As Integer
        Get
            Return m_RecordsAffected
        End Get
    End Property


#Region "Create Commands"

    ''' <summary>
    ''' The connection is created closed; the data adapter opens it for Fill and closes it
    ''' afterward.
    ''' </summary>
    Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDb.OleDbCommand

        Dim cmd As New OleDb.OleDbCommand(SQL_SELECT_ID_BOOK_ENTRY_TRANSCEIVER_ID, _
                                                  New OleDb.OleDbConnection(m_ConnString))

        Dim pam As OleDbParameter
        With cmd.Parameters
            pam = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            pam.Value = TransceiverID
        End With

        Return cmd

    End Function

    Private Function CreateSelectCommand() As OleDb.OleDbCommand

        Dim cmd As New OleDb.OleDbCommand(SQL_SELECT_ID_BOOK_ENTRY, _
                                                  New OleDb.OleDbConnection(m_ConnString))

        Return cmd

    End Function

    Private Function CreateUpdateCommand() As OleDb.OleDbCommand

        Dim cmd As New OleDb.OleDbCommand(SQL_UPDATE_ID_BOOK_ENTRY, _
                                New OleDb.OleDbConnection(m_ConnString))

        Dim pam As OleDbParameter
        With cmd.Parameters
            .Add(PARAM_LABEL, OleDbType.VarWChar, 0, "Label")
            .Add(PARAM_SELCALL_ID, OleDbType.Integer, 0, "SelcallID")
            ' The name repeats the SelcallID constant, but OleDb binds ? placeholders by position,
            ' so this third parameter fills the SelfID slot from the SelfID column.
            .Add(PARAM_SELCALL_ID, OleDbType.Integer, 0, ID_COL_SELFID)
            .Add(PARAM_FIXED, OleDbType.Boolean, 0, ID_COL_FIXED)
            .Add(PARAM_PREDIALLEDSELCALL, OleDbType.Boolean, 0, ID_COL_PREDIALLEDSELCALL)

            pam = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            ' Original version keeps the WHERE clause on the key the row had when loaded, even if
            ' its ID was changed in the DataSet.
            pam.SourceVersion = DataRowVersion.Original
        End With

        Return cmd

    End Function

    Private Function CreateInsertCommand() As OleDb.OleDbCommand

        Dim cmd As New OleDb.OleDbCommand(SQL_INSERT_ID_BOOK_ENTRY, _
                    New OleDb.OleDbConnection(m_ConnString))

        With cmd.Parameters
            .Add(PARAM_LABEL, OleDbType.VarWChar, 0, "Label")
            .Add(PARAM_SELCALL_ID, OleDbType.Integer, 0, "SelcallID")
            ' Third by position, so it fills [SelfID] despite the name it carries.
            .Add(PARAM_SELCALL_ID, OleDbType.Integer, 0, ID_COL_SELFID)
            .Add(PARAM_FIXED, OleDbType.Boolean, 0, ID_COL_FIXED)
            .Add(PARAM_PREDIALLEDSELCALL, OleDbType.Boolean, 0, ID_COL_PREDIALLEDSELCALL)
            ' Added last to match the final VALUES slot, [TransceiverID].
            .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
        End With

        Return cmd

    End Function

    Private Function CreateDeleteCommand() As OleDb.OleDbCommand

        Dim cmd As New OleDb.OleDbCommand(SQL_DELETE_ID_BOOK_ENTRY, _
                    New OleDb.OleDbConnection(m_ConnString))

        Dim pam As OleDbParameter

        With cmd.Parameters
            pam = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            ' Deleted rows expose only their Original version, so the key must be read from it.
            pam.SourceVersion = DataRowVersion.Original
        End With

        Return cmd

    End Function

#End Region

End Class
