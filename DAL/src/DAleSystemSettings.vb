' Reads and saves rows of the ALESystemSettings table over OLE DB, one row per TransceiverID with
' eighteen setting columns. The select methods fill a new DataSet under the table name through a
' fresh OleDbDataAdapter, either with every row or with the row for one TransceiverID. The caller
' edits that DataSet and passes it to UpdateAleSystemSettingEntries, where an adapter holding
' insert, update and delete commands runs one statement for each changed row according to its row
' state. Every command opens its own connection from the connection string given to the
' constructor. Parameters are bound by position, not by name, so each list of Add calls must keep
' the exact column order of its SQL text.
Imports System
Imports System.Data
Imports System.Data.OleDb

Public Class DAleSystemSettings

#Region " Constants "
    ''' <summary>
    ''' Name used both for the table Fill creates and for the table Update saves, so a DataSet
    ''' coming back must still hold a table under exactly this name.
    ''' </summary>
    Private Const TABLE_NAME As String = "ALESystemSettings"

    ' Sql stmt used to select one specific row
    Private Const SQL_SELECT_ALE_SYSTEM_SETTINGS_TRANSCEIVER_ID As String = "SELECT " & _
        "a.TransceiverID, " & _
        "a.ScanRate, " & _
        "a.ActivityTimeout, " & _
        "a.NoActivityAction, " & _
        "a.LinkRetries, " & _
        "a.AutomaticTransmit, " & _
        "a.ListenTime, " & _
        "a.AcceptAnyCall, " & _
        "a.AcceptAllCall, " & _
        "a.AcceptWildcardCall, " & _
        "a.ScanningCallLength, " & _
        "a.LQAExchangeEnabled, " & _
        "a.LQAExchangeMode, " & _
        "a.LQADecayRate, " & _
        "a.LQAAveraging, " & _
        "a.BadWordCount, " & _
        "a.SinadThreshold, " & _
        "a.OtherStationAutoFillEnabled, " & _
        "a.GlobalAutomaticResponse " & _
        "FROM ALESystemSettings AS a " & _
        "WHERE (((a.TransceiverID)= ? )); "

    ' Sql stmt used to select all table records
    Private Const SQL_SELECT_ALE_SYSTEM_SETTINGS As String = "SELECT " & _
        "a.TransceiverID, " & _
        "a.ScanRate, " & _
        "a.ActivityTimeout, " & _
        "a.NoActivityAction, " & _
        "a.LinkRetries, " & _
        "a.AutomaticTransmit, " & _
        "a.ListenTime, " & _
        "a.AcceptAnyCall, " & _
        "a.AcceptAllCall, " & _
        "a.AcceptWildcardCall, " & _
        "a.ScanningCallLength, " & _
        "a.LQAExchangeEnabled, " & _
        "a.LQAExchangeMode, " & _
        "a.LQADecayRate, " & _
        "a.LQAAveraging, " & _
        "a.BadWordCount, " & _
        "a.SinadThreshold, " & _
        "a.OtherStationAutoFillEnabled, " & _
        "a.GlobalAutomaticResponse " & _
        "FROM ALESystemSettings AS a;"

    ' Sql stmt used to update a row
    Private Const SQL_UPDATE_ALE_SYSTEM_SETTINGS As String = "UPDATE ALESystemSettings AS a " & _
        "SET a.ScanRate = ?, " & _
        "a.ActivityTimeout = ?, " & _
        "a.NoActivityAction = ?, " & _
        "a.LinkRetries = ?, " & _
        "a.AutomaticTransmit = ?, " & _
        "a.ListenTime = ?, " & _
        "a.AcceptAnyCall = ?, " & _
        "a.AcceptAllCall = ?, " & _
        "a.AcceptWildcardCall = ?, " & _
        "a.ScanningCallLength = ?, " & _
        "a.LQAExchangeEnabled = ?, " & _
        "a.LQAExchangeMode = ?, " & _
        "a.LQADecayRate = ?, " & _
        "a.LQAAveraging = ?, " & _
        "a.BadWordCount = ?, " & _
        "a.SinadThreshold = ?, " & _
        "a.OtherStationAutoFillEnabled = ?, " & _
        "a.GlobalAutomaticResponse = ? " & _
        "WHERE (((a.TransceiverID)= ?)); "

    ' Sql stmt used to insert a row
    Private Const SQL_INSERT_ALE_SYSTEM_SETTINGS As String = "INSERT INTO ALESystemSettings (" & _
        "TransceiverID, " & _
        "ScanRate, " & _
        "ActivityTimeout, " & _
        " NoActivityAction, " & _
        "LinkRetries, " & _
        "AutomaticTransmit, " & _
        "ListenTime, " & _
        "AcceptAnyCall, " & _
        " AcceptAllCall, " & _
        "AcceptWildcardCall, " & _
        "ScanningCallLength, " & _
        "LQAExchangeEnabled, " & _
        " LQAExchangeMode, " & _
        "LQADecayRate, " & _
        "LQAAveraging, " & _
        "BadWordCount, " & _
        " SinadThreshold, " & _
        "OtherStationAutoFillEnabled, " & _
        "GlobalAutomaticResponse " & _
        ") VALUES(" & _
        "[TransceiverID], " & _
        "[ScanRate], " & _
        "[ActivityTimeout], " & _
        " [NoActivityAction], " & _
        "[LinkRetries], " & _
        "[AutomaticTransmit], " & _
        "[ListenTime], " & _
        "[AcceptAnyCall], " & _
        " [AcceptAllCall], " & _
        "[AcceptWildcardCall], " & _
        "[ScanningCallLength], " & _
        "[LQAExchangeEnabled], " & _
        " [LQAExchangeMode], " & _
        "[LQADecayRate], " & _
        "[LQAAveraging], " & _
        "[BadWordCount], " & _
        " [SinadThreshold], " & _
        "[OtherStationAutoFillEnabled], " & _
        "[GlobalAutomaticResponse] " & _
        ");"

    ''' <summary>
    ''' Declares its one placeholder with a PARAMETERS clause typed as a number, where the other
    ''' statements use ? or bare bracketed names; CreateDeleteCommand supplies the single value.
    ''' </summary>
    Private Const SQL_DELETE_ALE_SYSTEM_SETTINGS As String = "PARAMETERS " & _
        "[TransceiverID] number; " & _
        "DELETE FROM " & _
        "ALESystemSettings AS a " & _
        "WHERE (((a.TransceiverID)= [TransceiverID] )); "

    ' Param for the query "selected columns" 
    Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
    ''' <summary>
    ''' Labels only: the provider fills placeholders by position, so these strings never have to
    ''' match the bracketed names in the SQL, and changing one has no effect on which value lands
    ''' where.
    ''' </summary>
    Private Const PARAM_SCAN_RATE As String = "[ScanRate]"
    Private Const PARAM_ACTIVITY_TIMEOUT As String = "[ActivityTimeout]"
    Private Const PARAM_NO_ACTIVITY_ACTION As String = "[NoActivityAction]"
    Private Const PARAM_LINK_RETRIES As String = "[LinkRetries]"
    Private Const PARAM_AUTO_TRANSMIT As String = "[AutomaticTransmit]"
    Private Const PARAM_LISTEN_TIME As String = "[ListenTime]"
    Private Const PARAM_ACCEPT_ANYCALL As String = "[AcceptAnyCall]"
    Private Const PARAM_ACCEPT_ALLCALL As String = "[AcceptAllCall]"
    Private Const PARAM_ACCEPT_WILDCARDCALL As String = "[AcceptWildcardCall]"
    Private Const PARAM_SCAN_CALL_LENGTH As String = "[ScanningCallLength]"
    Private Const PARAM_LQA_EXCHANGE_ENABLED As String = "[LQAExchangeEnabled]"
    Private Const PARAM_LQA_EXCHANGE_MODE As String = "[LQAExchangeMode]"
    Private Const PARAM_LQA_DECAY_RATE As String = "[LQADecayRate]"
    Private Const PARAM_LQA_AVG As String = "[LQAAveraging]"
    Private Const PARAM_BAD_WORD_COUNT As String = "[BadWordCount]"
    Private Const PARAM_SINAD_THRESHOLD As String = "[SinadThreshold]"
    Private Const PARAM_OTHER_STATION_AUTO_FILL_ENABLED As String = "[OtherStationAutoFillEnabled]"
    Private Const PARAM_GLOBAL_AUTO_RESP As String = "[GlobalAutomaticResponse]"

#End Region

#Region " Private Data "
    ''' <summary>
    ''' Set once in the constructor; each command below creates its own connection from it, so
    ''' nothing stays open between calls.
    ''' </summary>
    Private m_ConnString As String = String.Empty
    ''' <summary>
    ''' Overwritten with a new adapter on each save, so commands from an earlier save are never
    ''' reused.
    ''' </summary>
    Private m_DataAdapter As OleDbDataAdapter
    ''' <summary>
    ''' Number of rows the last Update reported; it starts at 0 and keeps its value until the next
    ''' save, whatever selects run in between.
    ''' </summary>
    Private m_RecordsAffected As Integer = 0
#End Region

#Region " Constructor/Destructor Methods "
    ''' <summary>
    ''' Stores the string only; no connection is opened or tested, so a wrong string surfaces at the
    ''' first select or save.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String)
        Me.m_ConnString = ConnectionString
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Returns every row of the table; with no rows, the DataSet still has an empty table named
    ''' after TABLE_NAME carrying the selected columns.
    ''' </summary>
    Public Function SelectAllAleSystemSettingEntries() As DataSet
        Dim ds As DataSet
        Dim adapter As New OleDbDataAdapter(CreateSelectCommand())

        ' Execute the Command and Fill the DataSet
        ds = New DataSet()
        ' Fill opens the connection when it finds it closed and closes it again afterwards, so the
        ' caller never handles the connection.
        adapter.Fill(ds, TABLE_NAME)
        Return ds

    End Function 'SelectAllAleSystemSettingEntries

    ''' <summary>
    ''' Returns the settings row for one transceiver; an unknown ID gives a table with zero rows
    ''' rather than an exception.
    ''' </summary>
    Public Function SelectAleSystemSettingEntry(ByVal TransceiverID As Integer) As DataSet
        Dim ds As DataSet
        Dim adapter As New OleDbDataAdapter(CreateSelectCommand(TransceiverID))
        ' Execute the Command and Fill the DataSet
        ds = New DataSet()
        ' The table name given here is the one Update later requires, so the returned DataSet can
        ' be edited and passed straight back.
        adapter.Fill(ds, TABLE_NAME)
        Return ds

    End Function 'SelectAleSystemSettingEntry

    ''' <summary>
    ''' The argument is typed Object and cast to DataSet, so passing any other type throws
    ''' InvalidCastException before the database is touched.
    ''' </summary>
    Public Function UpdateAleSystemSettingEntries(ByVal ds As Object) As DataSet

        ' Invoke the DataAdapter's Update Method
        Me.m_DataAdapter = New OleDbDataAdapter

        ' All three commands are set so any mix of Added, Modified and Deleted rows can be saved
        ' in one call; Unchanged rows run no statement.
        Me.m_DataAdapter.UpdateCommand = CreateUpdateCommand()
        Me.m_DataAdapter.InsertCommand = CreateInsertCommand()
        Me.m_DataAdapter.DeleteCommand = CreateDeleteCommand()

        ' Only the table named TABLE_NAME is saved, and Update throws if the DataSet lacks it. A
        ' failing row throws and stops the save, leaving rows already written in the database. On
        ' success saved rows are accepted, so calling again at once records 0.
        Me.m_RecordsAffected = Me.m_DataAdapter.Update(CType(ds, DataSet), TABLE_NAME)

        ' Hands back the same DataSet that was passed in, now with accepted row states; it is not
        ' re-read from the database.
        Return CType(ds, DataSet)

    End Function 'UpdateAleSystemSettingEntries 

    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)

        Dim RowID As Integer = 0
        Dim cmd As New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)      ' Used to get the last inserted row id

        ' Update local dataset
        Dim row As DataRow = e.Row

        ' Handle Inserts 
        If (e.Status = UpdateStatus.Continue AndAlso e.StatementType = StatementType.Insert) Then
            ' Get the last inserted id
            e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CInt(cmd.ExecuteScalar())

            ' Get the rest of the DataRow values from the Database
            UpdateRow(e.Row.Table.TableName, _
                e.Row.Table.PrimaryKey(0).ColumnName, _
                CInt(e.Row(e.Row.Table.PrimaryKey(0).ColumnName)), _
                e)

            ' Commit changes to the local dataset
            e.Row.AcceptChanges()
        End If

    End Sub 'OnRowUpdated 

    ''' <summary>
    ''' Re-reads the database row whose key column equals ID, copies every column that is not
    ''' ReadOnly into the row carried by e, then accepts that row so it stops counting as changed.
    ''' </summary>
    Private Sub UpdateRow(ByVal TableName As String, ByVal PrimaryKeyColumnName As String, ByVal ID As Integer, ByVal e As OleDbRowUpdatedEventArgs)
        Dim cmd As New OleDbCommand("SELECT * FROM " & TableName & " WHERE " & PrimaryKeyColumnName & "=" & ID.ToString(), New OleDbConnection(m_ConnString))
        Dim col As DataColumn
        Dim reader As OleDbDataReader

        If (cmd.Connection.State <> ConnectionState.Open) Then
            cmd.Connection.Open()
        End If

        Try
        ' With CloseConnection, closing the reader also closes the connection; the Finally block
        ' checks the state before closing so it never acts on a connection already shut.
        reader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        reader.Read()

        ' Copy only the columns that aren't ReadOnly
        For Each col In e.Row.Table.Columns
            ' ReadOnly columns keep the values already in the DataRow, since assigning to them
            ' would throw.
            If (col.ReadOnly = False) Then
                e.Row(col.ColumnName) = reader(col.ColumnName)
            End If
        Next col

        ' Close the DataReader
        reader.Close()
        e.Row.AcceptChanges()

        Finally
        ' Close the Connection
        If (cmd.Connection.State <> ConnectionState.Closed) Then
            cmd.Connection.Close()
        End If
        End Try

    End Sub 'UpdateRow()

    ' read only property
    Public ReadOnly Property RecordsAffected() As Integer
        Get
            RecordsAffected = m_RecordsAffected
        End Get
    End Property

#End Region

#Region " Private Methods "
    ''' <summary>
    ''' The key is put straight into Value, so the source column name given to Add matters only to a
    ''' save, not to this select.
    ''' </summary>
    Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDbCommand
        Dim cmd As New OleDbCommand(SQL_SELECT_ALE_SYSTEM_SETTINGS_TRANSCEIVER_ID, New OleDbConnection(m_ConnString))
        With cmd.Parameters

            Dim myParam As OleDbParameter

            myParam = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            myParam.Value = TransceiverID

        End With
        Return cmd

    End Function 'CreateSelectCommand

    ''' <summary>
    ''' The all-rows statement has no placeholder, so no parameters are added.
    ''' </summary>
    Private Function CreateSelectCommand() As OleDbCommand
        Dim cmd As New OleDbCommand(SQL_SELECT_ALE_SYSTEM_SETTINGS, New OleDbConnection(m_ConnString))

        Return cmd

    End Function 'CreateSelectCommand

    ''' <summary>
    ''' Nineteen placeholders, nineteen parameters: the eighteen SET values first, in SQL order,
    ''' then the key for the WHERE clause. For each Modified row the adapter copies the current
    ''' value of each named source column into its parameter; the size 0 is ignored because Integer
    ''' has a fixed size.
    ''' </summary>
    Private Function CreateUpdateCommand() As OleDbCommand
        Dim cmd As New OleDbCommand(SQL_UPDATE_ALE_SYSTEM_SETTINGS, New OleDbConnection(m_ConnString))

        With cmd.Parameters
            Dim myParam As OleDbParameter
            ' The first 18 parameters that are selected
            .Add(PARAM_SCAN_RATE, OleDbType.Integer, 0, "ScanRate")
            ' Every value here, including the Accept and Enabled columns, is bound as
            ' OleDbType.Integer.
            .Add(PARAM_ACTIVITY_TIMEOUT, OleDbType.Integer, 0, "ActivityTimeout")
            .Add(PARAM_NO_ACTIVITY_ACTION, OleDbType.Integer, 0, "NoActivityAction")
            .Add(PARAM_LINK_RETRIES, OleDbType.Integer, 0, "LinkRetries")
            .Add(PARAM_AUTO_TRANSMIT, OleDbType.Integer, 0, "AutomaticTransmit")
            .Add(PARAM_LISTEN_TIME, OleDbType.Integer, 0, "ListenTime")
            .Add(PARAM_ACCEPT_ANYCALL, OleDbType.Integer, 0, "AcceptAnyCall")
            .Add(PARAM_ACCEPT_ALLCALL, OleDbType.Integer, 0, "AcceptAllCall")
            .Add(PARAM_ACCEPT_WILDCARDCALL, OleDbType.Integer, 0, "AcceptWildcardCall")
            .Add(PARAM_SCAN_CALL_LENGTH, OleDbType.Integer, 0, "ScanningCallLength")
            .Add(PARAM_LQA_EXCHANGE_ENABLED, OleDbType.Integer, 0, "LQAExchangeEnabled")
            .Add(PARAM_LQA_EXCHANGE_MODE, OleDbType.Integer, 0, "LQAExchangeMode")
            .Add(PARAM_LQA_DECAY_RATE, OleDbType.Integer, 0, "LQADecayRate")
            .Add(PARAM_LQA_AVG, OleDbType.Integer, 0, "LQAAveraging")
            .Add(PARAM_BAD_WORD_COUNT, OleDbType.Integer, 0, "BadWordCount")
            .Add(PARAM_SINAD_THRESHOLD, OleDbType.Integer, 0, "SinadThreshold")
            .Add(PARAM_OTHER_STATION_AUTO_FILL_ENABLED, OleDbType.Integer, 0, "OtherStationAutoFillEnabled")
            ' Last of the eighteen SET values; anything added after this point and before the key
            ' would shift the key out of the WHERE slot.
            .Add(PARAM_GLOBAL_AUTO_RESP, OleDbType.Integer, 0, "GlobalAutomaticResponse")
            'This one belongs to the where clause
            myParam = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            ' Takes the key as it was loaded, so a row whose TransceiverID was changed from 3 to 5
            ' still updates the database row with 3; TransceiverID is not in the SET list, so the
            ' 5 is never stored.
            myParam.SourceVersion = DataRowVersion.Original
        End With
        Return cmd
    End Function 'CreateUpdateCommand 

    ''' <summary>
    ''' Nineteen values with the key first, matching the INSERT column list; the bracketed names in
    ''' VALUES act as placeholders and are filled in this order.
    ''' </summary>
    Private Function CreateInsertCommand() As OleDbCommand
        Dim cmd As New OleDbCommand(SQL_INSERT_ALE_SYSTEM_SETTINGS, New OleDbConnection(m_ConnString))

        With cmd.Parameters
            ' The key is taken from the row being inserted, so the caller must set TransceiverID
            ' on each new row before saving.
            .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            .Add(PARAM_SCAN_RATE, OleDbType.Integer, 0, "ScanRate")
            .Add(PARAM_ACTIVITY_TIMEOUT, OleDbType.Integer, 0, "ActivityTimeout")
            .Add(PARAM_NO_ACTIVITY_ACTION, OleDbType.Integer, 0, "NoActivityAction")
            .Add(PARAM_LINK_RETRIES, OleDbType.Integer, 0, "LinkRetries")
            .Add(PARAM_AUTO_TRANSMIT, OleDbType.Integer, 0, "AutomaticTransmit")
            .Add(PARAM_LISTEN_TIME, OleDbType.Integer, 0, "ListenTime")
            .Add(PARAM_ACCEPT_ANYCALL, OleDbType.Integer, 0, "AcceptAnyCall")
            .Add(PARAM_ACCEPT_ALLCALL, OleDbType.Integer, 0, "AcceptAllCall")
            .Add(PARAM_ACCEPT_WILDCARDCALL, OleDbType.Integer, 0, "AcceptWildcardCall")
            .Add(PARAM_SCAN_CALL_LENGTH, OleDbType.Integer, 0, "ScanningCallLength")
            .Add(PARAM_LQA_EXCHANGE_ENABLED, OleDbType.Integer, 0, "LQAExchangeEnabled")
            .Add(PARAM_LQA_EXCHANGE_MODE, OleDbType.Integer, 0, "LQAExchangeMode")
            .Add(PARAM_LQA_DECAY_RATE, OleDbType.Integer, 0, "LQADecayRate")
            .Add(PARAM_LQA_AVG, OleDbType.Integer, 0, "LQAAveraging")
            .Add(PARAM_BAD_WORD_COUNT, OleDbType.Integer, 0, "BadWordCount")
            .Add(PARAM_SINAD_THRESHOLD, OleDbType.Integer, 0, "SinadThreshold")
            .Add(PARAM_OTHER_STATION_AUTO_FILL_ENABLED, OleDbType.Integer, 0, "OtherStationAutoFillEnabled")
            .Add(PARAM_GLOBAL_AUTO_RESP, OleDbType.Integer, 0, "GlobalAutomaticResponse")
        End With

        Return cmd

    End Function 'CreateInsertCommand

    ''' <summary>
    ''' One parameter for the one placeholder declared in the PARAMETERS clause.
    ''' </summary>
    Private Function CreateDeleteCommand() As OleDbCommand

        Dim cmd As New OleDbCommand(SQL_DELETE_ALE_SYSTEM_SETTINGS, New OleDbConnection(m_ConnString))

        With cmd.Parameters
            Dim myParam As OleDbParameter

            myParam = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            ' A Deleted row keeps only its Original values, so the key has to come from that
            ' version; asking a deleted row for its Current value throws.
            myParam.SourceVersion = DataRowVersion.Original

        End With

        Return cmd

    End Function 'CreateDeleteCommand

    Private Sub DebugRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
        Dim Parameter As OleDbParameter
        For Each Parameter In e.Command.Parameters

        Next Parameter
    End Sub 'DebugRowUpdated

#End Region

End Class 'DAleSystemSettings 
