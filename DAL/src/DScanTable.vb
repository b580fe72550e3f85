' Reads and writes rows of the ScanTable table through OLE DB and hands callers a DataSet holding
' one table named ScanTable. The three select functions fill that table with all rows, one
' transceiver's rows, or one transceiver's rows on one channel. Each of them makes ScanTableID a
' primary key that numbers new local rows downward from -1. UpdateScanTableEntries sends the
' DataSet's pending changes back through parameterised update, insert and delete commands. While
' it runs, OnRowUpdated catches each inserted row, reads its new identity value and, through
' UpdateRow, reloads that row from the database.
Imports System.Data.OleDb

Public Class DScanTable

    Private Const TABLE_NAME As String = "ScanTable"

    Private Const SQL_SELECT_SCANTABLE_TRANSCEIVER_ID_CHANNEL_ID As String = "SELECT ScanTableID, TransceiverID, ScanTableNumber, ChannelID FROM ScanTable WHERE TransceiverID = ? AND ChannelID = ?;"
    Private Const SQL_SELECT_SCANTABLE_TRANSCEIVER_ID As String = "SELECT ScanTableID, TransceiverID, ScanTableNumber, ChannelID FROM ScanTable WHERE TransceiverID = ? ;"
    Private Const SQL_SELECT_SCANTABLE As String = "SELECT ScanTableID, TransceiverID, ScanTableNumber, ChannelID FROM ScanTable;"
    Private Const SQL_UPDATE_SCANTABLE As String = "UPDATE ScanTable AS s SET s.TransceiverID = ?, s.ScanTableNumber = ?, s.ChannelID = ? WHERE ScanTableID = ? ;"
    ''' <summary>
    ''' INSERT and DELETE use bracketed names, but OLE DB binds parameters by position, so the order
    ''' in which the Create*Command functions add parameters must follow the order of the
    ''' placeholders here.
    ''' </summary>
    Private Const SQL_INSERT_SCANTABLE As String = "INSERT INTO ScanTable (TransceiverID, ScanTableNumber, ChannelID) VALUES([TransceiverID], [ScanTableNumber], [ChannelID]);"
    Private Const SQL_DELETE_SCANTABLE As String = "PARAMETERS [ScanTableID] number; DELETE FROM ScanTable S WHERE S.ScanTableID = [ScanTableID];"

    Private Const PARAM_SCAN_TABLE_ID As String = "[ScanTableID]"
    Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
    Private Const PARAM_SCANTABLE_NUMBER As String = "[ScanTableNumber]"
    Private Const PARAM_CHANNEL_ID As String = "[ChannelID]"

    ''' <summary>
    ''' Connection string from the constructor; every command below builds its own connection from
    ''' it, and UpdateRow opens one more for the reload.
    ''' </summary>
    Private m_ConnString As String = String.Empty
    ''' <summary>
    ''' Adapter of the most recent UpdateScanTableEntries call, replaced on each call.
    ''' </summary>
    Private m_DataAdapter As OleDbDataAdapter
    Private m_RecordsAffected As Integer = 0

    Public Sub New(ByRef ConnString As String)
        m_ConnString = ConnString
    End Sub

    ''' <summary>
    ''' Returns every row. Fill opens and closes the select command's connection itself. ScanTableID
    ''' then becomes the primary key and an auto-increment column counting down from -1, so rows
    ''' added locally before saving get keys that cannot clash with the positive keys already
    ''' loaded.
    ''' </summary>
    Public Function SelectAllScanTableEntries() As DataSet
        Dim da As New OleDbDataAdapter(CreateSelectCommand)
        Dim dsScanTable As New DataSet
        da.Fill(dsScanTable, TABLE_NAME)
        Dim autoInc As DataColumn
        autoInc = dsScanTable.Tables(TABLE_NAME).Columns("ScanTableID")
        autoInc.AutoIncrement = True
        ' Example: after loading rows 4 and 9, the first two rows a caller adds get ScanTableID -1
        ' and -2, and OnRowUpdated replaces each with the database value once it is inserted.
        autoInc.AutoIncrementSeed = -1
        autoInc.AutoIncrementStep = -1
        ' A primary key is required, because OnRowUpdated reads PrimaryKey(0) to find the column
        ' that takes the new identity.
        dsScanTable.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {autoInc}
        Return dsScanTable
    End Function

    ''' <summary>
    ''' Same as SelectAllScanTableEntries, limited to one transceiver on one channel; an empty
    ''' result still yields the table with its key set up.
    ''' </summary>
    Public Function SelectScanTableEntries(ByVal TransceiverID As Integer, ByVal ChannelID As Integer) As DataSet
        Dim da As New OleDbDataAdapter(CreateSelectCommand(TransceiverID, ChannelID))
        Dim dsScanTable As New DataSet
        da.Fill(dsScanTable, TABLE_NAME)
        Dim autoInc As DataColumn
        autoInc = dsScanTable.Tables(TABLE_NAME).Columns("ScanTableID")
        autoInc.AutoIncrement = True
        autoInc.AutoIncrementSeed = -1
        autoInc.AutoIncrementStep = -1
        dsScanTable.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {autoInc}
        Return dsScanTable
    End Function

    ''' <summary>
    ''' Same again, limited to one transceiver across all channels.
    ''' </summary>
    Public Function SelectScanTableEntries(ByVal TransceiverID As Integer) As DataSet
        Dim da As New OleDbDataAdapter(CreateSelectCommand(TransceiverID))
        Dim dsScanTable As New DataSet
        da.Fill(dsScanTable, TABLE_NAME)
        Dim autoInc As DataColumn
        autoInc = dsScanTable.Tables(TABLE_NAME).Columns("ScanTableID")
        autoInc.AutoIncrement = True
        autoInc.AutoIncrementSeed = -1
        autoInc.AutoIncrementStep = -1
        dsScanTable.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {autoInc}
        Return dsScanTable
    End Function

    ''' <summary>
    ''' Saves the ScanTable changes in ds (modified, added and deleted rows) and returns the same
    ''' ds, whose inserted rows then carry database keys. Only the table named ScanTable is touched,
    ''' so a DataSet from one of the select functions fits.
    ''' </summary>
    Public Function UpdateScanTableEntries(ByVal ds As DataSet) As DataSet
        ' Create a dataadapter
        m_DataAdapter = New OleDbDataAdapter

        ' Set up the Update Command
        m_DataAdapter.UpdateCommand = CreateUpdateCommand()
        m_DataAdapter.InsertCommand = CreateInsertCommand()
        m_DataAdapter.DeleteCommand = CreateDeleteCommand()

        ' Update the Source file
        ' The handler runs after each row while the insert's connection is still open, which
        ' the @@IDENTITY query relies on.
        AddHandler m_DataAdapter.RowUpdated, AddressOf OnRowUpdated
        ' If Update throws, m_RecordsAffected keeps its earlier value and the exception is
        ' passed on to the caller.
        m_RecordsAffected = m_DataAdapter.Update(ds, TABLE_NAME)
        RemoveHandler m_DataAdapter.RowUpdated, AddressOf OnRowUpdated

        Return ds
    End Function

    ''' <summary>
    ''' Returns the four update parameters in the order of SQL_UPDATE_SCANTABLE's placeholders. It
    ''' asks OleDbHelperParameterCache first, keyed by the connection string and that SQL, and
    ''' builds and stores a new set if the cache returns Nothing.
    ''' </summary>
    Private Function GetScanTableParameters() As OleDbParameter()
        ' Make cached parameter set for scan table
        Dim commandParameters As OleDbParameter() = OleDbHelperParameterCache.GetCachedParameterSet(m_ConnString, SQL_UPDATE_SCANTABLE)
        If commandParameters Is Nothing Then
            ' The 3 is the upper bound, giving four slots, 0 to 3.
            commandParameters = New OleDbParameter(3) {}
            commandParameters(0) = New OleDbParameter(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            commandParameters(1) = New OleDbParameter(PARAM_SCANTABLE_NUMBER, OleDbType.Integer, 0, "ScanTableNumber")
            commandParameters(2) = New OleDbParameter(PARAM_CHANNEL_ID, OleDbType.Integer, 0, "ChannelID")
            commandParameters(3) = New OleDbParameter(PARAM_SCAN_TABLE_ID, OleDbType.Integer, 0, "ScanTableID")

            ' Cache Parameters
            OleDbHelperParameterCache.CacheParameterSet(m_ConnString, _
                SQL_UPDATE_SCANTABLE, _
                commandParameters)
        End If
        GetScanTableParameters = commandParameters

    End Function

    ' The OnRowUpdated event
    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
        ' In the event of an insert command, write the new IDENTITY value to the DataTable
        Dim ID As Integer = 0
        ' The query shares the insert command's connection, because @@IDENTITY reports the last
        ' identity created on that connection.
        Dim cmd As New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)
        Dim r As DataRow = e.Row
        ' Only successful inserts are handled; updates, deletes, and rows that failed or were
        ' skipped pass through untouched.
        If (e.Status = UpdateStatus.Continue) AndAlso _
           (e.StatementType = StatementType.Insert) Then
            ' Example: a row added locally as ScanTableID -1 is saved and the database assigns 57.
            ' The row's key becomes 57, and UpdateRow then reloads it with WHERE ScanTableID=57.
            e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CInt(cmd.ExecuteScalar())
            UpdateRow(e.Row.Table.TableName, _
                e.Row.Table.PrimaryKey(0).ColumnName, _
                CInt(e.Row(e.Row.Table.PrimaryKey(0).ColumnName)), e)
            ' Marks the row unchanged so its new key is not seen as a pending edit.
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
        ' Reloads row ID from TableName on a new connection and copies every writable column into
        ' e.Row, so values the database filled in reach the DataSet. The table and key names come
        ' from the DataTable itself.
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If

        Try
        ' CloseConnection makes closing the reader also close conn; the Finally block closes it on
        ' paths where the reader never got that far.
        dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        ' The row just inserted is expected to be found here, and the loop below reads from the
        ' reader's current row.
        dr.Read()

        ' Refresh the updated Row with all the data from the server

        Dim c As DataColumn
        For Each c In e.Row.Table.Columns
            ' Cannot update the values in a read only column...
            If Not c.ReadOnly Then
                ' Read-only columns are skipped because assigning to them on an existing row
                ' throws.
                e.Row(c.ColumnName) = dr(c.ColumnName)
            End If
        Next
        dr.Close()
        e.Row.AcceptChanges()

        Finally
        'Close the connection
        If conn.State <> ConnectionState.Closed Then
            conn.Close()
        End If
        End Try
    End Sub

    ''' <summary>
    ''' Rows affected by the latest finished UpdateScanTableEntries call; 0 before any call.
    ''' </summary>
    Public ReadOnly Property RecordsAffected() As Integer
        Get
            Return m_RecordsAffected
        End Get
    End Property

    ''' <summary>
    ''' Builds the transceiver-and-channel select with both values already bound; the connection is
    ''' created closed and left for Fill to open.
    ''' </summary>
    Private Function CreateSelectCommand(ByVal TransceiverID As Integer, ByVal ChannelID As Integer) As OleDbCommand
        Dim selectCmd As New OleDbCommand(SQL_SELECT_SCANTABLE_TRANSCEIVER_ID_CHANNEL_ID, New OleDbConnection(m_ConnString))
        With selectCmd.Parameters
            Dim p As OleDbParameter
            p = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            p.Value = TransceiverID
            p = .Add(PARAM_CHANNEL_ID, OleDbType.Integer, 0, "ChannelID")
            p.Value = ChannelID
        End With
        Return selectCmd
    End Function

    ''' <summary>
    ''' Select for one transceiver, its value bound now and its connection left closed for Fill.
    ''' </summary>
    Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDbCommand
        Dim selectCmd As New OleDbCommand(SQL_SELECT_SCANTABLE_TRANSCEIVER_ID, New OleDbConnection(m_ConnString))
        With selectCmd.Parameters
            Dim p As OleDbParameter
            p = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            p.Value = TransceiverID
        End With
        Return selectCmd
    End Function

    Private Function CreateSelectCommand() As OleDbCommand
        Dim selectCmd As New OleDbCommand(SQL_SELECT_SCANTABLE, New OleDbConnection(m_ConnString))
        Return selectCmd
    End Function

    ''' <summary>
    ''' Update command for changed rows. The three data columns take current values and ScanTableID
    ''' takes its original value, so the WHERE clause finds the stored row even if the key was
    ''' edited locally.
    ''' </summary>
    Private Function CreateUpdateCommand() As OleDbCommand
        Dim updateCmd As New OleDbCommand(SQL_UPDATE_SCANTABLE, New OleDbConnection(m_ConnString))
        With updateCmd.Parameters
            Dim p As OleDbParameter
            .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            .Add(PARAM_SCANTABLE_NUMBER, OleDbType.Integer, 0, "ScanTableNumber")
            .Add(PARAM_CHANNEL_ID, OleDbType.Integer, 0, "ChannelID")
            p = .Add(PARAM_SCAN_TABLE_ID, OleDbType.Integer, 0, "ScanTableID")
            p.SourceVersion = DataRowVersion.Original
        End With
        Return updateCmd
    End Function

    ''' <summary>
    ''' Insert command with the three data columns only; the database assigns ScanTableID, which
    ''' OnRowUpdated then reads back.
    ''' </summary>
    Private Function CreateInsertCommand() As OleDbCommand
        Dim insertCmd As New OleDbCommand(SQL_INSERT_SCANTABLE, New OleDbConnection(m_ConnString))
        With insertCmd.Parameters
            .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            .Add(PARAM_SCANTABLE_NUMBER, OleDbType.Integer, 0, "ScanTableNumber")
            .Add(PARAM_CHANNEL_ID, OleDbType.Integer, 0, "ChannelID")
        End With
        Return insertCmd
    End Function

    ''' <summary>
    ''' Delete command keyed on ScanTableID. The original version is needed because a deleted row
    ''' has no current values to read.
    ''' </summary>
    Private Function CreateDeleteCommand() As OleDbCommand
        Dim deleteCmd As New OleDbCommand(SQL_DELETE_SCANTABLE, New OleDbConnection(m_ConnString))
        With deleteCmd.Parameters
            Dim p As OleDbParameter
            p = .Add(PARAM_SCAN_TABLE_ID, OleDbType.Integer, 0, "ScanTableID")
            p.SourceVersion = DataRowVersion.Original
        End With
        Return deleteCmd
    End Function

End Class
