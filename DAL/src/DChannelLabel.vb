' Reads and writes rows of the ChannelLabel table through OleDb, sorted by Label, either for one
' transceiver or for all. The select methods fill a DataSet, and UpdateChannelLabelEntries sends
' inserts, updates and deletes back. During that update, OnRowUpdated and UpdateRow replace each
' inserted row's temporary ID with the stored one and reload the row. Each command opens its own
' connection from the constructor's string.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.OleDb

''' <summary>
''' Summary description for DChannelLabel.
''' </summary>
Public Class DChannelLabel
	' Table and SQL strings
	Private Const TABLE_NAME As String = "ChannelLabel"
	Private Const SQL_SELECT_CHANNEL_LABEL_TRANSCEIVER_ID As String = "SELECT C.ID, C.TransceiverID, C.Label " & _
		"FROM ChannelLabel AS C WHERE (((C.TransceiverID)= ? )) ORDER BY Label ASC;"
	Private Const SQL_SELECT_CHANNEL_LABEL As String = "SELECT C.ID, C.TransceiverID, C.Label FROM ChannelLabel AS C ORDER BY Label ASC;"
	''' <summary>
	''' Only Label can be changed by an update; TransceiverID keeps the value it was inserted with.
	''' </summary>
	Private Const SQL_UPDATE_CHANNEL_LABEL As String = "UPDATE ChannelLabel AS C SET C.Label = ? WHERE (((C.ID)= ? )); "
	Private Const SQL_INSERT_CHANNEL_LABEL As String = "INSERT INTO ChannelLabel (TransceiverID, Label) " & _
		"VALUES([TransceiverID], [Label]);"
	Private Const SQL_DELETE_CHANNEL_LABEL As String = "PARAMETERS [ID] number; DELETE FROM ChannelLabel AS C " & _
		"WHERE (((C.ID)= [ID] )); "

	' Parameters
	Private Const PARAM_ID As String = "[ID]"
	Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
	Private Const PARAM_LABEL As String = "[Label]"

	Private m_ConnString As String = String.Empty
	Private m_DataAdapter As OleDbDataAdapter
	''' <summary>
	''' Set only by UpdateChannelLabelEntries, from the count Update returns, and 0 before that.
	''' </summary>
	Private m_RecordsAffected As Integer = 0

	Public Sub New(ByRef ConnString As String)
		m_ConnString = ConnString
	End Sub

	''' <summary>
	''' FillSchema copies key and column settings from the database before Fill. This DataSet
	''' therefore gets its primary key from the schema rather than the -1 countdown key that
	''' SelectChannelLabelEntries sets up.
	''' </summary>
	Public Function SelectAllChannelLabelEntries() As DataSet

		Dim adapter As OleDbDataAdapter = New OleDbDataAdapter(CreateSelectCommand())
		Dim ds As DataSet = New DataSet

		adapter.FillSchema(ds, SchemaType.Mapped, TABLE_NAME)
		adapter.Fill(ds, TABLE_NAME)

		Return ds
	End Function

	Public Function SelectChannelLabelEntries(ByVal TransceiverID As Integer) As DataSet

		Dim adapter As OleDbDataAdapter = New OleDbDataAdapter(CreateSelectCommand(TransceiverID))
		Dim ds As DataSet = New DataSet
		adapter.Fill(ds, TABLE_NAME)

		' ID becomes an auto-incrementing key counting -1, -2, -3 for rows the caller adds. This
		' keeps them distinct until their inserts return stored IDs.
		Dim pk(0) As DataColumn
		pk(0) = ds.Tables(TABLE_NAME).Columns("ID")
		pk(0).AutoIncrement = True
		pk(0).AutoIncrementSeed = -1
		pk(0).AutoIncrementStep = -1
		ds.Tables(TABLE_NAME).PrimaryKey = pk

		Return ds

	End Function

	''' <summary>
	''' ds must be a DataSet. Errors from Update are passed to the caller, and RecordsAffected keeps its
	''' earlier value.
	''' </summary>
	Public Function UpdateChannelLabelEntries(ByVal ds As Object) As DataSet

		m_DataAdapter = New OleDbDataAdapter()
		m_DataAdapter.UpdateCommand = CreateUpdateCommand()
		m_DataAdapter.InsertCommand = CreateInsertCommand()
		m_DataAdapter.DeleteCommand = CreateDeleteCommand()

		AddHandler m_DataAdapter.RowUpdated, New OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)
		m_RecordsAffected = m_DataAdapter.Update(CType(ds, DataSet), TABLE_NAME)
		RemoveHandler m_DataAdapter.RowUpdated, New OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)

		Return CType(ds, DataSet)

	End Function

	Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
		Dim newAutoNum As Integer = 0
		Dim getAutoNumCmd As OleDbCommand = New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)
		Dim r As DataRow = e.Row

		If (e.Status = UpdateStatus.Continue) AndAlso (e.StatementType = StatementType.Insert) Then
			e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CType(getAutoNumCmd.ExecuteScalar(), Integer)
			UpdateRow(e.Row.Table.TableName, e.Row.Table.PrimaryKey(0).ColumnName, CType(e.Row(e.Row.Table.PrimaryKey(0).ColumnName), Integer), e)
			e.Row.AcceptChanges()
		End If
	End Sub

	''' <summary>
	''' Copies every column not marked ReadOnly from the stored row into e.Row. A row with that ID
	''' must exist, since Read's result is not checked, and conn is closed in Finally whether or not
	''' reading succeeds.
	''' </summary>
	Private Sub UpdateRow(ByVal TableName As String, ByVal PrimaryKeyColumnName As String, ByVal ID As Integer, ByVal e As OleDbRowUpdatedEventArgs)

		Dim conn As OleDbConnection = New OleDbConnection(m_ConnString)
		' Only ID is a parameter; the table and column names are joined into the text.
		Dim cmdSelectRow As OleDbCommand = New OleDbCommand("SELECT * FROM " & TableName & " WHERE " & PrimaryKeyColumnName & "= ?", conn)
		Dim dc As DataColumn
		Dim newRowData As OleDbDataReader

		cmdSelectRow.Parameters.Add(PARAM_ID, OleDbType.Integer).Value = ID

		If conn.State <> ConnectionState.Open Then
			conn.Open()
		End If

		Try
		newRowData = cmdSelectRow.ExecuteReader(CommandBehavior.CloseConnection)
		newRowData.Read()

		For Each dc In e.Row.Table.Columns
			If Not (dc.ReadOnly) Then
				e.Row(dc.ColumnName) = newRowData(dc.ColumnName)
			End If
		Next
		newRowData.Close()
		' AcceptChanges runs inside Try, so it is skipped when reading the row fails.
		e.Row.AcceptChanges()
		Finally
		If conn.State <> ConnectionState.Closed Then
			conn.Close()
		End If
		End Try

	End Sub

	Public ReadOnly Property RecordsAffected() As Integer
		Get
			Return m_RecordsAffected
		End Get
	End Property

	Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDbCommand

		Dim cmd As New OleDbCommand(SQL_SELECT_CHANNEL_LABEL_TRANSCEIVER_ID, New OleDbConnection(m_ConnString))

		With cmd
			Dim param As OleDbParameter
			With .Parameters
				param = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
				param.Value = TransceiverID
			End With
		End With

		Return cmd

	End Function

	Private Function CreateSelectCommand() As OleDbCommand

		Dim cmd As New OleDbCommand(SQL_SELECT_CHANNEL_LABEL, New OleDbConnection(m_ConnString))
		Return cmd

	End Function

	Private Function CreateUpdateCommand() As OleDbCommand

		Dim cmd As New OleDbCommand(SQL_UPDATE_CHANNEL_LABEL, New OleDbConnection(m_ConnString))

		With cmd
			Dim param As OleDbParameter
			With .Parameters
				' Label then ID, matching the two ? in the update text. ID uses the Original
				' version so the WHERE finds the stored row.
				.Add(PARAM_LABEL, OleDbType.VarWChar, 0, "Label")
				param = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
				param.SourceVersion = DataRowVersion.Original
			End With
		End With

		Return cmd

	End Function

	Private Function CreateInsertCommand() As OleDbCommand

		Dim cmd As New OleDbCommand(SQL_INSERT_CHANNEL_LABEL, New OleDbConnection(m_ConnString))

		With cmd
			Dim param As OleDbParameter
			With .Parameters
				' The order matches the VALUES list; the database assigns ID.
				.Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
				.Add(PARAM_LABEL, OleDbType.VarWChar, 0, "Label")
			End With
		End With

		Return cmd

	End Function

	Private Function CreateDeleteCommand() As OleDbCommand

		Dim cmd As New OleDbCommand(SQL_DELETE_CHANNEL_LABEL, New OleDbConnection(m_ConnString))

		With cmd
			Dim param As OleDbParameter
			With .Parameters
				param = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
				' Deleted rows hold only an Original version, so ID is read from it.
				param.SourceVersion = DataRowVersion.Original
			End With
		End With

		Return cmd

	End Function

	Private Sub DebugRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
		Dim objParameter As OleDbParameter

		For Each objParameter In e.Command.Parameters

		Next
	End Sub
End Class
