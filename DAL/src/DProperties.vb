' Keeps a Properties table of Version numbers, and reads and writes it through DataSets. The
' constructor first makes sure the table, its ID identity primary key and its Double Version
' column exist, adding whatever is absent, so that the later commands have something to run
' against. SelectAllRows and UpdateRows follow the same pattern as the phone book class. The
' DataSet's ID column gets negative temporary keys, and after each insert OnRowUpdated fetches the
' database identity and reloads the row through UpdateRow.
Option Strict On
Option Explicit On 

Imports System.Data
Imports System.Data.OleDb

Public Class DProperties
    ''' <summary>
    ''' Name of both the database table and the DataSet table that SelectAllRows fills and
    ''' UpdateRows sends.
    ''' </summary>
    Public Const TABLE_NAME As String = "Properties"
    Public Const ID_COL_VERSION As String = "Version"

    Private Const SQL_SELECT_ROW As String = "SELECT p.ID, p.Version " & _
        "FROM Properties AS p " & _
        "ORDER BY Version ASC;"

    ''' <summary>
    ''' The placeholders bind by position, Version first and then ID, matching CreateUpdateCommand.
    ''' </summary>
    Private Const SQL_UPDATE_ROW As String = "UPDATE Properties AS p SET p.Version = ? " & _
        "WHERE (((p.ID)= ? )); "

    Private Const SQL_INSERT_ROW As String = "INSERT INTO Properties ( Version ) " & _
        "VALUES ([Version]);"

    Private Const SQL_DELETE_ROW As String = "PARAMETERS [ID] number; DELETE FROM Properties AS p " & _
        "WHERE (((p.ID)= [ID] )); "

    Private Const PARAM_ID As String = "[ID]"
    Private Const PARAM_VERSION As String = "[Version]"

    Private m_ConnString As String = String.Empty

    Private m_DataAdapter As OleDbDataAdapter

    ''' <summary>
    ''' Uses a connection of its own, closed in Finally even when a schema change fails.
    ''' </summary>
    Public Sub New(ByRef ConnString As String)
        m_ConnString = ConnString

        ' If the table is missing, add it (which should only occur after a Compact & Repair operation)
        Dim UpdateCmd As OleDbCommand
        Dim UpdateConn As New OleDbConnection(ConnString)
        UpdateConn.Open()
        Try
        ' The restrictions are catalog, schema, table name and table type. An empty result means
        ' no table named Properties exists, so an empty table is created and the column checks
        ' below fill it in.
        Dim dt As DataTable = UpdateConn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, TABLE_NAME, Nothing})
        If (dt.Rows.Count = 0) Then
            UpdateCmd = New OleDbCommand("CREATE TABLE Properties", UpdateConn)
            UpdateCmd.ExecuteNonQuery()
        End If

        ' For the Columns schema the fourth restriction is the column name, so each check looks
        ' for one column of Properties only.
        dt = UpdateConn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, "ID"})
        If (dt.Rows.Count = 0) Then
            ' Adds ID as an identity primary key, which the @@IDENTITY lookup in OnRowUpdated
            ' relies on.
            UpdateCmd = New OleDbCommand("ALTER TABLE Properties ADD ID int IDENTITY, CONSTRAINT Properties_PrimaryKey PRIMARY KEY (ID)", UpdateConn)
            UpdateCmd.ExecuteNonQuery()
        End If

        dt = UpdateConn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_VERSION})
        If (dt.Rows.Count = 0) Then
            UpdateCmd = New OleDbCommand("ALTER TABLE Properties ADD Version Double", UpdateConn)
            UpdateCmd.ExecuteNonQuery()
        End If

        Finally
            UpdateConn.Close()
        End Try
    End Sub


#Region "Select Methods"
    Public Function SelectAllRows() As DataSet
        Dim DataAdapter As New OleDbDataAdapter(CreateSelectCommand())
        Dim DataSet As New DataSet()
        DataAdapter.Fill(DataSet, TABLE_NAME)

        ' Set the ID column to autoincrement
        Dim Col As DataColumn = DataSet.Tables(TABLE_NAME).Columns("ID")
        Col.AutoIncrement = True
        ' New rows get -1, -2 and so on until the insert handler replaces them with database keys.
        Col.AutoIncrementSeed = -1
        Col.AutoIncrementStep = -1

        ' Set so that OnRowUpdated and UpdateRow can read PrimaryKey(0).
        DataSet.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {Col}

        Return DataSet
    End Function
#End Region

#Region "Update Methods"
    ''' <summary>
    ''' ds must be a DataSet with a Properties table, or the cast throws. Unlike the phone book
    ''' class, the count of sent rows is not kept.
    ''' </summary>
    Public Function UpdateRows(ByVal ds As Object) As DataSet
        m_DataAdapter = New OleDbDataAdapter
        m_DataAdapter.UpdateCommand = CreateUpdateCommand()
        m_DataAdapter.InsertCommand = CreateInsertCommand()
        m_DataAdapter.DeleteCommand = CreateDeleteCommand()

        ' Any exception from Update is passed on to the caller, and rows not yet sent keep
        ' their pending changes.
        AddHandler m_DataAdapter.RowUpdated, New OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)
        m_DataAdapter.Update(CType(ds, DataSet), TABLE_NAME)
        RemoveHandler m_DataAdapter.RowUpdated, New OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)

        Return CType(ds, DataSet)
    End Function

    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
        Dim ID As Integer = 0
        ' Uses the insert's own connection, since @@IDENTITY is per connection.
        Dim CommandID As New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)
        Dim datarow As DataRow = e.Row

        ' Example: a new row with ID -1 is inserted, @@IDENTITY gives 3, the row's ID becomes 3,
        ' UpdateRow reloads row 3, and the row is marked unchanged.
        If e.Status = UpdateStatus.Continue AndAlso e.StatementType = StatementType.Insert Then
            e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CType(CommandID.ExecuteScalar(), System.Int32)
            UpdateRow(e.Row.Table.TableName, e.Row.Table.PrimaryKey(0).ColumnName, CType(e.Row(e.Row.Table.PrimaryKey(0).ColumnName), Integer), e)
            e.Row.AcceptChanges()
            Exit Sub
        End If

    End Sub

    Private Sub UpdateRow(ByVal TableName As String, ByVal PrimaryKeyColumnName As String, ByVal ID As Integer, ByVal e As OleDbRowUpdatedEventArgs)
        Dim Conn As New OleDbConnection(m_ConnString)
        ' The Integer key is concatenated as a plain number, and the table name comes from the
        ' DataTable, here Properties.
        Dim Command As New OleDbCommand("SELECT * FROM " & TableName & " WHERE " & PrimaryKeyColumnName & "=" & ID.ToString(), Conn)
        Dim Column As DataColumn
        Dim Reader As OleDbDataReader

        ' Open connection if it is not already open
        If Conn.State <> System.Data.ConnectionState.Open Then
            Conn.Open()
        End If

        Try
        Reader = Command.ExecuteReader(CommandBehavior.CloseConnection)
        ' The row with this ID must exist, because Read's result is not checked before the columns
        ' are read.
        Reader.Read()

        For Each Column In e.Row.Table.Columns
            If Not Column.ReadOnly Then
                e.Row(Column.ColumnName) = Reader(Column.ColumnName)
            End If
        Next

        Reader.Close()

        ' Accept the changes 
        e.Row.AcceptChanges()

        Finally
        ' Close the connection if we opened it 
        If Conn.State <> System.Data.ConnectionState.Closed Then
            Conn.Close()
        End If
        End Try

    End Sub

    Private Sub DebugRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
        ' Technically we could check for ERRORS here, but the documentation claims that row errors
        ' will always throw an exception if enabled

        ' Simple For Each debug iterator, double-click on Param to see values at select ID
        Dim Param As OleDbParameter
        For Each Param In e.Command.Parameters
        Next Param
    End Sub

#End Region

#Region "Command Helper Methods"

    Private Function CreateSelectCommand() As OleDbCommand
        Dim Command As New OleDbCommand(SQL_SELECT_ROW, New OleDbConnection(m_ConnString))
        Return Command
    End Function

    Private Function CreateUpdateCommand() As OleDbCommand
        Dim Command As New OleDbCommand(SQL_UPDATE_ROW, New OleDbConnection(m_ConnString))

        Dim Param As OleDbParameter
        With Command.Parameters
            .Add(PARAM_VERSION, OleDbType.Double, 0, ID_COL_VERSION)
            Param = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            ' The row is matched by the ID it was loaded with.
            Param.SourceVersion = DataRowVersion.Original
        End With

        Return Command
    End Function

    Private Function CreateInsertCommand() As OleDbCommand
        Dim Command As New OleDbCommand(SQL_INSERT_ROW, New OleDbConnection(m_ConnString))

        With Command.Parameters
            .Add(PARAM_VERSION, OleDbType.Double, 0, ID_COL_VERSION)
        End With

        Return Command
    End Function

    Private Function CreateDeleteCommand() As OleDbCommand
        Dim Command As New OleDbCommand(SQL_DELETE_ROW, New OleDbConnection(m_ConnString))

        Dim Param As OleDbParameter
        With Command.Parameters
            Param = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            ' Deleted rows keep only their original version, so the key comes from there.
            Param.SourceVersion = DataRowVersion.Original
        End With

        Return Command
    End Function

#End Region

End Class
