' Reads and writes rows of the Channel table through OleDb, handing callers a DataSet whose ID
' column is a client-side primary key that counts down from -1 for new rows. The select methods
' fill such a DataSet for one transceiver, or for the channels listed in one scan table of a
' transceiver. UpdateChannelEntries sends the caller's changes back with parameterised insert,
' update and delete commands. OnRowUpdated, with UpdateRow, replaces each inserted row's temporary
' ID with the one the database assigned and then reloads that row. Every command opens its own
' connection from the string given to the constructor.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.OleDb

''' <summary>
''' Summary description for DChannel.
''' </summary>
Public Class DChannel
	' Table and SQL strings
	Private Const TABLE_NAME As String = "Channel"
	Private Const SQL_SELECT_CHANNEL As String = "SELECT C.ID, C.TransceiverID, C.ChannelNumber, " & _
		"C.RXFrequency, C.TXFrequency, C.Mode, C.SelcallType, C.PowerSelect, " & _
		"C.AntennaSelect, C.EmergencyChannel, C.ModeOverride, C.TxInhibit, " & _
		"C.ChannelValid, C.DuplexChannel, C.PreprogrammedChannel, C.ChannelLabelNumber " & _
		"FROM Channel AS C;"
	''' <summary>
	''' The ? takes TransceiverID, and rows come back in ChannelNumber order.
	''' </summary>
	Private Const SQL_SELECT_CHANNEL_TRANSCEIVER_ID As String = "SELECT C.ID, C.TransceiverID, C.ChannelNumber, " & _
		"C.RXFrequency, C.TXFrequency, C.Mode, C.SelcallType, C.PowerSelect, " & _
		"C.AntennaSelect, C.EmergencyChannel, C.ModeOverride, C.TxInhibit, " & _
		"C.ChannelValid, C.DuplexChannel, C.PreprogrammedChannel, C.ChannelLabelNumber " & _
		"FROM Channel AS C WHERE (((C.TransceiverID)= ? )) ORDER BY ChannelNumber ASC;"
	''' <summary>
	''' Returns every Channel column plus ScanTableNumber. OleDb binds ? by position, so the
	''' ScanTableNumber parameter must be added before the TransceiverID one.
	''' </summary>
	Private Const SQL_SELECT_CHANNELS_IN_SCANTABLE As String = "SELECT c.*, s.ScanTableNumber " & _
		"FROM Channel AS c INNER JOIN ScanTable AS s ON c.ID = s.ChannelID " & _
		"WHERE (((s.ScanTableNumber)= ? ) AND ((s.TransceiverID)= ? )); "
	''' <summary>
	''' There are fifteen SET placeholders, then the ID one. OleDb matches parameters by position,
	''' so CreateUpdateCommand must add them in this order.
	''' </summary>
	Private Const SQL_UPDATE_CHANNEL As String = "UPDATE Channel AS c SET c.TransceiverID = ?, " & _
		"c.ChannelNumber = ?, c.RXFrequency = ?, c.TXFrequency = ?, c.Mode = ?, " & _
		"c.SelcallType = ?, c.PowerSelect = ?, c.AntennaSelect = ?, c.EmergencyChannel = ?, " & _
		"c.ModeOverride = ?, c.TxInhibit = ?, c.ChannelValid = ?, c.DuplexChannel = ?, " & _
		"c.PreprogrammedChannel = ?, c.ChannelLabelNumber = ? WHERE c.ID = ? ;"
	''' <summary>
	''' The bracketed names in VALUES name no source column, so they act as parameters, filled in
	''' order from CreateInsertCommand. ID is left out for the database to assign.
	''' </summary>
	Private Const SQL_INSERT_CHANNEL As String = "INSERT INTO Channel (TransceiverID, " & _
		"ChannelNumber, RXFrequency, TXFrequency, Mode, " & _
		"SelcallType, PowerSelect, AntennaSelect, EmergencyChannel, " & _
		"ModeOverride, TxInhibit, ChannelValid, DuplexChannel, " & _
		"PreprogrammedChannel, ChannelLabelNumber ) " & _
		"VALUES( [TransceiverID], [ChannelNumber], [RXFrequency], [TXFrequency], [Mode], " & _
		"[SelcallType], [PowerSelect], [AntennaSelect], [EmergencyChannel], [ModeOverride], [TxInhibit], " & _
		"[ChannelValid], [DuplexChannel], [PreprogrammedChannel], [ChannelLabelNumber] );"
	Private Const SQL_DELETE_CHANNEL As String = "PARAMETERS [ID] number; DELETE FROM Channel C WHERE C.ID = [ID];"

	' Parameters
	Private Const PARAM_ID As String = "[ID]"
	Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
	Private Const PARAM_CHANNEL_NUMBER As String = "[ChannelNumber]"
	Private Const PARAM_RX_FREQ As String = "[RXFrequency]"
	Private Const PARAM_TX_FREQ As String = "[TXFrequency]"
	Private Const PARAM_MODE As String = "[Mode]"
	Private Const PARAM_SELCALL_TYPE As String = "[SelcallType]"
	Private Const PARAM_POWER_SELECT As String = "[PowerSelect]"
	Private Const PARAM_ANTENNA_SELECT As String = "[AntennaSelect]"
	Private Const PARAM_EMERGENCY_CHANNEL As String = "[EmergencyChannel]"
	Private Const PARAM_MODE_OVERRIDE As String = "[ModeOverride]"
	Private Const PARAM_TX_INHIBIT As String = "[TxInhibit]"
	Private Const PARAM_CHANNEL_VALID As String = "[ChannelValid]"
	Private Const PARAM_DUPLEX_CHANNEL As String = "[DuplexChannel]"
	Private Const PARAM_PREPROGRAMMED_CHANNEL As String = "[PreprogrammedChannel]"
	Private Const PARAM_CHANNEL_LABEL_NUMBER As String = "[ChannelLabelNumber]"
	Private Const PARAM_SCAN_TABLE_NUMBER As String = "[ScanTableNumber]"

	''' <summary>
	''' Each command gets its own new OleDbConnection from this string.
	''' </summary>
	Private m_ConnString As String = String.Empty
	Private m_DataAdapter As OleDbDataAdapter
	''' <summary>
	''' Count from the last UpdateChannelEntries that finished without an exception; 0 until then.
	''' </summary>
	Private m_RecordsAffected As Integer = 0

	Public Sub New(ByRef ConnString As String)
		m_ConnString = ConnString
	End Sub

	''' <summary>
	''' The DataSet is typed as Object, so callers must cast it. Its Channel table also carries
	''' ScanTableNumber from the join.
	''' </summary>
	Public Function SelectChannelsInScanTable(ByVal TransceiverID As Integer, ByVal ScanTableNumber As Integer) As Object

		Dim adapter As OleDbDataAdapter = New OleDbDataAdapter(CType(CreateSelectCommand(TransceiverID, ScanTableNumber), OleDbCommand))
		Dim ds As DataSet = New DataSet
		adapter.Fill(ds, TABLE_NAME)

		' With seed and step -1, rows the caller adds get IDs -1, -2, -3 and so on. OnRowUpdated
		' swaps each for the stored ID after its insert.
		Dim pk(0) As DataColumn
		pk(0) = ds.Tables(TABLE_NAME).Columns("ID")
		pk(0).AutoIncrement = True
		pk(0).AutoIncrementSeed = -1
		pk(0).AutoIncrementStep = -1
		ds.Tables(TABLE_NAME).PrimaryKey = pk

		Return ds

	End Function

	''' <summary>
	''' Returns the channels of one transceiver in ChannelNumber order, with the same -1 countdown
	''' key, typed as Object.
	''' </summary>
	Public Function SelectChannelEntries(ByVal TransceiverID As Integer) As Object

		Dim adapter As OleDbDataAdapter = New OleDbDataAdapter(CreateSelectCommand(TransceiverID))
		Dim ds As DataSet = New DataSet
		adapter.Fill(ds, TABLE_NAME)

		Dim pk(0) As DataColumn
		pk(0) = ds.Tables(TABLE_NAME).Columns("ID")
		pk(0).AutoIncrement = True
		pk(0).AutoIncrementSeed = -1
		pk(0).AutoIncrementStep = -1
		ds.Tables(TABLE_NAME).PrimaryKey = pk

		Return ds

	End Function

	''' <summary>
	''' Sends the inserts, updates and deletes of the Channel table in ds and returns the same
	''' data set, with inserted rows carrying their stored IDs. Any exception from Update is
	''' passed on to the caller, and RecordsAffected keeps its earlier value.
	''' </summary>
	Public Function UpdateChannelEntries(ByVal ds As DataSet) As DataSet

		' Update opens and closes each command's connection. The insert's connection is still open
		' while RowUpdated runs, which OnRowUpdated needs.
		m_DataAdapter = New OleDbDataAdapter()
		m_DataAdapter.UpdateCommand = CreateUpdateCommand()
		m_DataAdapter.InsertCommand = CreateInsertCommand()
		m_DataAdapter.DeleteCommand = CreateDeleteCommand()

		AddHandler m_DataAdapter.RowUpdated, New OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)
		m_RecordsAffected = m_DataAdapter.Update(ds, TABLE_NAME)
		RemoveHandler m_DataAdapter.RowUpdated, New OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)

		Return ds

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
	''' Reloads the row with key ID over a separate connection and copies each column not marked
	''' ReadOnly into e.Row, so it matches the stored row. A row with that ID must exist, since
	''' Read's result is not checked.
	''' </summary>
	Private Sub UpdateRow(ByVal TableName As String, ByVal PrimaryKeyColumnName As String, ByVal ID As Integer, ByVal e As OleDbRowUpdatedEventArgs)

		Dim conn As OleDbConnection = New OleDbConnection(m_ConnString)
		' Only the ID is a parameter; the table and column names are joined into the text.
		Dim cmdSelectRow As OleDbCommand = New OleDbCommand("SELECT * FROM " & TableName & " WHERE " & PrimaryKeyColumnName & "= ?", conn)
		Dim dc As DataColumn
		Dim newRowData As OleDbDataReader = Nothing

		cmdSelectRow.Parameters.Add(PARAM_ID, OleDbType.Integer).Value = ID

		If conn.State <> ConnectionState.Open Then
			conn.Open()
		End If

		Try
			' CloseConnection lets closing the reader close conn. Finally still closes conn if no
			' reader was made.
			newRowData = cmdSelectRow.ExecuteReader(CommandBehavior.CloseConnection)
			newRowData.Read()

			For Each dc In e.Row.Table.Columns
				If Not (dc.ReadOnly) Then
					e.Row(dc.ColumnName) = newRowData(dc.ColumnName)
				End If
			Next
		Finally
			If newRowData IsNot Nothing Then
				newRowData.Close()
			End If
			If conn.State <> ConnectionState.Closed Then
				conn.Close()
			End If
		End Try
		' Marks e.Row Unchanged so the copied values do not count as pending edits.
		e.Row.AcceptChanges()

	End Sub

	Private Sub DebugRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
		Dim objParameter As OleDbParameter

		For Each objParameter In e.Command.Parameters

		Next
	End Sub

	Public ReadOnly Property RecordsAffected() As Integer
		Get
			Return m_RecordsAffected
		End Get
	End Property

	''' <summary>
	''' Parameter order must match the ? order in the join query, with ScanTableNumber first.
	''' </summary>
	Private Function CreateSelectCommand(ByVal TransceiverID As Integer, ByVal ScanTableNumber As Integer) As Object

		Dim cmd As New OleDbCommand(SQL_SELECT_CHANNELS_IN_SCANTABLE, New OleDbConnection(m_ConnString))

		With cmd
			Dim param As OleDbParameter
			With .Parameters
				param = .Add(PARAM_SCAN_TABLE_NUMBER, OleDbType.Integer, 0, "ScanTableNumber")
				param.Value = ScanTableNumber
				param = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
				param.Value = TransceiverID
			End With
		End With

		Return cmd

	End Function

	Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDbCommand

		Dim cmd As New OleDbCommand(SQL_SELECT_CHANNEL_TRANSCEIVER_ID, New OleDbConnection(m_ConnString))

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

		Dim cmd As New OleDbCommand(SQL_SELECT_CHANNEL, New OleDbConnection(m_ConnString))
		Return cmd

	End Function

	''' <summary>
	''' Parameters follow the SET order and take their values from same-named row columns. Flags go
	''' as Boolean and the rest as Integer.
	''' </summary>
	Private Function CreateUpdateCommand() As OleDbCommand

		Dim cmd As New OleDbCommand(SQL_UPDATE_CHANNEL, New OleDbConnection(m_ConnString))

		With cmd
			Dim param As OleDbParameter
			With .Parameters
				.Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
				.Add(PARAM_CHANNEL_NUMBER, OleDbType.Integer, 0, "ChannelNumber")
				.Add(PARAM_RX_FREQ, OleDbType.Integer, 0, "RXFrequency")
				.Add(PARAM_TX_FREQ, OleDbType.Integer, 0, "TXFrequency")
				.Add(PARAM_MODE, OleDbType.Integer, 0, "Mode")
				.Add(PARAM_SELCALL_TYPE, OleDbType.Integer, 0, "SelcallType")
				.Add(PARAM_POWER_SELECT, OleDbType.Integer, 0, "PowerSelect")
				.Add(PARAM_ANTENNA_SELECT, OleDbType.Boolean, 0, "AntennaSelect")
				.Add(PARAM_EMERGENCY_CHANNEL, OleDbType.Boolean, 0, "EmergencyChannel")
				.Add(PARAM_MODE_OVERRIDE, OleDbType.Boolean, 0, "ModeOverride")
				.Add(PARAM_TX_INHIBIT, OleDbType.Boolean, 0, "TxInhibit")
				.Add(PARAM_CHANNEL_VALID, OleDbType.Boolean, 0, "ChannelValid")
				.Add(PARAM_DUPLEX_CHANNEL, OleDbType.Boolean, 0, "DuplexChannel")
				.Add(PARAM_PREPROGRAMMED_CHANNEL, OleDbType.Boolean, 0, "PreprogrammedChannel")
				.Add(PARAM_CHANNEL_LABEL_NUMBER, OleDbType.Integer, 0, "ChannelLabelNumber")
				' Uses the Original version, so the WHERE still finds the stored row if the caller
				' changed ID in the DataSet.
				param = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
				param.SourceVersion = DataRowVersion.Original
			End With
		End With

		Return cmd

	End Function

	''' <summary>
	''' Same fifteen parameters and order as the update, without ID.
	''' </summary>
	Private Function CreateInsertCommand() As OleDbCommand

		Dim cmd As New OleDbCommand(SQL_INSERT_CHANNEL, New OleDbConnection(m_ConnString))

		With cmd
			Dim param As OleDbParameter
			With .Parameters
				.Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
				.Add(PARAM_CHANNEL_NUMBER, OleDbType.Integer, 0, "ChannelNumber")
				.Add(PARAM_RX_FREQ, OleDbType.Integer, 0, "RXFrequency")
				.Add(PARAM_TX_FREQ, OleDbType.Integer, 0, "TXFrequency")
				.Add(PARAM_MODE, OleDbType.Integer, 0, "Mode")
				.Add(PARAM_SELCALL_TYPE, OleDbType.Integer, 0, "SelcallType")
				.Add(PARAM_POWER_SELECT, OleDbType.Integer, 0, "PowerSelect")
				.Add(PARAM_ANTENNA_SELECT, OleDbType.Boolean, 0, "AntennaSelect")
				.Add(PARAM_EMERGENCY_CHANNEL, OleDbType.Boolean, 0, "EmergencyChannel")
				.Add(PARAM_MODE_OVERRIDE, OleDbType.Boolean, 0, "ModeOverride")
				.Add(PARAM_TX_INHIBIT, OleDbType.Boolean, 0, "TxInhibit")
				.Add(PARAM_CHANNEL_VALID, OleDbType.Boolean, 0, "ChannelValid")
				.Add(PARAM_DUPLEX_CHANNEL, OleDbType.Boolean, 0, "DuplexChannel")
				.Add(PARAM_PREPROGRAMMED_CHANNEL, OleDbType.Boolean, 0, "PreprogrammedChannel")
				.Add(PARAM_CHANNEL_LABEL_NUMBER, OleDbType.Integer, 0, "ChannelLabelNumber")
			End With
		End With

		Return cmd

	End Function

	''' <summary>
	''' Deleted rows have no Current version, so ID must come from Original.
	''' </summary>
	Private Function CreateDeleteCommand() As OleDbCommand

		Dim cmd As New OleDbCommand(SQL_DELETE_CHANNEL, New OleDbConnection(m_ConnString))

		With cmd
			Dim param As OleDbParameter
			With .Parameters
				param = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
				param.SourceVersion = DataRowVersion.Original
			End With
		End With

		Return cmd

	End Function

End Class
