''' <summary>
''' Reads and writes rows of the Transceiver table through OleDb, giving callers DataSets and
''' pushing DataSet edits back through a DataAdapter. The constructor first brings the table's
''' columns into the shape the SQL text below expects. The select and sort methods load a DataSet
''' whose TransceiverID key counts down from -1 for new rows. UpdateTransceivers applies inserts,
''' updates and deletes with positional parameter commands, and through OnRowUpdated and UpdateRow
''' swaps each temporary key for the database-assigned one and reloads the row. Every command gets
''' its own connection built from the stored connection string.
''' </summary>
Public Class DTransceivers

    ' Public constants.
    Public Const TABLE_NAME As String = "Transceiver"
    ''' <summary>
    ''' These column names serve both the constructor's schema check and the parameter source
    ''' columns, so each must match the database column and the name used in the SQL constants
    ''' below.
    ''' </summary>
    Public Const ID_COL_INT1 As String = "SelfIDINT4"
    Public Const ID_COL_INT2 As String = "SelfIDINT6"
    Public Const ID_COL_OEM1 As String = "SelfIDOEM4"
    Public Const ID_COL_OEM2 As String = "SelfIDOEM6"

    ' Private constants or constants private to this class.
    Private Const SQL_SELECT_TRANSCEIVER As String = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t ORDER BY DateCreated ASC;"
    Private Const SQL_SELECT_TRANSCEIVER_BY As String = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t ORDER BY "
    ''' <summary>
    ''' The single ? placeholder is filled by the one parameter that CreateSelectCommand(Integer)
    ''' adds.
    ''' </summary>
    Private Const SQL_SELECT_TRANSCEIVER_FROM_TRANSCEIVER_ID As String = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t WHERE t.TransceiverID = ? ORDER BY TransceiverID ASC;"
    ''' <summary>
    ''' OleDb binds ? placeholders by position, not by name, so CreateUpdateCommand must add its 20
    ''' SET parameters in exactly this order, followed by the key for the WHERE clause.
    ''' </summary>
    Private Const SQL_UPDATE_TRANSCEIVER As String = "UPDATE Transceiver AS T SET T.ClientName = ?, T.ContactName = ?, T.EmailAddress = ?, T.PhoneNumber = ?, T.FaxNumber = ?, T.ProductionSerialNumber = ?, T.KillPassword = ?, T.SelfIDINT4 = ?, T.SelfIDINT6 = ?, T.SelfIDOEM4 = ?, T.SelfIDOEM6 = ?, t.OEMPrivacyKey = ?, T.MMSI_ID = ?, T.TransceiverLocked = ?, T.ScramblerCode = ?, T.HoppingCode = ?, t.PowerOnPin = ?, t.ServiceEntryPin = ?, T.DateCreated = ?, T.DateModified = ? WHERE (((T.TransceiverID)= ? )); "
    ''' <summary>
    ''' Jet treats the bracketed names as parameters, but OleDb still fills them in order of
    ''' appearance, so CreateInsertCommand must add parameters in this VALUES order. TransceiverID
    ''' is left out so the database assigns it.
    ''' </summary>
    Private Const SQL_INSERT_TRANSCEIVER As String = "INSERT INTO Transceiver ( ClientName, ContactName, EmailAddress, PhoneNumber, FaxNumber, ProductionSerialNumber, KillPassword, SelfIDINT4, SelfIDINT6, SelfIDOEM4, SelfIDOEM6, OEMPrivacyKey, MMSI_ID, TransceiverLocked, ScramblerCode, HoppingCode, PowerOnPin, ServiceEntryPin, DateCreated, DateModified ) VALUES ([ClientName], [ContactName], [EmailAddress], [PhoneNumber], [FaxNumber], [ProductionSerialNumber], [KillPassword], [SelfIDINT4], [SelfIDINT6], [SelfIDOEM4], [SelfIDOEM6], [OEMPrivacyKey], [MMSI_ID], [TransceiverLocked], [ScramblerCode], [HoppingCode], [PowerOnPin], [ServiceEntryPin], [DateCreated], [DateModified]);"
    ''' <summary>
    ''' The PARAMETERS clause declares the key's type for Jet; its one value comes from the Original
    ''' TransceiverID of the deleted row.
    ''' </summary>
    Private Const SQL_DELETE_TRANSCEIVER As String = "PARAMETERS [TransceiverID] number; DELETE FROM Transceiver AS T WHERE (((T.TransceiverID)= [TransceiverID] )); "
    ''' <summary>
    ''' With positional binding these names only label the parameters; the order of the Add calls is
    ''' what decides which placeholder each one fills.
    ''' </summary>
    Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
    Private Const PARAM_CLIENT_NAME As String = "[ClientName]"
    Private Const PARAM_CONTACT_NAME As String = "[ContactName]"
    Private Const PARAM_EMAIL_ADDRESS As String = "[EmailAddress]"
    Private Const PARAM_PHONE_NUMBER As String = "[PhoneNumber]"
    Private Const PARAM_FAX_NUMBER As String = "[FaxNumber]"
    Private Const PARAM_PRODUCTION_SERIAL_NUMBER As String = "[ProductionSerialNumber]"
    Private Const PARAM_KILL_PASSWORD As String = "[KillPassword]"
    Private Const PARAM_SELFID_INT4 As String = "[SelfIDINT4]"
    Private Const PARAM_SELFID_INT6 As String = "[SelfIDINT6]"
    Private Const PARAM_SELFID_OEM4 As String = "[SelfIDOEM4]"
    Private Const PARAM_SELFID_OEM6 As String = "[SelfIDOEM6]"
    Private Const PARAM_OEM_PRIVACY_KEY As String = "[OEMPrivacyKey]"
    Private Const PARAM_MMSI_ID As String = "[MMSI_ID]"
    Private Const PARAM_TRANSCEIVER_LOCKED As String = "[TransceiverLocked]"
    Private Const PARAM_SCRAMBLER_CODE As String = "[ScramblerCode]"
    Private Const PARAM_HOPPING_CODE As String = "[HoppingCode]"
    Private Const PARAM_POWER_ON_PIN As String = "[PowerOnPin]"
    Private Const PARAM_SERVICE_ENTRY_PIN As String = "[ServiceEntryPin]"
    Private Const PARAM_DATE_CREATED As String = "[DateCreated]"
    Private Const PARAM_DATE_MODIFIED As String = "[DateModified]"


    ' Connection string used to open the OleDb connections.
    Private m_ConnString As String = String.Empty

    ' Declare a DataAdapter to handle SQL commands.
    Private m_DataAdapter As OleDb.OleDbDataAdapter

    ' Provides access to the amount of records updated during an update statement.
    Private m_RecordsAffected As Integer = 0

    ''' <summary>
    ''' Opens one connection to check the Transceiver schema. Any of the four self-ID columns that
    ''' is missing is added, and a TransceiverModel column is dropped if present, so the SELECT,
    ''' UPDATE and INSERT text finds exactly the columns it names. Running it on a table that is
    ''' already adjusted changes nothing.
    ''' </summary>
    Public Sub New(ByRef ConnString As String)
        MyBase.New()
        m_ConnString = ConnString

        Dim conn As OleDb.OleDbConnection
        Dim cmd As OleDb.OleDbCommand
        conn = New OleDb.OleDbConnection(ConnString)
        ' Open sits outside the Try, so if it throws there is no open connection for Finally to
        ' close.
        conn.Open()
        Try

        ' The restriction array is catalog, schema, table, column; an empty result means the
        ' column does not exist yet.
        Dim schemaTable As DataTable = conn.GetOleDbSchemaTable( _
                OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_INT1})

        ' A missing column is created as Integer, matching the Integer parameters that the update
        ' and insert commands bind to it.
        If schemaTable.Rows.Count = 0 Then
            cmd = New OleDb.OleDbCommand("ALTER TABLE Transceiver ADD SelfIDINT4 Integer", conn)
            cmd.ExecuteNonQuery()
        End If

        schemaTable = conn.GetOleDbSchemaTable( _
            OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_INT2})

        If schemaTable.Rows.Count = 0 Then
            cmd = New OleDb.OleDbCommand("ALTER TABLE Transceiver ADD SelfIDINT6 Integer", conn)
            cmd.ExecuteNonQuery()
        End If

        schemaTable = conn.GetOleDbSchemaTable( _
            OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_OEM1})

        If schemaTable.Rows.Count = 0 Then
            cmd = New OleDb.OleDbCommand("ALTER TABLE Transceiver ADD SelfIDOEM4 Integer", conn)
            cmd.ExecuteNonQuery()
        End If

        schemaTable = conn.GetOleDbSchemaTable( _
            OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, ID_COL_OEM2})

        If schemaTable.Rows.Count = 0 Then
            cmd = New OleDb.OleDbCommand("ALTER TABLE Transceiver ADD SelfIDOEM6 Integer", conn)
            cmd.ExecuteNonQuery()
        End If

        schemaTable = conn.GetOleDbSchemaTable( _
            OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TABLE_NAME, "TransceiverModel"})

        ' Here the test is reversed: the column is dropped only while it is still present.
        If schemaTable.Rows.Count > 0 Then

            cmd = New OleDb.OleDbCommand("ALTER TABLE Transceiver DROP COLUMN TransceiverModel", conn)
            cmd.ExecuteNonQuery()
        End If
    
        Finally
            conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Loads every row, oldest DateCreated first. The command's connection starts closed, so Fill
    ''' opens it and closes it again.
    ''' </summary>
    Public Function SelectAllTransceivers() As DataSet

        ' Set the DataAdapter to handle a select statement with no parameters.
        Dim da As New OleDb.OleDbDataAdapter(CreateSelectCommand)

        ' Execute the command and load the Data object.
        Dim DataObj As New DataSet
        da.Fill(DataObj, TABLE_NAME)

        ' Get access to the TransceiverID column within the dataset and set it to autoincrement digits below 0.
        ' -1,-2,...,-n.
        Dim pkCol As DataColumn
        pkCol = DataObj.Tables(TABLE_NAME).Columns("TransceiverID")
        ' New rows added to this DataSet get temporary keys, and OnRowUpdated replaces each one
        ' with the key the database assigns on insert.
        pkCol.AutoIncrement = True
        pkCol.AutoIncrementSeed = -1
        pkCol.AutoIncrementStep = -1
        ' The primary key is required later, because OnRowUpdated looks up the key column through
        ' PrimaryKey(0).
        DataObj.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {pkCol}

        Return DataObj
    End Function

    ''' <summary>
    ''' Works like SelectAllTransceivers, including the negative key setup, but uses the order from
    ''' CreateSortCommand, so DataSets from either method can be passed to UpdateTransceivers.
    ''' </summary>
    Public Function SortTransceivers(ByVal SortCommand As String, ByVal SortDirection As System.ComponentModel.ListSortDirection) As DataSet
        Dim da As New OleDb.OleDbDataAdapter(CreateSortCommand(SortCommand, SortDirection))
        Dim DataObj As New DataSet
        da.Fill(DataObj, TABLE_NAME)
        Dim pkCol As DataColumn
        pkCol = DataObj.Tables(TABLE_NAME).Columns("TransceiverID")
        pkCol.AutoIncrement = True
        pkCol.AutoIncrementSeed = -1
        pkCol.AutoIncrementStep = -1
        DataObj.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {pkCol}
        Return DataObj
    End Function

    ''' <summary>
    ''' Returns a DataSet holding zero or one row for the given key; an unknown ID yields an empty
    ''' table rather than an error.
    ''' </summary>
    Public Function GetTransceiver(ByVal TransceiverID As Integer) As DataSet

        ' Set the DataAdapter to handle a select statement with a parameter.
        Dim da As New OleDb.OleDbDataAdapter(CreateSelectCommand(TransceiverID))

        ' Execute the command and load the Data object.
        Dim DataObj As New DataSet
        ' FillSchema copies column and key information from the database, which gives this table
        ' the primary key that OnRowUpdated needs, since this method does not set one by hand.
        da.FillSchema(DataObj, SchemaType.Mapped, TABLE_NAME)
        da.Fill(DataObj, TABLE_NAME)

        Return DataObj
    End Function

    ''' <summary>
    ''' Sends each added, modified and deleted row of the Transceiver table to the database, with
    ''' the adapter choosing the command by row state. It returns the same DataSet object, with
    ''' inserted rows now carrying their database keys. ds must be a DataSet, otherwise the cast
    ''' throws.
    ''' </summary>
    Public Function UpdateTransceivers(ByVal ds As Object) As DataSet

        ' Create an instance of the DataAdapter.
        m_DataAdapter = New OleDb.OleDbDataAdapter

        ' Specify the Update/Insert/Delete command.
        m_DataAdapter.UpdateCommand = CreateUpdateCommand()
        m_DataAdapter.InsertCommand = CreateInsertCommand()
        m_DataAdapter.DeleteCommand = CreateDeleteCommand()

        ' Append the updated/inserted row to the DataSet and update the database.
        AddHandler m_DataAdapter.RowUpdated, AddressOf OnRowUpdated
        ' Update returns the number of rows it changed, which RecordsAffected exposes; with no
        ' pending changes this is 0.
        m_RecordsAffected = m_DataAdapter.Update(CType(ds, DataSet), TABLE_NAME)
        RemoveHandler m_DataAdapter.RowUpdated, AddressOf OnRowUpdated
        Return CType(ds, DataSet)
    End Function

    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDb.OleDbRowUpdatedEventArgs)

        Dim nID As Integer = 0
        Dim idCmd As New OleDb.OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)
        Dim row As DataRow = e.Row


        ' Continue means the statement succeeded and the adapter goes on; rows with error or skip
        ' statuses are left as the adapter reports them.
        If (e.Status = UpdateStatus.Continue) AndAlso (e.StatementType = StatementType.Insert) Then

            ' Get the Jet-assigned ID and store it in the DataSet row.
            e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CInt(idCmd.ExecuteScalar())

            ' Refresh the DataSet record so that all field values from the data store are represented.
            UpdateRow(e.Row.Table.TableName, e.Row.Table.PrimaryKey(0).ColumnName, CInt(e.Row(e.Row.Table.PrimaryKey(0).ColumnName)), e)

            ' Accept changes so that the row's RowState is reset to Unchanged.
            e.Row.AcceptChanges()
        End If

    End Sub

    ''' <summary>
    ''' Re-reads the inserted row by key on a separate connection and copies each writable column
    ''' into the DataSet row, so values set by the database appear in the DataSet. The query hits
    ''' the right table only because the DataSet table was filled under the same name as the
    ''' database table.
    ''' </summary>
    Private Sub UpdateRow(ByVal TableName As String, ByVal PrimaryKeyColumnName As String, ByVal ID As Integer, ByVal e As OleDb.OleDbRowUpdatedEventArgs)

        ' Query the database to update the row.
        Dim conn As New OleDb.OleDbConnection(m_ConnString)
        ' Example: with table Transceiver, key TransceiverID and ID 57, this builds SELECT * FROM
        ' Transceiver WHERE TransceiverID=57.
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE " &
                            PrimaryKeyColumnName & "=" & ID.ToString, conn)

        If conn.State <> ConnectionState.Open Then conn.Open()
        Try
        ' CloseConnection makes dr.Close also close conn; the Finally check covers an exception
        ' thrown before that point.
        Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        ' If no row matches, Read returns False and the first field access below throws; the
        ' connection is still closed in Finally.
        dr.Read()

        ' Copy field values to the DataSet, except for those that are read-only.
        Dim col As DataColumn
        For Each col In e.Row.Table.Columns
            ' Read-only columns are skipped because assigning to them would throw; every other
            ' DataTable column name must exist in the SELECT * result.
            If Not col.ReadOnly Then
                e.Row(col.ColumnName) = dr(col.ColumnName)
            End If
        Next
        dr.Close()

        ' Accept changes so that the row's RowState is reset to Unchanged.
        e.Row.AcceptChanges()

        Finally
        If conn.State <> ConnectionState.Closed Then conn.Close()
        End Try

    End Sub

    Private Sub DebugRowUpdated(ByVal sender As Object, ByVal e As OleDb.OleDbRowUpdatedEventArgs)

        Dim param As OleDb.OleDbParameter
        For Each param In e.Command.Parameters
        Next param
    End Sub

    ''' <summary>
    ''' Holds the count from the latest UpdateTransceivers call, and 0 until the first one.
    ''' </summary>
    Public ReadOnly Property RecordsAffected() As Integer
        Get
            Return m_RecordsAffected
        End Get
    End Property

    ' Create a parameterized select statement command with a single parameter.
    Private Function CreateSelectCommand( _
                ByVal TransceiverID As Integer) As OleDb.OleDbCommand

        ' Each command gets a new, closed connection, which Fill opens and closes, so callers
        ' never manage it.
        Dim cmd As New OleDb.OleDbCommand(SQL_SELECT_TRANSCEIVER_FROM_TRANSCEIVER_ID, New OleDb.OleDbConnection(m_ConnString))
        Dim param As OleDb.OleDbParameter

        With cmd.Parameters
            ' Size 0 leaves the size to the provider. The value is set directly because this
            ' command only reads and is not bound to a DataSet row.
            param = .Add(PARAM_TRANSCEIVER_ID, OleDb.OleDbType.Integer, 0, "TransceiverID")
            param.Value = TransceiverID
        End With

        Return cmd

    End Function

    ' Create a non-parameterized select statement command.
    Private Function CreateSelectCommand() As OleDb.OleDbCommand
        ' Has no parameters; SelectAllTransceivers hands it straight to a DataAdapter.
        Dim cmd As New OleDb.OleDbCommand(SQL_SELECT_TRANSCEIVER, New OleDb.OleDbConnection(m_ConnString))
        Return cmd
    End Function


    ''' <summary>
    ''' Maps a sort key to an ORDER BY column: ClientName, SerialNumber to ProductionSerialNumber,
    ''' INT1/INT2 to SelfIDINT4/SelfIDINT6, OEM1/OEM2 to SelfIDOEM4/SelfIDOEM6, DateModified and
    ''' DateCreated. Any other key, including Nothing, sorts by DateCreated. Only these fixed column
    ''' names reach the SQL text, never the caller's string.
    ''' </summary>
    Public Function CreateSortCommand(ByVal SortCommand As String, ByVal SortDirection As System.ComponentModel.ListSortDirection) As OleDb.OleDbCommand
        Dim strCmd As String
        Select Case SortCommand

            Case "ClientName"
                strCmd = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t ORDER BY [ClientName]"
            Case "SerialNumber"
                strCmd = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t ORDER BY [ProductionSerialNumber]"
            Case "INT1"
                strCmd = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t ORDER BY [SelfIDINT4]"
            Case "INT2"
                strCmd = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t ORDER BY [SelfIDINT6]"
            Case "OEM1"
                strCmd = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t ORDER BY [SelfIDOEM4]"
            Case "OEM2"
                strCmd = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t ORDER BY [SelfIDOEM6]"
            Case "DateModified"
                strCmd = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t ORDER BY [DateModified]"
            Case "DateCreated"
                strCmd = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t ORDER BY [DateCreated]"
            Case Else
                strCmd = "SELECT t.TransceiverID, t.ClientName, t.ContactName, t.EmailAddress, t.PhoneNumber, t.FaxNumber, t.ProductionSerialNumber, t.KillPassword, t.SelfIDINT4, t.SelfIDINT6, t.SelfIDOEM4, t.SelfIDOEM6, t.OEMPrivacyKey, t.MMSI_ID, t.TransceiverLocked, t.ScramblerCode, t.HoppingCode, t.PowerOnPin, t.ServiceEntryPin, t.DateCreated, t.DateModified FROM Transceiver AS t ORDER BY [DateCreated]"
        End Select

        ' Ascending adds nothing, since that is the SQL default. For example, INT1 with Descending
        ' ends the query with ORDER BY [SelfIDINT4] DESC;.
        If SortDirection = ComponentModel.ListSortDirection.Descending Then
            strCmd = strCmd & " DESC;"
        End If

        Dim cmd As New OleDb.OleDbCommand(strCmd, New OleDb.OleDbConnection(m_ConnString))
        Return cmd
    End Function

    ' Create a parameterized update statement command.
    Private Function CreateUpdateCommand() As OleDb.OleDbCommand

        ' Each parameter is tied to a DataSet column, so the adapter copies the row's current
        ' value into it for every modified row. The order of the Add calls must follow the ? order
        ' in SQL_UPDATE_TRANSCEIVER.
        Dim cmd As New OleDb.OleDbCommand(SQL_UPDATE_TRANSCEIVER, New OleDb.OleDbConnection(m_ConnString))
        Dim param As OleDb.OleDbParameter

        With cmd.Parameters

            .Add(PARAM_CLIENT_NAME, OleDb.OleDbType.VarWChar, 0, "ClientName")
            .Add(PARAM_CONTACT_NAME, OleDb.OleDbType.VarWChar, 0, "ContactName")
            .Add(PARAM_EMAIL_ADDRESS, OleDb.OleDbType.VarWChar, 0, "EmailAddress")
            .Add(PARAM_PHONE_NUMBER, OleDb.OleDbType.VarWChar, 0, "PhoneNumber")
            .Add(PARAM_FAX_NUMBER, OleDb.OleDbType.VarWChar, 0, "FaxNumber")
            .Add(PARAM_PRODUCTION_SERIAL_NUMBER, OleDb.OleDbType.VarWChar, 0, "ProductionSerialNumber")
            ' KillPassword, the self-ID columns, the codes and the PINs are bound as Integer, so
            ' their DataSet values must convert to whole numbers.
            .Add(PARAM_KILL_PASSWORD, OleDb.OleDbType.Integer, 0, "KillPassword")
            .Add(PARAM_SELFID_INT4, OleDb.OleDbType.Integer, 0, DTransceivers.ID_COL_INT1)
            .Add(PARAM_SELFID_INT6, OleDb.OleDbType.Integer, 0, DTransceivers.ID_COL_INT2)
            .Add(PARAM_SELFID_OEM4, OleDb.OleDbType.Integer, 0, DTransceivers.ID_COL_OEM1)
            .Add(PARAM_SELFID_OEM6, OleDb.OleDbType.Integer, 0, DTransceivers.ID_COL_OEM2)
            .Add(PARAM_OEM_PRIVACY_KEY, OleDb.OleDbType.VarWChar, 0, "OEMPrivacyKey")
            .Add(PARAM_MMSI_ID, OleDb.OleDbType.VarWChar, 0, "MMSI_ID")
            .Add(PARAM_TRANSCEIVER_LOCKED, OleDb.OleDbType.Boolean, 0, "TransceiverLocked")
            .Add(PARAM_SCRAMBLER_CODE, OleDb.OleDbType.Integer, 0, "ScramblerCode")
            .Add(PARAM_HOPPING_CODE, OleDb.OleDbType.Integer, 0, "HoppingCode")
            .Add(PARAM_POWER_ON_PIN, OleDb.OleDbType.Integer, 0, "PowerOnPin")
            .Add(PARAM_SERVICE_ENTRY_PIN, OleDb.OleDbType.Integer, 0, "ServiceEntryPin")
            .Add(PARAM_DATE_CREATED, OleDb.OleDbType.Date, 0, "DateCreated")
            .Add(PARAM_DATE_MODIFIED, OleDb.OleDbType.Date, 0, "DateModified")

            ' The key goes last to fill the WHERE placeholder. It takes the Original version, so
            ' the row is found by the key it was loaded with even if the DataSet value was edited.
            param = .Add(PARAM_TRANSCEIVER_ID, OleDb.OleDbType.Integer, 0, "TransceiverID")
            param.SourceVersion = DataRowVersion.Original

        End With

        Return cmd

    End Function

    ' Create a parameterized insert statement command.
    Private Function CreateInsertCommand() As OleDb.OleDbCommand

        ' Has no key parameter, because the database assigns TransceiverID and OnRowUpdated copies
        ' it back. The order of the Add calls must match the VALUES list.
        Dim cmd As New OleDb.OleDbCommand(SQL_INSERT_TRANSCEIVER, _
            New OleDb.OleDbConnection(m_ConnString))

        With cmd.Parameters
            .Add(PARAM_CLIENT_NAME, OleDb.OleDbType.VarWChar, 0, "ClientName")
            .Add(PARAM_CONTACT_NAME, OleDb.OleDbType.VarWChar, 0, "ContactName")
            .Add(PARAM_EMAIL_ADDRESS, OleDb.OleDbType.VarWChar, 0, "EmailAddress")
            .Add(PARAM_PHONE_NUMBER, OleDb.OleDbType.VarWChar, 0, "PhoneNumber")
            .Add(PARAM_FAX_NUMBER, OleDb.OleDbType.VarWChar, 0, "FaxNumber")
            .Add(PARAM_PRODUCTION_SERIAL_NUMBER, OleDb.OleDbType.VarWChar, 0, "ProductionSerialNumber")
            .Add(PARAM_KILL_PASSWORD, OleDb.OleDbType.Integer, 0, "KillPassword")
            .Add(PARAM_SELFID_INT4, OleDb.OleDbType.Integer, 0, DTransceivers.ID_COL_INT1)
            .Add(PARAM_SELFID_INT6, OleDb.OleDbType.Integer, 0, DTransceivers.ID_COL_INT2)
            .Add(PARAM_SELFID_OEM4, OleDb.OleDbType.Integer, 0, DTransceivers.ID_COL_OEM1)
            .Add(PARAM_SELFID_OEM6, OleDb.OleDbType.Integer, 0, DTransceivers.ID_COL_OEM2)
            .Add(PARAM_OEM_PRIVACY_KEY, OleDb.OleDbType.VarWChar, 0, "OEMPrivacyKey")
            .Add(PARAM_MMSI_ID, OleDb.OleDbType.VarWChar, 0, "MMSI_ID")
            .Add(PARAM_TRANSCEIVER_LOCKED, OleDb.OleDbType.Boolean, 0, "TransceiverLocked")
            .Add(PARAM_SCRAMBLER_CODE, OleDb.OleDbType.Integer, 0, "ScramblerCode")
            .Add(PARAM_HOPPING_CODE, OleDb.OleDbType.Integer, 0, "HoppingCode")
            .Add(PARAM_POWER_ON_PIN, OleDb.OleDbType.Integer, 0, "PowerOnPin")
            .Add(PARAM_SERVICE_ENTRY_PIN, OleDb.OleDbType.Integer, 0, "ServiceEntryPin")
            .Add(PARAM_DATE_CREATED, OleDb.OleDbType.Date, 0, "DateCreated")
            .Add(PARAM_DATE_MODIFIED, OleDb.OleDbType.Date, 0, "DateModified")

        End With

        Return cmd

    End Function


    ' Create a parameterized delete statement command.
    Private Function CreateDeleteCommand() As OleDb.OleDbCommand

        ' A deleted row keeps only its Original values, and reading its Current version throws, so
        ' the key parameter must read the Original version.
        Dim cmd As New OleDb.OleDbCommand(SQL_DELETE_TRANSCEIVER, New OleDb.OleDbConnection(m_ConnString))
        Dim param As OleDb.OleDbParameter

        With cmd.Parameters
            param = .Add(PARAM_TRANSCEIVER_ID, OleDb.OleDbType.Integer, 0, "TransceiverID")
            param.SourceVersion = DataRowVersion.Original
        End With

        Return cmd

    End Function

End Class
