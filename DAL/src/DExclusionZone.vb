Option Explicit On 

Imports System.Data.OleDb

''' <summary>
''' Loads and saves exclusion ranges through DataSets, for one transceiver or for all of them.
''' Update writes each inserted row's database key back into the DataSet, so the same DataSet
''' can be edited and saved again.
''' </summary>
Public Class DExclusionZone

    Private Const TABLE_NAME As String = "ExclusionZone"

    ''' <summary>
    ''' The single ? is filled by the one parameter added in CreateSelectCommand. Rows come back
    ''' sorted by Low, so ranges list from the lowest upward.
    ''' </summary>
    Private Const SQL_SELECT_EXCLUSION_ZONE_ENTRY_TRANSCEIVER_ID As String = "SELECT E.ID, " & _
                                             "E.TransceiverID, " & _
                                             "E.Low, " & _
                                             "E.High " & _
                                             "FROM " & TABLE_NAME & " AS E " & _
                                             "WHERE (((E.TransceiverID)= ? )) " & _
                                             "ORDER BY E.Low ASC;"
    Private Const SQL_SELECT_EXCLUSION_ZONE_ENTRY As String = "SELECT E.ID, " & _
                                             "E.TransceiverID, " & _
                                             "E.Low, " & _
                                             "E.High " & _
                                             "FROM " & TABLE_NAME & " AS E " & _
                                             "ORDER BY E.Low ASC;"
    Private Const SQL_UPDATE_EXCLUSION_ZONE_ENTRY As String = "UPDATE " & TABLE_NAME & " AS E " & _
                                                "SET E.Low = ?, " & _
                                                "E.High = ? " & _
                                                "WHERE E.ID = ? ;"
    ''' <summary>
    ''' OLE DB binds these bracketed placeholders by position, not by name. CreateInsertCommand
    ''' must therefore add Low, High and TransceiverID in this order.
    ''' </summary>
    Private Const SQL_INSERT_EXCLUSION_ZONE_ENTRY As String = "INSERT INTO " & TABLE_NAME & " (Low, " & _
                                                              "High, " & _
                                                              "TransceiverID) " & _
                                                              "VALUES([Low], " & _
                                                              "[High], " & _
                                                              "[TransceiverID]);"
    ''' <summary>
    ''' The PARAMETERS clause declares [ID] as a number, so Jet compares it as a number.
    ''' </summary>
    Private Const SQL_DELETE_EXCLUSION_ZONE_ENTRY As String = "PARAMETERS [ID] number; DELETE FROM " & TABLE_NAME & " AS E " & _
                                                                            "WHERE (((E.ID)= [ID] )); "

    Private Const PARAM_ID As String = "[ID]"
    Private Const PARAM_TRANSCEIVER_ID As String = "[TransceiverID]"
    Private Const PARAM_LOW As String = "[Low]"
    Private Const PARAM_HIGH As String = "[High]"

    Private m_ConnString As String = String.Empty
    Private m_DataAdapter As OleDb.OleDbDataAdapter
    Private m_RecordsAffected As Integer = 0

    Public Sub New(ByRef ConnString As String)
        m_ConnString = ConnString
    End Sub

    ''' <summary>
    ''' The filled table is named TABLE_NAME. UpdateExclusionZoneEntries looks for the same name
    ''' when the DataSet comes back.
    ''' </summary>
    Public Function SelectExclusionZoneEntries(ByVal TransceiverID As Integer) As DataSet
        'Create new DataAdapter
        Dim da As New OleDb.OleDbDataAdapter(CreateSelectCommand(TransceiverID))
        ' and a new dataset
        Dim ds As New DataSet
        'Open DataSet and fill with adapter
        da.Fill(ds, TABLE_NAME)

        'This section makes the primary key an AutoIncrementing column
        Dim dc As DataColumn = ds.Tables(TABLE_NAME).Columns("ID")
        ' New rows get keys -1, -2, -3 and so on. These do not collide with stored keys as
        ' long as stored keys are positive. OnRowUpdated replaces each one with the real key
        ' after the insert.
        dc.AutoIncrement = True
        dc.AutoIncrementSeed = -1
        dc.AutoIncrementStep = -1
        ' OnRowUpdated reads PrimaryKey(0), so without this line inserted rows cannot get
        ' their database IDs back.
        ds.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {dc}

        Return ds

    End Function

    Public Function SelectAllExclusionZoneEntries() As DataSet
        'Create new DataAdapter
        Dim da As New OleDb.OleDbDataAdapter(CreateSelectCommand())
        ' and a new dataset
        Dim ds As New DataSet
        'Open DataSet and fill with adapter
        da.Fill(ds, TABLE_NAME)

        'This section makes the primary key an AutoIncrementing column
        Dim dc As DataColumn = ds.Tables(TABLE_NAME).Columns("ID")
        dc.AutoIncrement = True
        dc.AutoIncrementSeed = -1
        dc.AutoIncrementStep = -1
        ds.Tables(TABLE_NAME).PrimaryKey = New DataColumn() {dc}

        Return ds

    End Function

    ''' <summary>
    ''' ds must hold a table named TABLE_NAME, as returned by the Select methods. Each row is
    ''' written according to its RowState: added rows are inserted, modified rows updated and
    ''' deleted rows removed. The same object is returned, with new rows now carrying database
    ''' keys.
    ''' </summary>
    Public Function UpdateExclusionZoneEntries(ByVal ds As Object) As DataSet

        'Create new DataAdapter
        m_DataAdapter = New OleDb.OleDbDataAdapter()

        'Update command
        m_DataAdapter.UpdateCommand = CreateUpdateCommand()
        'Insert Command
        m_DataAdapter.InsertCommand = CreateInsertCommand()
        'Delete Command
        m_DataAdapter.DeleteCommand = CreateDeleteCommand()

        'Event Handler to update keys on Add
        AddHandler m_DataAdapter.RowUpdated, _
                   New OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)

        m_RecordsAffected = m_DataAdapter.Update(ds, TABLE_NAME) 'Takes the Dataset and updates

        RemoveHandler m_DataAdapter.RowUpdated, AddressOf OnRowUpdated

        Return ds

    End Function

    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)

        'When new rows are added, the Row ID gets updated with the new ID from the database
        Dim intIdentity As Integer = 0
        Dim rowTable As DataRow
        ' This runs on the insert's own connection because Jet scopes @@IDENTITY to the
        ' connection that did the insert. A new connection would not see the value.
        Dim cmdNewID As OleDbCommand = New OleDbCommand("SELECT @@IDENTITY", e.Command.Connection)

        rowTable = e.Row

        'If the record that's been changed is a new record I need to update it to point to the new record
        'Then I need to fill the dataset with the new information from the database

        If (e.Status = UpdateStatus.Continue) AndAlso (e.StatementType = StatementType.Insert) Then
            e.Row(e.Row.Table.PrimaryKey(0).ColumnName) = CInt(cmdNewID.ExecuteScalar())
            UpdateRow(e.Row.Table.TableName, e.Row.Table.PrimaryKey(0).ColumnName, CInt(e.Row(e.Row.Table.PrimaryKey(0).ColumnName)), e)
            e.Row.AcceptChanges()
        End If

    End Sub

    ''' <summary>
    ''' Reads the inserted row back by its new key on a separate connection. It then copies
    ''' every writable column into e.Row, so values the database filled in show up in the
    ''' DataSet.
    ''' </summary>
    Private Sub UpdateRow(ByVal TableName As String, ByVal PrimaryKeyColumnName As String, ByVal ID As Integer, ByVal e As System.Data.OleDb.OleDbRowUpdatedEventArgs)
        ' Sub updates the row (e) in the dataset from the database based on passed in
        ' Table Name (TableName), Primary Key Name (PrimaryKeyColumnName)
        ' and ID (ID)= ID of the record just updated

        'This is the sql command that will select the changed row from the database
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM " & TableName & _
                                          " WHERE " & PrimaryKeyColumnName & "=" & ID.ToString, New OleDb.OleDbConnection(m_ConnString))

        'Open Database
        If cmd.Connection.State <> ConnectionState.Open Then
            cmd.Connection.Open()
        End If

        'Create datareader to retrieve record from database
        Dim dr As System.Data.OleDb.OleDbDataReader = Nothing
        Try
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.Read() Then

                Dim dc As DataColumn

                'Transfer record from database to dataset
                For Each dc In e.Row.Table.Columns
                    ' Read-only columns are skipped because assigning to them raises an exception.
                    If dc.ReadOnly = False Then
                        e.Row(dc.ColumnName) = dr(dc.ColumnName)
                    End If
                Next
            End If

            'Close Database
            dr.Close()
            ' Marks the refreshed row Unchanged, so the copied values are not sent again as an
            ' edit.
            e.Row.AcceptChanges()
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
            If cmd.Connection.State <> ConnectionState.Closed Then
                cmd.Connection.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Count returned by the last Update call. It is 0 before the first call.
    ''' </summary>
    Public ReadOnly Property RecordsAffected() As Integer
        Get
            Return m_RecordsAffected
        End Get
    End Property


#Region "Create Commands"

    Private Function CreateSelectCommand(ByVal TransceiverID As Integer) As OleDb.OleDbCommand

        Dim cmd As New OleDb.OleDbCommand(SQL_SELECT_EXCLUSION_ZONE_ENTRY_TRANSCEIVER_ID, _
                                                  New OleDb.OleDbConnection(m_ConnString))

        Dim pam As OleDbParameter
        With cmd.Parameters
            pam = .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
            pam.Value = TransceiverID
        End With

        Return cmd

    End Function

    Private Function CreateSelectCommand() As OleDb.OleDbCommand

        Dim cmd As New OleDb.OleDbCommand(SQL_SELECT_EXCLUSION_ZONE_ENTRY, _
                                                  New OleDb.OleDbConnection(m_ConnString))

        Return cmd

    End Function

    Private Function CreateUpdateCommand() As OleDb.OleDbCommand

        Dim cmd As New OleDb.OleDbCommand(SQL_UPDATE_EXCLUSION_ZONE_ENTRY, _
                                New OleDb.OleDbConnection(m_ConnString))

        Dim pam As OleDbParameter
        With cmd.Parameters
            ' These Adds must follow the ? order in SQL_UPDATE_EXCLUSION_ZONE_ENTRY: Low,
            ' High, then ID.
            .Add(PARAM_LOW, OleDbType.Integer, 0, "Low")
            .Add(PARAM_HIGH, OleDbType.Integer, 0, "High")

            pam = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            ' Taking the Original version keeps the WHERE on the key the row was loaded with,
            ' even if ID was changed in the DataSet.
            pam.SourceVersion = DataRowVersion.Original
        End With

        Return cmd

    End Function

    Private Function CreateInsertCommand() As OleDb.OleDbCommand

        Dim cmd As New OleDb.OleDbCommand(SQL_INSERT_EXCLUSION_ZONE_ENTRY, _
                    New OleDb.OleDbConnection(m_ConnString))

        With cmd.Parameters
            ' The order must match the VALUES list: Low, High, TransceiverID.
            .Add(PARAM_LOW, OleDbType.Integer, 0, "Low")
            .Add(PARAM_HIGH, OleDbType.Integer, 0, "High")
            .Add(PARAM_TRANSCEIVER_ID, OleDbType.Integer, 0, "TransceiverID")
        End With

        Return cmd

    End Function

    Private Function CreateDeleteCommand() As OleDb.OleDbCommand

        Dim cmd As New OleDb.OleDbCommand(SQL_DELETE_EXCLUSION_ZONE_ENTRY, _
                    New OleDb.OleDbConnection(m_ConnString))

        Dim pam As OleDbParameter

        With cmd.Parameters
            pam = .Add(PARAM_ID, OleDbType.Integer, 0, "ID")
            ' Deleted rows have no Current version, so the key has to come from Original.
            pam.SourceVersion = DataRowVersion.Original
        End With

        Return cmd

    End Function

#End Region

End Class
