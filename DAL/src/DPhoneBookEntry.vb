' Loads and saves PhoneBookEntry rows in an OLE DB database through DataSets. The select methods
' fill a DataSet table named PhoneBookEntry, give its ID column negative auto-increment values and
' make that column the primary key. Callers edit that DataSet and pass it back to
' UpdatePhoneBookEntries, which builds an adapter from the update, insert and delete command
' helpers. While the update runs, OnRowUpdated gives each inserted row the key the database
' assigned, then reloads the row through UpdateRow. Every command gets its own connection, built
' from the connection string kept by the constructor.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.OleDb
 
Public Class DPhoneBookEntry

    Private Const TABLE_NAME As String = "PhoneBookEntry"
    Private Const SQL_SELECT_PHONE_BOOK_ENTRY_TRANSCEIVER_ID As String = "SELECT P.ID, P.TransceiverID, P.Label, P.PhoneNumber " & _
        "FROM PhoneBookEntry AS P WHERE (((P.TransceiverID)= ? )) " & _
        "ORDER BY P.Label ASC;"
    Private Const SQL_SELECT_PHONE_BOOK_ENTRY As String = "SELECT P.ID, P.TransceiverID, P.Label, P.PhoneNumber " & _
        "FROM PhoneBookEntry AS P " & _
        "ORDER BY P.Label ASC;"
    ''' <summary>
    ''' The three ? placeholders are bound by position in the order CreateUpdateCommand adds its
    ''' parameters: Label, PhoneNumber, then ID.
    ''' </summary>
    Private Const SQL_UPDATE_PHONE_BOOK_ENTRY As String = "UPDATE PhoneBookEntry AS P SET P.Label = ?, P.PhoneNumber = ? " & _
        "WHERE (((P.ID)= ? ));"
    ''' <summary>
    ''' The bracketed names are not columns here, so the engine treats them as parameters, filled by
    ''' position from CreateInsertCommand, which adds them in this same order.
    ''' </summary>
    Private Const SQL_INSERT_PHONE_BOOK_ENTRY As String = "INSERT INTO PhoneBookEntry (Label, PhoneNumber, TransceiverID) " & _
        "VALUES([Label], [PhoneNumber], [TransceiverID]);"
    ''' <summary>
    ''' Declares [ID] as a number parameter; CreateDeleteCommand binds it to the row's original ID.
    ''' </summary>
    Private Const SQL_DELETE_PHONE_BOOK_ENTRY As String = "PARAMETERS [ID] number; DELETE FROM PhoneBookEntry AS P WHERE (((P.ID)= [ID] ));"

    Private Const PARAM_ID As String = "[ID]"
    Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
    Private Const PARAM_LABEL As String = "[Label]"
    Private Const PARAM_PHONE_NUMBER As String = "[PhoneNumber]"

    Private m_ConnString As String = String.Empty

    ' DataAdapter object only used when updating from datasets
    Private m_DataAdapter As OleDbDataAdapter
    Private m_RecordsAffected As Integer = 0

    Public Sub New(ByRef ConnString As String)
        m_ConnString = ConnString
    End Sub

#Region "Select Methods"

    Public Function SelectPhoneBookEntries(ByVal TransceiverID As Integer) As DataSet
        Dim DataAdapter As New OleDbDataAdapter(CreateSelectCommand(TransceiverID))
        Dim DataSet As New DataSet()
        DataAdapter.Fill(DataSet, TABLE_NAME)

        ' Set the ID column to autoincrement
        Dim Col As DataColumn = DataSet.Tables(TABLE_NAME).Columns("ID")
        ' Rows added to the DataSet get IDs -1, -2, -3 and so on, so their temporary keys stay
        ' negative until OnRowUpdated writes in the key the database assigned.
        Col.AutoIncrement = True
        Col.AutoIncrementSeed = -1
        Col.AutoIncrementStep = -1

        ' A primary key is required because OnRowUpdated and UpdateRow read PrimaryKey(0) to find
        ' the key column's name.
        DataSet.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {Col}

        Return DataSet
    End Function

    Public Function SelectAllPhoneBookEntries() As DataSet
        Dim DataAdapter As New OleDbDataAdapter(CreateSelectCommand())
        Dim DataSet As New DataSet()
        DataAdapter.Fill(DataSet, TABLE_NAME)

        ' Set the ID column to autoincrement
        Dim Col As DataColumn = DataSet.Tables(TABLE_NAME).Columns("ID")
        Col.AutoIncrement = True
        Col.AutoIncrementSeed = -1
        Col.AutoIncrementStep = -1

        DataSet.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {Col}

        Return DataSet
    End Function

#End Region

#Region "Update Methods"

    ''' <summary>
    ''' ds must be a DataSet holding a PhoneBookEntry table, such as one returned by a select
    ''' method, or the cast throws. Each row is sent according to its RowState, and the same DataSet
    ''' is returned with inserted rows carrying their real IDs.
    ''' </summary>
    Public Function UpdatePhoneBookEntries(ByVal ds As Object) As DataSet

        m_DataAdapter = New OleDbDataAdapter
        m_DataAdapter.UpdateCommand = CreateUpdateCommand()
        m_DataAdapter.InsertCommand = CreateInsertCommand()
        m_DataAdapter.DeleteCommand = CreateDeleteCommand()

        ' The handler is attached only for this update. Removing it with a new delegate works
        ' because delegates to the same method on the same instance compare equal.
        AddHandler m_DataAdapter.RowUpdated, New OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)
        m_RecordsAffected = m_DataAdapter.Update(CType(ds, DataSet), TABLE_NAME)
        RemoveHandler m_DataAdapter.RowUpdated, New OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)

        Return CType(ds, DataSet)
    End Function

    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
        Dim ID As Integer = 0
        ' @@IDENTITY is tracked per connection, so the query must use the connection that just ran
        ' the insert.
        Dim CommandID As New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)
        Dim datarow As DataRow = e.Row

        If e.Status = UpdateStatus.Continue AndAlso e.StatementType = StatementType.Insert Then
            e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CType(CommandID.ExecuteScalar(), System.Int32)
            UpdateRow(e.Row.Table.TableName, e.Row.Table.PrimaryKey(0).ColumnName, CType(e.Row(e.Row.Table.PrimaryKey(0).ColumnName), Integer), e)
            e.Row.AcceptChanges()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Reloads one row by its key and copies every non-read-only column into e.Row, picking up
    ''' values the database filled in. Every such DataTable column must exist in the database table,
    ''' because the reader is indexed by column name.
    ''' </summary>
    Private Sub UpdateRow(ByVal TableName As String, ByVal PrimaryKeyColumnName As String, ByVal ID As Integer, ByVal e As OleDbRowUpdatedEventArgs)
        Dim Conn As New OleDbConnection(m_ConnString)
        Dim Command As New OleDbCommand("SELECT * FROM " & TableName & " WHERE " & PrimaryKeyColumnName & "=" & ID.ToString(), Conn)
        Dim Column As DataColumn
        Dim Reader As OleDbDataReader

        ' Open connection if it is not already open
        If Conn.State <> System.Data.ConnectionState.Open Then
            Conn.Open()
        End If

        Try
        ' CloseConnection makes closing the reader close Conn too. Read's result is not checked,
        ' so a row with this ID must exist for the column reads below to succeed.
        Reader = Command.ExecuteReader(CommandBehavior.CloseConnection)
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

#End Region

#Region "Properties"
    Public ReadOnly Property RecordsAffected() As Integer
        Get
            Return m_RecordsAffected
        End Get
    End Property
#End Region

#Region "Command Helper Methods"

    Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDbCommand
        Dim Command As New OleDbCommand(SQL_SELECT_PHONE_BOOK_ENTRY_TRANSCEIVER_ID, New OleDbConnection(m_ConnString))

        Dim Param As OleDbParameter
        With Command.Parameters
            Param = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            Param.Value = TransceiverID
        End With

        Return Command
    End Function

    Private Function CreateSelectCommand() As OleDbCommand
        Dim Command As New OleDbCommand(SQL_SELECT_PHONE_BOOK_ENTRY, New OleDbConnection(m_ConnString))
        Return Command
    End Function

    Private Function CreateUpdateCommand() As OleDbCommand
        Dim Command As New OleDbCommand(SQL_UPDATE_PHONE_BOOK_ENTRY, New OleDbConnection(m_ConnString))

        Dim Param As OleDbParameter
        With Command.Parameters
            .Add(PARAM_LABEL, OleDbType.VarWChar, 0, "Label")
            .Add(PARAM_PHONE_NUMBER, OleDbType.VarWChar, 0, "PhoneNumber")
            Param = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            ' The WHERE clause matches the ID the row was loaded with, so the row is found even if
            ' its current ID was changed.
            Param.SourceVersion = DataRowVersion.Original
        End With

        Return Command
    End Function

    Private Function CreateInsertCommand() As OleDbCommand
        Dim Command As New OleDbCommand(SQL_INSERT_PHONE_BOOK_ENTRY, New OleDbConnection(m_ConnString))

        With Command.Parameters
            .Add(PARAM_LABEL, OleDbType.VarWChar, 0, "Label")
            .Add(PARAM_PHONE_NUMBER, OleDbType.VarWChar, 0, "PhoneNumber")
            .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
        End With

        Return Command
    End Function

    Private Function CreateDeleteCommand() As OleDbCommand
        Dim Command As New OleDbCommand(SQL_DELETE_PHONE_BOOK_ENTRY, New OleDbConnection(m_ConnString))

        Dim Param As OleDbParameter
        With Command.Parameters
            Param = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            ' Deleted rows have only an original version, so the key must be taken from it.
            Param.SourceVersion = DataRowVersion.Original
        End With

        Return Command
    End Function

#End Region

End Class
