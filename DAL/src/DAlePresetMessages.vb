Imports System
Imports System.Data
Imports System.Data.OleDb

''' <summary>
''' Reads and writes rows of the ALEPresetMessages table, any number of messages per transceiver,
''' each keyed by its autonumber ID. Every command gets its own OleDbConnection from the stored
''' connection string, and the data adapter opens and closes it around each fill or update.
''' </summary>
Public Class DAlePresetMessages

#Region " Constants "
    ''' <summary>
    ''' This is the database table name and also the name of the DataTable in returned datasets. The
    ''' update method finds the table by this name, so a dataset passed back in must keep it.
    ''' </summary>
    Private Const TABLE_NAME As String = "ALEPresetMessages"

    ' Sql stmt used to select the messages of one transceiver
    Private Const SQL_SELECT_ALE_PRESET_MESSAGES_TRANSCEIVER_ID As String = "SELECT " & _
        "a.ID, " & _
        "a.TransceiverID, " & _
        "a.Message " & _
        "FROM ALEPresetMessages AS a " & _
        "WHERE (((a.TransceiverID)= ? )); "

    ' Sql stmt used to select all table records
    Private Const SQL_SELECT_ALE_PRESET_MESSAGES As String = "SELECT " & _
        "a.ID, " & _
        "a.TransceiverID, " & _
        "a.Message " & _
        "FROM ALEPresetMessages AS a; "

    ' Sql stmt used to update a row
    Private Const SQL_UPDATE_ALE_PRESET_MESSAGES As String = "UPDATE ALEPresetMessages AS a " & _
        "SET a.TransceiverID = ?, " & _
        "a.Message = ? " & _
        "WHERE (((a.ID)= ?)); "

    ' Sql stmt used to insert a row; the database assigns the ID
    Private Const SQL_INSERT_ALE_PRESET_MESSAGES As String = "INSERT INTO ALEPresetMessages (" & _
        "TransceiverID, " & _
        "Message " & _
        ") VALUES(" & _
        "[TransceiverID], " & _
        "[Message] " & _
        ");"

    ' Sql stmt used to delete a row
    Private Const SQL_DELETE_ALE_PRESET_MESSAGES As String = "PARAMETERS " & _
        "[ID] number; " & _
        "DELETE FROM " & _
        "ALEPresetMessages AS a " & _
        "WHERE (((a.ID)= [ID] )); "

    ' Params; values are bound in the order the Create*Command methods add them
    Private Const PARAM_ID As String = "[ID]"
    Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
    Private Const PARAM_MESSAGE As String = "[Message]"

#End Region

#Region " Private Data "
    Private m_ConnString As String = String.Empty
    Private m_DataAdapter As OleDbDataAdapter
    Private m_RecordsAffected As Integer = 0
#End Region

#Region " Constructor/Destructor Methods "
    Public Sub New(ByVal ConnectionString As String)
        Me.m_ConnString = ConnectionString
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Returns every message in a dataset whose only table is named ALEPresetMessages.
    ''' </summary>
    Public Function SelectAllPresetMessages() As DataSet
        Return FillDataSet(CreateSelectCommand())
    End Function 'SelectAllPresetMessages

    ''' <summary>
    ''' Returns the messages of one transceiver; an id with no rows gives an empty table.
    ''' </summary>
    Public Function SelectPresetMessages(ByVal TransceiverID As Integer) As DataSet
        Return FillDataSet(CreateSelectCommand(TransceiverID))
    End Function 'SelectPresetMessages

    ''' <summary>
    ''' Writes the added, modified and deleted rows of the ALEPresetMessages table back to the
    ''' database and returns the same dataset, with added rows carrying the IDs the database gave.
    ''' </summary>
    Public Function UpdatePresetMessages(ByVal ds As Object) As DataSet

        Me.m_DataAdapter = New OleDbDataAdapter

        Me.m_DataAdapter.UpdateCommand = CreateUpdateCommand()
        Me.m_DataAdapter.InsertCommand = CreateInsertCommand()
        Me.m_DataAdapter.DeleteCommand = CreateDeleteCommand()

        AddHandler Me.m_DataAdapter.RowUpdated, AddressOf OnRowUpdated
        Me.m_RecordsAffected = Me.m_DataAdapter.Update(CType(ds, DataSet), TABLE_NAME)
        RemoveHandler Me.m_DataAdapter.RowUpdated, AddressOf OnRowUpdated

        Return CType(ds, DataSet)

    End Function 'UpdatePresetMessages

    ' read only property
    Public ReadOnly Property RecordsAffected() As Integer
        Get
            RecordsAffected = m_RecordsAffected
        End Get
    End Property

#End Region

#Region " Private Methods "
    ''' <summary>
    ''' New rows get temporary IDs -1, -2, ... until OnRowUpdated replaces them with the stored ID.
    ''' </summary>
    Private Function FillDataSet(ByVal cmd As OleDbCommand) As DataSet
        Dim ds As New DataSet()
        Dim adapter As New OleDbDataAdapter(cmd)
        adapter.Fill(ds, TABLE_NAME)

        Dim col As DataColumn = ds.Tables(TABLE_NAME).Columns("ID")
        col.AutoIncrement = True
        col.AutoIncrementSeed = -1
        col.AutoIncrementStep = -1
        ds.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {col}
        Return ds
    End Function 'FillDataSet

    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
        ' @@IDENTITY is per connection, so it runs on the insert command's own connection
        Dim cmd As New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)

        If (e.Status = UpdateStatus.Continue AndAlso e.StatementType = StatementType.Insert) Then
            e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CInt(cmd.ExecuteScalar())
            ' Commit changes to the local dataset
            e.Row.AcceptChanges()
        End If

    End Sub 'OnRowUpdated

    Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDbCommand
        Dim cmd As New OleDbCommand(SQL_SELECT_ALE_PRESET_MESSAGES_TRANSCEIVER_ID, New OleDbConnection(m_ConnString))
        Dim myParam As OleDbParameter = cmd.Parameters.Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
        myParam.Value = TransceiverID
        Return cmd
    End Function 'CreateSelectCommand

    Private Function CreateSelectCommand() As OleDbCommand
        Return New OleDbCommand(SQL_SELECT_ALE_PRESET_MESSAGES, New OleDbConnection(m_ConnString))
    End Function 'CreateSelectCommand

    Private Function CreateUpdateCommand() As OleDbCommand
        Dim cmd As New OleDbCommand(SQL_UPDATE_ALE_PRESET_MESSAGES, New OleDbConnection(m_ConnString))
        With cmd.Parameters
            Dim myParam As OleDbParameter
            .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            .Add(PARAM_MESSAGE, OleDbType.VarWChar, 0, "Message")
            ' The key comes from the row as loaded
            myParam = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            myParam.SourceVersion = DataRowVersion.Original
        End With
        Return cmd
    End Function 'CreateUpdateCommand

    Private Function CreateInsertCommand() As OleDbCommand
        Dim cmd As New OleDbCommand(SQL_INSERT_ALE_PRESET_MESSAGES, New OleDbConnection(m_ConnString))
        With cmd.Parameters
            .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            .Add(PARAM_MESSAGE, OleDbType.VarWChar, 0, "Message")
        End With
        Return cmd
    End Function 'CreateInsertCommand

    Private Function CreateDeleteCommand() As OleDbCommand
        Dim cmd As New OleDbCommand(SQL_DELETE_ALE_PRESET_MESSAGES, New OleDbConnection(m_ConnString))
        ' Deleted rows expose only their original values
        Dim myParam As OleDbParameter = cmd.Parameters.Add(PARAM_ID, OleDbType.Integer, 0, "ID")
        myParam.SourceVersion = DataRowVersion.Original
        Return cmd
    End Function 'CreateDeleteCommand

#End Region

End Class 'DAlePresetMessages
