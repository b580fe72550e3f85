Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class DSelfId

#Region "Database Table Names and Column IDs"
    Public Const TABLE_NAME As String = "SelfId"
    Public Const ID_COL_TRANSCEIVERID As String = "TransceiverID"
    Public Const ID_COL_SELCALLID As String = "SelcallID"
    Public Const ID_COL_LABEL As String = "Label"
    Public Const ID_COL_SELCALLTYPE As String = "SelcallType"
#End Region

#Region "Sql statements"
    ' SELECT statements
    Private Const SQL_SELECT_SELF_ID_ENTRY_TRANSCEIVER_ID As String = _
        "SELECT I.ID, I.TransceiverID, I.SelcallID, " & _
        "I.Label, I.SelcallType " & _
        "FROM SelfId AS I WHERE (((I.TransceiverID)= ? ))" & _
        " ORDER BY I.SelcallID ASC;"
    Private Const SQL_SELECT_SELF_ID_ENTRY As String = _
        "SELECT I.ID, I.TransceiverID, I.SelcallID, " & _
        "I.Label, I.SelcallType " & _
        "FROM SelfId AS I" & _
        " ORDER BY I.SelcallID ASC;"

    ' UPDATE statements
    Private Const SQL_UPDATE_SELF_ID_BOOK_ENTRY As String = _
        "UPDATE SelfId AS I SET " & _
        "I.SelcallID = ?, " & _
        "I.Label = ?, " & _
        "I.SelcallType = ? " & _
        "WHERE I.ID = ? ;"

    ' INSERT statements
    Private Const SQL_INSERT_SELF_ID_BOOK_ENTRY As String = _
        "INSERT INTO SelfId " & _
        "(TransceiverID, SelcallID, Label, SelcallType) " & _
        "VALUES([TransceiverID], [SelcallID], [Label], [SelcallType]);"

    ' Delete statements
    Private Const SQL_DELETE_SELF_ID_BOOK_ENTRY As String = _
        "PARAMETERS [ID] number; " & _
        "DELETE FROM SelfId AS I WHERE (((I.ID)= [ID] )); "
#End Region

#Region "Parameter names"
    Private Const PARAM_ID As String = "[ID]"
    Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
    Private Const PARAM_LABEL As String = "[Label]"
    Private Const PARAM_SELCALL_ID As String = "[SelcallID]"
    Private Const PARAM_SELCALL_TYPE As String = "[SelcallType]"
#End Region

#Region "Classwide variables"
    Private m_ConnString As String = String.Empty
    Private m_DataAdapter As OleDb.OleDbDataAdapter
    Private m_RecordsAffected As Int32 = 0
#End Region

#Region "Public Methods"
    Public Sub New(ByRef ConnString As String)
        MyBase.New()
        m_ConnString = ConnString
        Dim cmd As OleDb.OleDbCommand
        Dim conn As New OleDb.OleDbConnection(ConnString)
        conn.Open()
        ' The restrictions are catalog, schema, table name and table type. No rows means the table
        ' is absent.
        Dim tbl As DataTable = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, TABLE_NAME, Nothing})
        ' Each step below acts only when something is missing. An older database is extended, and
        ' a current one is left unchanged. The table must exist before any ALTER runs against it.
        If tbl.Rows.Count = 0 Then
            cmd = New OleDb.OleDbCommand("CREATE TABLE SelfId", conn)
            cmd.ExecuteNonQuery()
        End If
        tbl = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, "ID"})
        If tbl.Rows.Count = 0 Then
            ' ID is the identity key that the select, update and delete statements and
            ' OnRowUpdated all rely on.
            cmd = New OleDb.OleDbCommand("ALTER TABLE SelfId" _
                & " ADD ID int IDENTITY, CONSTRAINT Properties_PrimaryKey PRIMARY KEY (ID)", conn)
            cmd.ExecuteNonQuery()
        End If
        tbl = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_TRANSCEIVERID})
        If tbl.Rows.Count = 0 Then
            cmd = New OleDb.OleDbCommand("ALTER TABLE SelfId" _
                & " ADD TransceiverID Long NOT NULL", conn)
            cmd.ExecuteNonQuery()
        End If
        tbl = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_SELCALLID})
        If tbl.Rows.Count = 0 Then
            cmd = New OleDb.OleDbCommand("ALTER TABLE SelfId" _
                & " ADD SelcallID Long", conn)
            cmd.ExecuteNonQuery()
        End If
        tbl = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_LABEL})
        If tbl.Rows.Count = 0 Then
            cmd = New OleDb.OleDbCommand("ALTER TABLE SelfId" _
                & " ADD Label String WITH COMPRESSION", conn)
            cmd.ExecuteNonQuery()
        End If
        tbl = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_SELCALLTYPE})
        If tbl.Rows.Count = 0 Then
            cmd = New OleDb.OleDbCommand("ALTER TABLE SelfId" _
                & " ADD SelcallType Long", conn)
            cmd.ExecuteNonQuery()
        End If
        conn.Close()
    End Sub

    ' Returns the Self-Id entries for the TransceiverID
    Public Function SelectSelfIdEntries(ByVal TransceiverID As Integer) As DataSet
        ' Fill opens and closes the command's own connection.
        Dim DA As New OleDbDataAdapter(Me.CreateSelectCommand(TransceiverID))
        Dim ds As New DataSet
        DA.Fill(ds, TABLE_NAME)
        ' The adapter does not set the key or auto-increment on the filled table, so both are set
        ' after Fill.
        Dim pkColumn1 As DataColumn = ds.Tables(TABLE_NAME).Columns("ID")
        pkColumn1.AutoIncrement = True
        ' Unsaved rows get temporary keys -1, -2, -3 and so on, so they cannot clash with the
        ' positive keys already loaded. OnRowUpdated replaces them with the real ID after each
        ' insert.
        pkColumn1.AutoIncrementSeed = -1
        pkColumn1.AutoIncrementStep = -1
        ' OnRowUpdated reads PrimaryKey(0), so any DataSet passed to UpdateSelfIdEntries needs
        ' this key set on its SelfId table.
        ds.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {pkColumn1}
        Return ds
    End Function

    ' Returns all Self-Id entries
    Public Function SelectAllSelfIdEntries() As DataSet
        Dim DA As New OleDbDataAdapter(Me.CreateSelectCommand)
        Dim ds As New DataSet
        DA.Fill(ds, TABLE_NAME)
        Dim pkColumn1 As DataColumn = ds.Tables(TABLE_NAME).Columns("ID")
        pkColumn1.AutoIncrement = True
        pkColumn1.AutoIncrementSeed = -1
        pkColumn1.AutoIncrementStep = -1
        ds.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {pkColumn1}
        Return ds
    End Function

    ' The primary update method
    Public Function UpdateSelfIdEntries(ByVal ds) As DataSet
        ' New DataAdapter
        m_DataAdapter = New OleDbDataAdapter

        ' Set the Update, Insert, Delete command
        m_DataAdapter.UpdateCommand = Me.CreateUpdateCommand
        m_DataAdapter.InsertCommand = Me.CreateInsertCommand
        m_DataAdapter.DeleteCommand = Me.CreateDeleteCommand

        ' Add event handler for updated rows
        AddHandler m_DataAdapter.RowUpdated, AddressOf OnRowUpdated

        ' Perform the Updates
        m_RecordsAffected = m_DataAdapter.Update(ds, TABLE_NAME)

        ' Remove the event handler
        RemoveHandler m_DataAdapter.RowUpdated, AddressOf OnRowUpdated

        ' Return the data set
        Return ds
    End Function
#End Region

#Region "Event Handlers"
    ' This event occurs after every data row updates
    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
        ' If insert then refresh the current row
        Dim recs As Int32 = 0
        ' @@IDENTITY is scoped to a connection, so it has to run on the connection that executed
        ' the INSERT and not on a new one.
        Dim myCommand As New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)
        Dim curRow As DataRow = e.Row

        ' Only successful inserts are read back. Updates, deletes and failed rows keep the values
        ' the adapter left in them.
        If e.Status = UpdateStatus.Continue AndAlso e.StatementType = StatementType.Insert Then

            ' Get the Identity and update the row in the table
            e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CInt(myCommand.ExecuteScalar())

            ' Get the inserted row from the database and copy the values to the current row

            Me.UpdateRow(e.Row.Table.TableName, e.Row.Table.PrimaryKey(0).ColumnName, CInt(e.Row(e.Row.Table.PrimaryKey(0).ColumnName)), e)

            ' Now accept changes which will mark the current row as unchanged
            ' This is necessary to prevent the changes being recorded twice
            ' in the DataAdapters internal state
            e.Row.AcceptChanges()
        End If

    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Reloads the inserted row through a second connection so that values set by the database
    ''' appear in the DataRow. The row with this ID is expected to exist when Read is called.
    ''' </summary>
    Private Sub UpdateRow(ByVal TableName As String, ByVal PrimaryKeyColumnName As String, ByVal ID As Integer, ByVal e As OleDbRowUpdatedEventArgs)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim conn As OleDbConnection = New OleDbConnection(m_ConnString)

        ' Build a command object for the table
        cmd = New OleDbCommand("SELECT * FROM " & TableName & " WHERE " & PrimaryKeyColumnName & "=" & ID.ToString, conn)

        ' Open the connection if not open
        If conn.State <> ConnectionState.Open Then conn.Open()

        Try
        ' Fill the reader with data
        dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        ' Read the record
        dr.Read()

        ' Update column values in the current row
        Dim column As DataColumn
        ' Read-only DataColumns cannot be assigned, so they keep their current values.
        For Each column In e.Row.Table.Columns
            ' Skip readonly columns
            If Not column.ReadOnly Then
                ' Update the column value in the row
                e.Row(column.ColumnName) = dr(column.ColumnName)
            End If
        Next

        ' Close the reader
        dr.Close()

        ' Now accept changes which will mark the current row as unchanged
        ' This is necessary to prevent the changes being recorded twice
        ' in the DataAdapters internal state
        e.Row.AcceptChanges()

        Finally
        ' Close the connection
        If Not conn.State = ConnectionState.Closed Then
            conn.Close()
        End If
        End Try
    End Sub
#End Region

#Region "Public Properties"
    ' This property represents the recordsaffected during last update
    Public ReadOnly Property RecordsAffected() As Int32
        Get
            Return m_RecordsAffected
        End Get
    End Property
#End Region

#Region "Create Sql command methods"
    ' Creates an OleDbCommand for SELECT with parameters
    Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDbCommand
        ' Create a SELECT command
        Dim cmd As New OleDbCommand(SQL_SELECT_SELF_ID_ENTRY_TRANSCEIVER_ID, _
            New OleDbConnection(m_ConnString))

        ' Create the SELECT parameters
        Dim param As OleDbParameter
        With cmd.Parameters
            param = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, ID_COL_TRANSCEIVERID)
            param.Value = TransceiverID
        End With
        Return cmd
    End Function

    ' Creates an OleDbCommand for SELECT without parameters
    Private Function CreateSelectCommand() As OleDbCommand
        ' Create a SELECT command
        Return New OleDbCommand(SQL_SELECT_SELF_ID_ENTRY, _
            New OleDbConnection(m_ConnString))
    End Function

    ' Creates an OleDbCommand for UPDATE
    Private Function CreateUpdateCommand() As OleDbCommand
        ' Create an UPDATE command
        Dim cmd As New OleDbCommand(SQL_UPDATE_SELF_ID_BOOK_ENTRY, _
            New OleDbConnection(m_ConnString))

        ' Create the UPDATE parameters bound to columns
        With cmd.Parameters
            ' OLE DB binds parameters by position, not by name, so these four must stay in the
            ' order of the ? marks: SelcallID, Label, SelcallType, then ID.
            .Add(PARAM_SELCALL_ID, OleDbType.Integer, 0, ID_COL_SELCALLID)
            .Add(PARAM_LABEL, OleDbType.VarWChar, 0, ID_COL_LABEL)
            .Add(PARAM_SELCALL_TYPE, OleDbType.Integer, 0, ID_COL_SELCALLTYPE)
            ' The Original version keeps the WHERE on the key as it was loaded, so an edited ID
            ' still targets the stored row.
            Dim param As OleDbParameter = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            param.SourceVersion = DataRowVersion.Original
        End With

        Return cmd
    End Function

    ' Creates an OleDbCommand for INSERT
    Private Function CreateInsertCommand() As OleDbCommand
        ' Create an INSERT command
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand(SQL_INSERT_SELF_ID_BOOK_ENTRY, _
            New OleDbConnection(m_ConnString))

        ' Create the INSERT parameters mapped to columns
        With cmd.Parameters
            ' Binding is positional here too, so this order must follow the column list of the
            ' INSERT statement.
            .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, ID_COL_TRANSCEIVERID)
            .Add(PARAM_SELCALL_ID, OleDbType.Integer, 0, ID_COL_SELCALLID)
            .Add(PARAM_LABEL, OleDbType.VarWChar, 0, ID_COL_LABEL)
            .Add(PARAM_SELCALL_TYPE, OleDbType.Integer, 0, ID_COL_SELCALLTYPE)
        End With

        Return cmd
    End Function

    ' Creates an OleDbCommand for DELETE
    Private Function CreateDeleteCommand() As OleDbCommand
        ' Create a DELETE command
        Dim cmd As New OleDbCommand(SQL_DELETE_SELF_ID_BOOK_ENTRY, _
            New OleDbConnection(m_ConnString))

        ' Create the DELETE parameters
        Dim param As OleDbParameter
        With cmd.Parameters
            ' The statement declares [ID] with PARAMETERS, but this single value is still bound by
            ' position.
            param = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            param.SourceVersion = DataRowVersion.Original
        End With

        Return cmd
    End Function
#End Region

End Class
