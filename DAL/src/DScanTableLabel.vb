' Reads and writes the ScanTableLabel table, which pairs a transceiver and a scan table number
' with a label, and hands it out as a DataSet with one table named ScanTableLabel. The select
' functions load all rows or one transceiver's rows, with ID set up for negative local keys.
' UpdateScanTableLabelEntries saves pending changes through its own update, insert and delete
' commands. As in DScanTable, OnRowUpdated reads the identity of each inserted row on the insert's
' connection, and UpdateRow reloads that row from the database.
Imports System.Data.OleDb

Public Class DScanTableLabel

    Private Const TABLE_NAME As String = "ScanTableLabel"

    Private Const SQL_SELECT_SCANTABLE_LABEL_TRANSCEIVER_ID As String = "SELECT S.ID, S.TransceiverID, S.ScanTableNumber, S.ScanTableLabel FROM ScanTableLabel AS S WHERE (((S.TransceiverID)= ? )); "
    Private Const SQL_SELECT_SCANTABLE_LABEL As String = "SELECT S.ID, S.TransceiverID, S.ScanTableNumber, S.ScanTableLabel FROM ScanTableLabel AS S; "
    Private Const SQL_UPDATE_SCANTABLE_LABEL As String = "UPDATE ScanTableLabel AS S SET S.ScanTableLabel = ? WHERE (S.TransceiverID = ? ) AND (S.ScanTableNumber = ?);"
    Private Const SQL_INSERT_SCANTABLE_LABEL As String = "INSERT INTO ScanTableLabel (TransceiverID, ScanTableNumber, ScanTableLabel) VALUES([TransceiverID], [ScanTableNumber], [ScanTableLabel]);"
    Private Const SQL_DELETE_SCANTABLE_LABEL As String = "PARAMETERS [ID] number; DELETE FROM ScanTableLabel AS S WHERE (((S.ID)= [ID] ));"

    Private Const PARAM_ID As String = "[ID]"
    Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
    Private Const PARAM_SCANTABLE_NUMBER As String = "[ScanTableNumber]"
    Private Const PARAM_SCANTABLE_LABEL As String = "[ScanTableLabel]"


    ''' <summary>
    ''' Connection string that each command builds its own connection from.
    ''' </summary>
    Private m_ConnString As String = String.Empty
    Private m_DataAdapter As OleDbDataAdapter
    Private m_RecordsAffected As Integer = 0

    Public Sub New(ByRef ConnString As String)
        m_ConnString = ConnString
    End Sub

    Public Function SelectAllScanTableLabelEntries() As DataSet
        Dim da As New OleDbDataAdapter(CreateSelectCommand)
        Dim dsScanTableLabel As New DataSet
        ' FillSchema takes key and column settings from the database. The ID column then gets the
        ' same writable, negative temporary keys that SelectScanTableLabelEntries sets up.
        da.FillSchema(dsScanTableLabel, SchemaType.Mapped, TABLE_NAME)
        With dsScanTableLabel.Tables(TABLE_NAME).Columns("ID")
            .ReadOnly = False
            .AutoIncrementSeed = -1
            .AutoIncrementStep = -1
        End With
        ' Fill adds the rows to the table FillSchema built, keeping the ID settings made above.
        da.Fill(dsScanTableLabel, TABLE_NAME)
        Return dsScanTableLabel
    End Function

    ''' <summary>
    ''' Loads one transceiver's rows. After Fill, ID becomes the primary key counting down from -1,
    ''' so rows added locally get -1, -2 and so on until OnRowUpdated swaps in the database value.
    ''' </summary>
    Public Function SelectScanTableLabelEntries(ByVal TransceiverID As Integer) As DataSet
        Dim da As New OleDbDataAdapter(CreateSelectCommand(TransceiverID))
        Dim dsScanTableLabel As New DataSet
        da.Fill(dsScanTableLabel, TABLE_NAME)

        Dim autoInc As DataColumn
        autoInc = dsScanTableLabel.Tables(TABLE_NAME).Columns("ID")
        autoInc.AutoIncrement = True
        autoInc.AutoIncrementSeed = -1
        autoInc.AutoIncrementStep = -1
        ' OnRowUpdated needs this key to know which column takes the identity.
        dsScanTableLabel.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {autoInc}

        Return dsScanTableLabel
    End Function

    ''' <summary>
    ''' Writes pending changes of the ScanTableLabel table in ds and returns the same ds. As in
    ''' DScanTable, an exception from Update reaches the caller and RecordsAffected keeps its
    ''' earlier value.
    ''' </summary>
    Public Function UpdateScanTableLabelEntries(ByVal ds) As DataSet
        ' Create a dataadapter
        m_DataAdapter = New OleDbDataAdapter

        ' Set up the Update Command
        m_DataAdapter.UpdateCommand = CreateUpdateCommand()
        m_DataAdapter.InsertCommand = CreateInsertCommand()
        m_DataAdapter.DeleteCommand = CreateDeleteCommand()

        ' Update the Source file
        AddHandler m_DataAdapter.RowUpdated, AddressOf OnRowUpdated
        ' Update picks each row's command by its row state: modified rows use the update command,
        ' added rows the insert command and deleted rows the delete command.
        m_RecordsAffected = m_DataAdapter.Update(ds, TABLE_NAME)
        RemoveHandler m_DataAdapter.RowUpdated, AddressOf OnRowUpdated

        Return ds
    End Function

    ' The OnRowUpdated event
    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
        ' In the event of an insert command, write the new IDENTITY value to the DataTable
        Dim ID As Integer = 0
        ' Runs on the insert command's own connection, where @@IDENTITY holds the key just
        ' generated.
        Dim cmd As New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)
        Dim r As DataRow = e.Row
        ' Acts only on successful inserts.
        If (e.Status = UpdateStatus.Continue) AndAlso _
           (e.StatementType = StatementType.Insert) Then
            ' Example: a new label row with ID -2 is saved as ID 31. The row's ID becomes 31, and
            ' UpdateRow then reads it back with WHERE ID=31.
            e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CInt(cmd.ExecuteScalar())
            UpdateRow(e.Row.Table.TableName, _
                e.Row.Table.PrimaryKey(0).ColumnName, _
                CInt(e.Row(e.Row.Table.PrimaryKey(0).ColumnName)), e)
            e.Row.AcceptChanges()
        End If
    End Sub

    ' This method updates a single row from the DataSet
    Private Sub UpdateRow(ByVal TableName As String, _
            ByVal PrimaryKeyColumnName As String, _
            ByVal ID As Integer, _
            ByVal e As System.Data.OleDb.OleDbRowUpdatedEventArgs)
        ' Create a new connection for the datareader
        Dim conn As New OleDbConnection(m_ConnString)

        ' Create a new command object for the datareader
        Dim cmd As New OleDbCommand("SELECT * FROM " & TableName & _
                                    " WHERE " & _
                                    PrimaryKeyColumnName & "=" & _
                                     ID.ToString, conn)
        ' Read the DataReader
        Dim dr As OleDbDataReader
        ' The reload uses a separate connection opened here; once it is open, CloseConnection on
        ' the reader and the Finally block close it on every path.
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If

        Try
        dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        dr.Read()

        ' Refresh the updated Row with all the data from the server
        Dim c As DataColumn
        For Each c In e.Row.Table.Columns
            ' Cannot update the values in a read only column...
            If Not c.ReadOnly Then
                ' Read-only columns would throw on assignment, so they keep the value already in
                ' the row.
                e.Row(c.ColumnName) = dr(c.ColumnName)
            End If
        Next
        dr.Close()
        ' Leaves the refreshed row unchanged so the reload is not saved again.
        e.Row.AcceptChanges()

        Finally
        'Close the connection
        If conn.State <> ConnectionState.Closed Then
            conn.Close()
        End If
        End Try
    End Sub

    ''' <summary>
    ''' Rows affected by the latest finished save; 0 before any call.
    ''' </summary>
    Public ReadOnly Property RecordsAffected() As Integer
        Get
            Return m_RecordsAffected
        End Get
    End Property

    ''' <summary>
    ''' Select for one transceiver, with its value bound now and its connection left closed for
    ''' Fill.
    ''' </summary>
    Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDbCommand
        Dim selectCmd As New OleDbCommand(SQL_SELECT_SCANTABLE_LABEL_TRANSCEIVER_ID, New OleDbConnection(m_ConnString))
        With selectCmd.Parameters
            Dim p As OleDbParameter
            p = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            p.Value = TransceiverID
        End With
        Return selectCmd
    End Function

    Private Function CreateSelectCommand() As OleDbCommand
        Dim selectCmd As New OleDbCommand(SQL_SELECT_SCANTABLE_LABEL, New OleDbConnection(m_ConnString))
        Return selectCmd
    End Function

    ''' <summary>
    ''' Sets the label by the row's original TransceiverID and ScanTableNumber rather than by ID, so
    ''' a row whose two key columns were changed locally still targets the stored row. Only the
    ''' label is written. The label's source column is TABLE_NAME, whose text matches the label
    ''' column's name.
    ''' </summary>
    Private Function CreateUpdateCommand() As OleDbCommand
        Dim updateCmd As New OleDbCommand(SQL_UPDATE_SCANTABLE_LABEL, New OleDbConnection(m_ConnString))
        With updateCmd.Parameters
            Dim p As OleDbParameter
            .Add(PARAM_SCANTABLE_LABEL, OleDbType.VarWChar, 0, TABLE_NAME)
            p = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            p.SourceVersion = DataRowVersion.Original
            p = .Add(PARAM_SCANTABLE_NUMBER, OleDbType.Integer, 0, "ScanTableNumber")
            p.SourceVersion = DataRowVersion.Original
        End With
        Return updateCmd
    End Function

    ''' <summary>
    ''' OLE DB binds these by position, so the adding order puts TransceiverID first, the
    ''' ScanTableNumber column's value second and the label column's value (TABLE_NAME) third,
    ''' matching the VALUES list.
    ''' </summary>
    Private Function CreateInsertCommand() As OleDbCommand
        Dim insertCmd As New OleDbCommand(SQL_INSERT_SCANTABLE_LABEL, New OleDbConnection(m_ConnString))
        With insertCmd.Parameters
            .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            .Add(PARAM_SCANTABLE_LABEL, OleDbType.Integer, 0, "ScanTableNumber")
            .Add(PARAM_SCANTABLE_NUMBER, OleDbType.VarWChar, 0, TABLE_NAME)
        End With
        Return insertCmd
    End Function

    ''' <summary>
    ''' Deletes by ID using its original version, the only version a deleted row keeps.
    ''' </summary>
    Private Function CreateDeleteCommand() As OleDbCommand
        Dim deleteCmd As New OleDbCommand(SQL_DELETE_SCANTABLE_LABEL, New OleDbConnection(m_ConnString))
        With deleteCmd.Parameters
            Dim p As OleDbParameter
            p = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            p.SourceVersion = DataRowVersion.Original
        End With
        Return deleteCmd
    End Function

End Class
