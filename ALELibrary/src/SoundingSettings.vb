' Reads and writes per-transceiver radio records in an OLE DB database through CSLA business
' objects. PresetMapList is a read-only list of small PresetMapInfo values loaded for one
' transceiver, with a bulk delete. SoundingSettings is an editable object holding one
' transceiver's sounding configuration; its validating setters mark it dirty and record broken
' rules. Callers use the shared factory methods, which wrap the transceiver ID and connection
' string in a private Criteria object and pass it to DataPortal, which calls the matching
' DataPortal_ override. SoundingSettings keeps the connection string from create or fetch so a
' later save reaches the same database, and it raises ALESoundingSettingsChanged from create, save
' and delete.
Imports System.Data.OleDb
Imports CSLA
Imports CSLA.Data

Public Class PresetMapList
    Inherits BusinessCollectionBase

    ''' <summary>
    ''' The ? placeholder is bound by position, so the name given to the parameter in
    ''' DataPortal_Fetch does not matter. Rows are sorted by Alias, so the list comes back in alias
    ''' order.
    ''' </summary>
    Private Const SQL_SELECT_PRESETMAP_BY_TRANSCEIVER_ID As String = _
     "SELECT p.ID, p.Alias, p.TransceiverID" & _
     " FROM PresetMap AS p" & _
     " WHERE p.TransceiverID = ?" & _
     " ORDER BY p.Alias ; "

    ''' <summary>
    ''' The PARAMETERS clause declares the single value the delete needs. DataPortal_Delete supplies
    ''' exactly one parameter to fill it.
    ''' </summary>
    Private Const SQL_DELETE_ALL_PRESETMAPS_IN_TRANSCEIVER As String = _
     "PARAMETERS [TransceiverID] number;" & _
     " DELETE FROM PresetMap AS P" & _
     " WHERE P.TransceiverID = [TransceiverID] ; "

    <Serializable()> _
    Public Structure PresetMapInfo
        Public Property ID() As Guid
            Get
                Return m_ID
            End Get
            Set(ByVal Value As Guid)
                m_ID = Value
            End Set
        End Property
        Private m_ID As Guid

        Public Property [Alias]() As String
            Get
                Return m_Alias
            End Get
            Set(ByVal Value As String)
                m_Alias = Value
            End Set
        End Property
        Private m_Alias As String

        Public Property TransceiverID() As Integer
            Get
                Return m_TransceiverID
            End Get
            Set(ByVal Value As Integer)
                m_TransceiverID = Value
            End Set
        End Property
        Private m_TransceiverID As Integer

        ''' <summary>
        ''' Only ID is compared. Two entries with the same ID but different Alias or TransceiverID
        ''' count as equal, and Contains depends on this.
        ''' </summary>
        Public Overloads Function Equals(ByVal info As PresetMapInfo) As Boolean
            Return m_ID.Equals(info.ID)
        End Function

        Public Overrides Function ToString() As String
            ' Returning Alias makes an entry show as its alias wherever it is turned into text.
            Return Me.Alias
        End Function

    End Structure

    Default Public ReadOnly Property Item(ByVal Index As Integer) As PresetMapInfo
        Get
            Return CType(Me.List(Index), PresetMapInfo)
        End Get
    End Property

    ''' <summary>
    ''' This is a linear scan using the ID-only Equals above. It returns True on the first stored
    ''' entry with the same ID, and False when the list is empty.
    ''' </summary>
    Public Overloads Function Contains(ByVal item As PresetMapInfo) As Boolean
        Dim i As PresetMapInfo
        For Each i In Me.List
            If i.Equals(item) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Instances are built only through the data portal, which GetPresetMapList starts.
    ''' </summary>
    Private Sub New()
        ' Force use of factory methods
    End Sub

#Region "Factory Methods"

    ''' <summary>
    ''' The result can be empty when the transceiver has no PresetMap rows. It is never populated
    ''' anywhere else.
    ''' </summary>
    Public Shared Function GetPresetMapList(ByVal TransceiverID As Integer, ByVal ConnectionString As String) As PresetMapList
        Return CType(DataPortal.Fetch(New Criteria(TransceiverID, ConnectionString)), PresetMapList)
    End Function

    ''' <summary>
    ''' All PresetMap rows for the transceiver are removed directly in the database, without loading
    ''' a list first.
    ''' </summary>
    Public Shared Sub DeletePresetMapList(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
        DataPortal.Delete(New Criteria(TransceiverID, ConnectionString))
    End Sub

#End Region

#Region "DataPortal"

    ''' <summary>
    ''' Carries both lookup values through DataPortal. It is marked Serializable so it can be passed
    ''' to a remote portal.
    ''' </summary>
    <Serializable()> _
     Private Class Criteria
        Public TransceiverID As Integer
        Public ConnectionString As String

        Public Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
            Me.TransceiverID = TransceiverID
            Me.ConnectionString = ConnectionString
        End Sub
    End Class

    ''' <summary>
    ''' Opens a connection, runs the ordered select, and appends one PresetMapInfo per row. The
    ''' nested Finally blocks close the reader before the connection, even if a read throws.
    ''' </summary>
    Protected Overrides Sub DataPortal_Fetch(ByVal Criteria As Object)
        Dim crit As Criteria = CType(Criteria, Criteria)

        Dim cn As New OleDbConnection(crit.ConnectionString)
        Dim cm As New OleDbCommand
        cn.Open()
        Try
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_SELECT_PRESETMAP_BY_TRANSCEIVER_ID
                ' Only the position of this parameter counts for the ? in the query; the bracketed
                ' name is not matched.
                .Parameters.Add("[TransceiverID]", crit.TransceiverID)

                Dim dr As New SafeDataReader(.ExecuteReader)
                ' One structure variable is reused for every row. Add stores a copy each time, so
                ' the entries stay independent of each other.
                Dim info As New PresetMapInfo
                Try
                    While dr.Read
                        info.ID = dr.GetGuid(0)
                        info.Alias = dr.GetString(1)
                        info.TransceiverID = dr.GetInt32(2)
                        Me.InnerList.Add(info)
                    End While
                Finally
                    dr.Close()
                End Try

            End With
        Finally
            cn.Close()
        End Try

    End Sub

    ' Deletes all Radio Presets in this ALE
    Protected Overrides Sub DataPortal_Delete(ByVal Criteria As Object)
        ' A single statement runs without a transaction. The connection is closed in Finally even
        ' if the delete fails.
        Dim crit As Criteria = CType(Criteria, Criteria)
        Dim cn As New OleDbConnection(crit.ConnectionString)
        Dim cm As OleDbCommand
        cn.Open()
        Try
            cm = New OleDbCommand
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_DELETE_ALL_PRESETMAPS_IN_TRANSCEIVER
                .Parameters.Add("[TransceiverID]", crit.TransceiverID)
                .ExecuteNonQuery()
            End With
        Finally
            cn.Close()
        End Try
    End Sub

#End Region

End Class

''' <summary>
''' Identity is the TransceiverID, used by both Equals and GetHashCode. Edited values stay in memory
''' until Save sends the object through DataPortal_Update.
''' </summary>
Public Class SoundingSettings
    Inherits BusinessBase

    ''' <summary>
    ''' Raised at the start of DataPortal_Create, after every DataPortal_Update that does not throw,
    ''' and after DataPortal_Delete commits. The argument is always the affected transceiver's ID.
    ''' </summary>
    Public Event ALESoundingSettingsChanged(ByVal TransceiverID As Integer)

    ''' <summary>
    ''' Values start at 1 and are stored as integers in the SoundingControl column. DataPortal_Fetch
    ''' casts the stored integer back without checking its range.
    ''' </summary>
    Public Enum SoundingControlEnum As Integer
        Disable = 1
        Enable = 2
        IndividualPreset = 3
    End Enum

    Public ReadOnly Property TransceiverID() As Integer
        Get
            Return m_TransceiverID
        End Get
    End Property
    Private m_TransceiverID As Integer

    Public Property SoundingControl() As SoundingControlEnum
        Get
            Return m_SoundingControl
        End Get
        Set(ByVal value As SoundingControlEnum)
            ' A valid new value is stored, marks the object dirty and clears the
            ' SoundingControlInvalid rule. Any other value leaves the old value in place and
            ' records the broken rule, so the object is invalid until a valid value is assigned.
            If m_SoundingControl <> value Then
                Select Case value
                    Case SoundingControlEnum.Disable, SoundingControlEnum.Enable, _
                    SoundingControlEnum.IndividualPreset
                        m_SoundingControl = value
                        MarkDirty()
                        BrokenRules.Assert("SoundingControlInvalid", String.Empty, False)
                    Case Else
                        BrokenRules.Assert("SoundingControlInvalid", _
                         "SoundingControl - Invalid Value", True)
                End Select
            End If
        End Set
    End Property
    Private m_SoundingControl As SoundingControlEnum

    ''' <summary>
    ''' AUTO lies just above the numeric range. The accepted values are therefore 5 through 99, plus
    ''' 100 meaning auto.
    ''' </summary>
    Public Const TX_SOUND_LENGTH_AUTO As Integer = 100
    Public Const TX_SOUND_LENGTH_MIN As Integer = 5
    Public Const TX_SOUND_LENGTH_MAX As Integer = 99


    Public Property TxSoundLength() As Integer
        Get
            Return m_TxSoundLength
        End Get
        Set(ByVal value As Integer)
            If m_TxSoundLength <> value Then
                ' For example, 5 and 99 pass the range test and 100 passes as auto. Values such as
                ' 4 or 101 are rejected and the stored length stays as it was.
                If (value >= TX_SOUND_LENGTH_MIN And value <= TX_SOUND_LENGTH_MAX) Or value = TX_SOUND_LENGTH_AUTO Then
                    m_TxSoundLength = value
                    MarkDirty()
                    BrokenRules.Assert("TxSoundLength", String.Empty, False)
                Else
                    BrokenRules.Assert("TxSoundLength", _
                        String.Format("Tx Sound Length must be between {0} and {1} inclusive or set to auto", _
                        TX_SOUND_LENGTH_MIN, TX_SOUND_LENGTH_MAX), True)
                End If
            End If
        End Set
    End Property
    Private m_TxSoundLength As Integer

    ''' <summary>
    ''' There is no rule on this value; any different Guid is stored and marks the object dirty.
    ''' </summary>
    Public Property SoundingAddressID() As Guid
        Get
            Return m_SoundingAddressID
        End Get
        Set(ByVal Value As Guid)
            If Not m_SoundingAddressID.Equals(Value) Then
                m_SoundingAddressID = Value
                MarkDirty()
            End If
        End Set
    End Property
    Private m_SoundingAddressID As Guid

    ''' <summary>
    ''' For example, 1800 (the default from DataPortal_Create) lies inside 1 to 86400. 0 or 86401
    ''' would be rejected and leave the broken rule set.
    ''' </summary>
    Public Const SOUNDING_INTERVAL_MIN As Integer = 1
    Public Const SOUNDING_INTERVAL_MAX As Integer = 86400
    Public Property SoundingInterval() As Integer
        Get
            Return m_SoundingInterval
        End Get
        Set(ByVal value As Integer)
            If m_SoundingInterval <> value Then
                If value >= SOUNDING_INTERVAL_MIN And value <= SOUNDING_INTERVAL_MAX Then
                    m_SoundingInterval = value
                    MarkDirty()
                    BrokenRules.Assert("SoundingInterval", String.Empty, False)
                Else
                    BrokenRules.Assert("SoundingInterval", _
                     String.Format("Sounding Interval Invalid - Must be between {0} and {1} minutes", _
                     SOUNDING_INTERVAL_MIN, SOUNDING_INTERVAL_MAX), True)
                End If
            End If
        End Set
    End Property
    Private m_SoundingInterval As Integer

    ''' <summary>
    ''' The lower bound here is 0, unlike the interval's 1. So 0, the default from
    ''' DataPortal_Create, is a valid NextSound.
    ''' </summary>
    Public Const NEXT_SOUND_MIN As Integer = 0
    Public Const NEXT_SOUND_MAX As Integer = 86399
    Public Property NextSound() As Integer
        Get
            Return m_NextSound
        End Get
        Set(ByVal value As Integer)
            If m_NextSound <> value Then
                If value >= NEXT_SOUND_MIN And value <= NEXT_SOUND_MAX Then
                    m_NextSound = value
                    MarkDirty()
                    BrokenRules.Assert("NextSound", String.Empty, False)
                Else
                    BrokenRules.Assert("NextSound", _
                     String.Format("Next Sound Invalid - Must be between {0} and {1} minutes", _
                     NEXT_SOUND_MIN, NEXT_SOUND_MAX), True)
                End If
            End If
        End Set
    End Property
    Private m_NextSound As Integer

    ' Connection String to Database
    Private m_ConnectionString As String


    ' Methods
#Region "Methods"

    Public Overrides Function ToString() As String
        Return "Sounding Setting of transceiver " + m_TransceiverID.ToString()
    End Function

    ''' <summary>
    ''' This overload takes a SystemSettings argument and compares only the two TransceiverID
    ''' values.
    ''' </summary>
    Public Overloads Function Equals(ByVal Settings As SystemSettings) As Boolean
        Return Me.TransceiverID.Equals(Settings.TransceiverID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' The hash uses the same TransceiverID that Equals compares, so objects for one
        ' transceiver hash alike.
        Return Me.TransceiverID.GetHashCode()
    End Function
#End Region

    ' Data Access Logic
#Region "Data Access Logic"
    ' SQL Statements
    ' Get SoundingSettings of a Transceiver from DB
    Private Const SQL_SELECT_SOUNDING_SETTINGS As String = _
     "SELECT s.TransceiverID, s.SoundingControl, s.TxSoundLength," & _
     " s.AddressID, s.SoundingInterval, s.NextSound" & _
     " FROM SoundingSettings AS s" & _
     " WHERE s.TransceiverID = ? ;"

    ' Insert SoundingSettings into DB
    Private Const SQL_INSERT_SOUNDING_SETTINGS As String = _
     "INSERT INTO SoundingSettings" & _
     " (TransceiverID, SoundingControl, TxSoundLength," & _
     " AddressID, SoundingInterval, NextSound )" & _
     " VALUES([TransceiverID], [SoundingControl], [TxSoundLength]," & _
     " [AddressID], [SoundingInterval], [NextSound]);"

    ' Update SoundingSettings into DB
    Private Const SQL_UPDATE_SOUNDING_SETTINGS As String = _
     "UPDATE SoundingSettings AS s SET" & _
     " s.SoundingControl = ?, s.TxSoundLength = ?," & _
     " s.AddressID = ?, s.SoundingInterval = ?, s.NextSound = ?" & _
     " WHERE s.TransceiverID = ? ;"

    ' Delete SoundingSettings of a Transceiver from DB
    Private Const SQL_DELETE_SOUNDING_SETTINGS As String = _
     "PARAMETERS [TransceiverID] number;" & _
     " DELETE FROM SoundingSettings AS s" & _
     " WHERE s.TransceiverID = [TransceiverID]; "

    ' Criteria
    <Serializable()> _
        Private Class Criteria
        Public TransceiverID As Integer
        Public ConnectionString As String

        Public Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
            Me.TransceiverID = TransceiverID
            Me.ConnectionString = ConnectionString
        End Sub
    End Class

    ' Data Portal
    ' Factory Function - creates new settings IF it does not exist in the database
    Public Shared Function NewSoundingSettings(ByVal TransceiverID As Integer, ByVal ConnectionString As String) As SoundingSettings
        ' DataPortal_Create reads nothing from the database. The returned object is new, so its
        ' first save takes the INSERT path in DataPortal_Update.
        Dim crit As New Criteria(TransceiverID, ConnectionString)
        Return CType(DataPortal.Create(crit), SoundingSettings)
    End Function

    ' Factory Function - Retrieve Sounding Settings from $Database
    Public Shared Function GetSoundingSettings(ByVal TransceiverID As Integer, ByVal ConnectionString As String) As SoundingSettings
        ' Throws when the transceiver has no SoundingSettings row, because DataPortal_Fetch raises
        ' an ApplicationException on an empty result.
        Dim crit As New Criteria(TransceiverID, ConnectionString)
        Return CType(DataPortal.Fetch(crit), SoundingSettings)
    End Function

    ' Factory - Delete Sounding Settings
    Public Shared Sub DeleteSoundingSettings(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
        ' Removes the row at once through DataPortal_Delete, without loading the object, and
        ' raises ALESoundingSettingsChanged once the delete commits.
        Dim crit As New Criteria(TransceiverID, ConnectionString)
        DataPortal.Delete(crit)
    End Sub

    Private Sub New()
        ' Empty - Prevents default constructor
    End Sub

    ' Performs the actions of adding data initializing a new business object
    Protected Overrides Sub DataPortal_Create(ByVal Criteria As Object)
        Dim crit As Criteria = CType(Criteria, Criteria)
        m_TransceiverID = crit.TransceiverID
        m_ConnectionString = crit.ConnectionString
        ' The event fires before the defaults below are assigned, so handlers receive only the
        ' transceiver ID at this point.
        RaiseEvent ALESoundingSettingsChanged(m_TransceiverID)

        ' Initialize Sounding Settings to default
        m_SoundingControl = SoundingControlEnum.Enable
        m_TxSoundLength = TX_SOUND_LENGTH_AUTO
        ' Each new settings object gets a fresh random address ID, not a reference to an existing
        ' address.
        m_SoundingAddressID = Guid.NewGuid()
        ' The fields are set directly, bypassing the setters, so no rule checks run here. The
        ' defaults fall inside the allowed ranges: 1800 for the interval and 0 for NextSound.
        m_SoundingInterval = 1800
        m_NextSound = 0
    End Sub

    Protected Overrides Sub DataPortal_Fetch(ByVal Criteria As Object)
        Dim crit As Criteria = CType(Criteria, Criteria)

        Dim cn As New OleDbConnection(crit.ConnectionString)
        Dim cm As New OleDbCommand
        cn.Open()
        Try
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_SELECT_SOUNDING_SETTINGS
                .Parameters.Add("[TransceiverID]", crit.TransceiverID)

                Dim dr As New SafeDataReader(.ExecuteReader)
                Try
                    ' When no row exists, an exception is raised before any field is assigned, so
                    ' no half-filled object is returned.
                    If Not dr.Read() Then
                        Throw New ApplicationException(String.Format("No sounding settings stored for transceiver {0}", crit.TransceiverID))
                    End If
                    With dr
                        m_TransceiverID = .GetInt32(0)
                        m_SoundingControl = CType(.GetInt32(1), SoundingControlEnum)
                        m_TxSoundLength = .GetInt32(2)
                        m_SoundingAddressID = .GetGuid(3)
                        m_SoundingInterval = .GetInt32(4)
                        m_NextSound = .GetInt32(5)
                    End With
                    ' Kept so that DataPortal_Update, which receives no criteria, can open the
                    ' same database later.
                    m_ConnectionString = crit.ConnectionString
                Finally
                    dr.Close()
                End Try

            End With
            ' Marks the object as not new, so a later save runs UPDATE rather than INSERT.
            MarkOld()

        Catch ex As Exception
            ' temp - rethrow errors instead of hiding them
            Throw ex
        Finally
            cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Picks one of four paths from IsDeleted and IsNew. Deleted and stored means delete the row;
    ''' deleted but new means there is no row to remove; new means insert; otherwise update. The
    ''' change event is raised on each path that does not throw.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        Dim cn As New OleDbConnection(m_ConnectionString)
        Dim cm As New OleDbCommand
        cn.Open()
        Try
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                If IsDeleted Then
                    If Not IsNew Then
                        .CommandText = SQL_DELETE_SOUNDING_SETTINGS
                        .Parameters.Add("TransceiverID", m_TransceiverID)
                        .ExecuteNonQuery()
                    End If
                    ' After a delete the object counts as new again, so saving it later would
                    ' insert a fresh row.
                    MarkNew()
                Else
                    If IsNew Then
                        ' Parameters bind by position, so the order of these Add calls must match
                        ' the VALUES list of the insert statement.
                        .CommandText = SQL_INSERT_SOUNDING_SETTINGS
                        .Parameters.Add("[TransceiverID]", m_TransceiverID)
                        .Parameters.Add("[SoundingControl]", m_SoundingControl)
                        .Parameters.Add("[TxSoundLength]", m_TxSoundLength)
                        .Parameters.Add("[AddressID]", m_SoundingAddressID)
                        .Parameters.Add("[SoundingInterval]", m_SoundingInterval)
                        .Parameters.Add("[NextSound]", m_NextSound)
                    Else
                        ' TransceiverID is added last to match the final ? in the WHERE clause.
                        ' Moving it would write values into the wrong columns.
                        .CommandText = SQL_UPDATE_SOUNDING_SETTINGS
                        .Parameters.Add("[SoundingControl]", m_SoundingControl)
                        .Parameters.Add("[TxSoundLength]", m_TxSoundLength)
                        .Parameters.Add("[AddressID]", m_SoundingAddressID)
                        .Parameters.Add("[SoundingInterval]", m_SoundingInterval)
                        .Parameters.Add("[NextSound]", m_NextSound)
                        .Parameters.Add("[TransceiverID]", m_TransceiverID)
                    End If
                    .ExecuteNonQuery()
                    ' Once the row exists, the object is marked old so later saves update it
                    ' instead of inserting a duplicate.
                    MarkOld()
                End If
            End With
            RaiseEvent ALESoundingSettingsChanged(m_TransceiverID)
        Catch ex As Exception
            ' temp - rethrow errors instead of hiding them
            Throw ex
        Finally
            cn.Close()
        End Try
    End Sub

    ' Used to delete SoundingSettings from the database
    Protected Overrides Sub DataPortal_Delete(ByVal Criteria As Object)
        Dim crit As Criteria = CType(Criteria, Criteria)
        Dim cn As New OleDbConnection(crit.ConnectionString)
        Dim cm As New OleDbCommand
        Dim tx As OleDbTransaction
        cn.Open()
        Try
            ' The single delete runs in a serializable transaction. On failure the Catch rolls it
            ' back before rethrowing, and the event is raised only after Commit succeeds.
            tx = cn.BeginTransaction(IsolationLevel.Serializable)
            With cm
                .Connection = cn
                .Transaction = tx
                .CommandType = CommandType.Text
                .CommandText = SQL_DELETE_SOUNDING_SETTINGS
                .Parameters.Add("[TransceiverID]", crit.TransceiverID)
                .ExecuteNonQuery()
            End With
            tx.Commit()
            RaiseEvent ALESoundingSettingsChanged(crit.TransceiverID)
        Catch ex As Exception
            ' temp - rethrow errors instead of hiding them
            tx.Rollback()
            Throw ex
        Finally
            cn.Close()
        End Try
    End Sub
#End Region

End Class
