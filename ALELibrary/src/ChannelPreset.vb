' Holds one row of the ChannelPresets table as a CSLA editable root object, together with a child
' collection of the preset maps that list this preset, read from the PresetMapChannels join.
' Factory methods go through DataPortal to DataPortal_Create, DataPortal_Fetch and
' DataPortal_Delete. Save reaches DataPortal_Update, which writes the preset row and then passes
' this ChannelPreset to the assignment collection, so each child can insert or delete its own link
' row using the parent's ID and connection string. Validity and dirtiness are reported for the
' parent and the collection together. Property setters keep values inside fixed ranges by
' recording broken rules rather than throwing.
Option Explicit On 

Imports CSLA
Imports CSLA.data

''' <summary>
''' Identity, equality and hashing all rest on m_ID, so two instances loaded from the same row
''' compare equal.
''' </summary>
<Serializable()> Public Class ChannelPreset
    Inherits CSLA.BusinessBase

#Region ":: BUSINESS :: Public Methods --------------------------------------------------"

    Public ReadOnly Property ID() As [Guid]
        Get
            Return m_ID
        End Get
    End Property

    Public Property ChannelID() As Integer
        Get
            Return m_ChannelID
        End Get
        Set(ByVal Value As Integer)
            ' Only a real change marks the object dirty; assigning the number it already holds
            ' leaves IsDirty unchanged.
            If m_ChannelID <> Value Then
                m_ChannelID = Value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property SoundingAddressID() As [Guid]
        Get
            Return m_SoundingAddressID
        End Get
        Set(ByVal Value As [Guid])
            If Not m_SoundingAddressID.Equals(Value) Then
                m_SoundingAddressID = Value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property Sounding() As SoundingEnum
        Get
            Return m_Sounding
        End Get
        Set(ByVal Value As SoundingEnum)
            ' CSLA's Assert adds the named rule when its last argument is True and removes it when
            ' False, so the rule is cleared first and raised again only for a value outside the
            ' two enum members. For example, casting 3 to SoundingEnum leaves m_Sounding unchanged
            ' and makes IsValid return False.
            BrokenRules.Assert("Sounding", "Preset Map - Sounding Setting Invalid", False)
            If m_Sounding <> Value Then
                Select Case Value
                    Case SoundingEnum.Disable, SoundingEnum.Enable
                        m_Sounding = Value
                        MarkDirty()
                    Case Else
                        BrokenRules.Assert("Sounding", "Preset Map - Sounding Setting Invalid", True)
                End Select
            End If
        End Set
    End Property

    Public Property SoundingInterval() As Integer
        Get
            Return m_SoundingInterval
        End Get
        Set(ByVal Value As Integer)
            ' Uses the same clear-then-raise pattern: 1800 is accepted, while 0 or 86401 is
            ' rejected. In that case m_SoundingInterval keeps its previous value and the rule
            ' stays broken until a later assignment clears it.
            BrokenRules.Assert("SoundingInterval", String.Format("Sounding Interval must be between {0} and {1} inclusive", SOUNDING_INTERVAL_MIN, SOUNDING_INTERVAL_MAX), False)
            If m_SoundingInterval <> Value Then
                If Value >= SOUNDING_INTERVAL_MIN And Value <= SOUNDING_INTERVAL_MAX Then
                    m_SoundingInterval = Value
                    MarkDirty()
                Else
                    BrokenRules.Assert("SoundingInterval", String.Format("Sounding Interval must be between {0} and {1} inclusive", SOUNDING_INTERVAL_MIN, SOUNDING_INTERVAL_MAX), True)
                End If
            End If
        End Set
    End Property

    Public Property NextSound() As Integer
        Get
            Return m_NextSound
        End Get
        Set(ByVal Value As Integer)
            ' NextSound accepts 0 through 86399, so 86399 passes and 86400 is rejected without
            ' changing the stored value.
            BrokenRules.Assert("NextSound", String.Format("Next Sound must be between {0} and {1} inclusive", NEXT_SOUND_MIN, NEXT_SOUND_MAX), False)
            If m_NextSound <> Value Then
                If Value >= NEXT_SOUND_MIN And Value <= NEXT_SOUND_MAX Then
                    m_NextSound = Value
                    MarkDirty()
                Else
                    BrokenRules.Assert("NextSound", String.Format("Next Sound must be between {0} and {1} inclusive", NEXT_SOUND_MIN, NEXT_SOUND_MAX), True)
                End If
            End If
        End Set
    End Property

    Public Property AutomaticResponse() As AutomaticResponseEnum
        Get
            Return m_AutomaticResponse
        End Get
        Set(ByVal Value As AutomaticResponseEnum)
            ' Only NormalRxTxMode (1) and BlockAutomaticTransmissions (2) are stored; any other
            ' cast integer only raises the rule.
            BrokenRules.Assert("AutomaticResponse", "Preset Map - Automatic Response Invalid", False)
            If m_AutomaticResponse <> Value Then
                Select Case Value
                    Case AutomaticResponseEnum.NormalRxTxMode, AutomaticResponseEnum.BlockAutomaticTransmissions
                        m_AutomaticResponse = Value
                        MarkDirty()
                    Case Else
                        BrokenRules.Assert("AutomaticResponse", "Preset Map - Automatic Response Invalid", True)
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set from the Criteria on create or from column 7 on fetch; there is no setter, and the
    ''' UPDATE statement does not write this column.
    ''' </summary>
    Public ReadOnly Property TransceiverID() As Integer
        Get
            Return m_TransceiverID
        End Get
    End Property

    ''' <summary>
    ''' Kept on the object so DataPortal_Update and each assignment's Update can open their own
    ''' connections without new criteria.
    ''' </summary>
    Public ReadOnly Property ConnectionString() As String
        Get
            Return m_ConnectionString
        End Get
    End Property

    ''' <summary>
    ''' The field initializer creates an empty list, so this is not Nothing on a created preset;
    ''' DataPortal_Fetch replaces it with the rows read from PresetMapChannels.
    ''' </summary>
    Public ReadOnly Property Assignments() As ChannelPresetAssignments
        Get
            Return m_Assignments
        End Get
    End Property

    ''' <summary>
    ''' Loads the ID list for the transceiver, then fetches each preset in full with its own
    ''' queries. With three IDs the array is dimensioned (2) and filled at indexes 0 to 2. An empty
    ''' list returns Nothing rather than a zero-length array, so callers need to test for Nothing.
    ''' </summary>
    Public Shared Function GetChannelPresets(ByVal TransceiverID As Integer, ByVal ConnectionString As String) As ChannelPreset()
        Dim list As ChannelPresetList = ChannelPresetList.GetChannelPresetList(TransceiverID, ConnectionString)
        If list.Count > 0 Then
            Dim result(list.Count - 1) As ChannelPreset
            For lCounter As Integer = 0 To list.Count - 1
                result(lCounter) = ChannelPreset.GetChannelPreset(list(lCounter).ID, ConnectionString)
            Next
            Return result
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Combines the preset's own broken rules with the assignment collection's validity, so callers
    ''' check a single flag for both parts.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid Then
                Return False
            End If
            If Not m_Assignments.IsValid Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns True if either the preset fields or the child collection changed, so adding or
    ''' removing an assignment by itself makes the preset count as changed.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If Not MyBase.IsDirty Then
                If Not m_Assignments.IsDirty Then
                    Return False
                End If
            End If
            Return True
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns the GUID text, so lists bound to presets display the ID.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_ID.ToString
    End Function

    ''' <summary>
    ''' Compares by ID only, so two instances fetched separately from the same row are equal even if
    ''' one has unsaved edits.
    ''' </summary>
    Public Overloads Function Equals(ByVal ChannelPreset As ChannelPreset) As Boolean
        Return m_ID.Equals(ChannelPreset.ID)
    End Function

    ''' <summary>
    ''' Hashes the same GUID that Equals compares, so the two stay consistent in hashed collections.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return m_ID.GetHashCode
    End Function

#Region ":: Shared DataPortal Creation, Retrieval, and Deletion --------------------------------------"

    ''' <summary>
    ''' Uses the Integer overload of Criteria, so DataPortal_Create receives a TransceiverID while
    ''' the criteria ID keeps its default.
    ''' </summary>
    Public Shared Function NewChannelPreset(ByVal TransceiverID As Integer, ByVal ConnectionString As String) As ChannelPreset
        Return DataPortal.Create(New Criteria(TransceiverID, ConnectionString))
    End Function

    ''' <summary>
    ''' Uses the Guid overload; the criteria TransceiverID stays 0, and the real value is read from
    ''' the row.
    ''' </summary>
    Public Shared Function GetChannelPreset(ByVal ID As [Guid], ByVal ConnectionString As String) As ChannelPreset
        Return DataPortal.Fetch(New Criteria(ID, ConnectionString))
    End Function

    ''' <summary>
    ''' Deletes at once through DataPortal_Delete without loading the object; the command touches
    ''' only the ChannelPresets table.
    ''' </summary>
    Public Shared Sub DeleteChannelPreset(ByVal ID As [Guid], ByVal ConnectionString As String)
        DataPortal.Delete(New Criteria(ID, ConnectionString))
    End Sub


#End Region

#Region ":: Overridden SetPropertyValue and Save --------------------------------------"

    Public Overrides Function Save() As CSLA.BusinessBase
        If IsDeleted Then
        End If
        Return MyBase.Save()
    End Function

#End Region

#Region ":: Private methods --------------------------------------"

    ''' <summary>
    ''' Private so that instances come only from the factory methods through DataPortal.
    ''' </summary>
    Private Sub New()
        ' Prevent direct creation.
    End Sub

    ''' <summary>
    ''' The defaults sit inside the setters' ranges (interval 1800, next sound 0), so a new preset
    ''' is valid before any edits. A fresh GUID is generated for both the preset and its sounding
    ''' address.
    ''' </summary>
    Protected Overrides Sub DataPortal_Create(ByVal Criteria As Object)
        Dim crit As Criteria = CType(Criteria, Criteria)
        m_TransceiverID = crit.TransceiverID
        m_ConnectionString = crit.ConnectionString
        m_ID = Guid.NewGuid
        m_ChannelID = -1
        m_SoundingAddressID = Guid.NewGuid
        m_Sounding = SoundingEnum.Disable
        m_SoundingInterval = DEFAULT_SOUNDING_INTERVAL
        m_NextSound = DEFAULT_NEXT_SOUND
        m_AutomaticResponse = AutomaticResponseEnum.NormalRxTxMode
    End Sub

    ''' <summary>
    ''' Runs two queries on one open connection. The first reads the preset row by ordinal, and the
    ''' second reads its preset map links into a new child collection. MarkOld then makes the next
    ''' Save issue an UPDATE rather than an INSERT.
    ''' </summary>
    Protected Overrides Sub DataPortal_Fetch(ByVal Criteria As Object)
        Dim crit As Criteria = CType(Criteria, Criteria)
        Dim cn As New OleDb.OleDbConnection(crit.ConnectionString)
        cn.Open()
        Try
            Dim cm As New OleDb.OleDbCommand
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = ChannelPreset.SQL_SELECT_CHANNEL_PRESET
                ' OleDb binds parameters by position, so this value fills the single ? placeholder
                ' in the SELECT whatever name is given.
                .Parameters.Add("[ID]", crit.ID)
                Dim dr As New SafeDataReader(.ExecuteReader())
                Try
                    ' The ordinals below follow the SELECT column order, from ID at 0 through
                    ' TransceiverID at 7.
                    dr.Read()
                    With dr
                        m_ID = .GetGuid(0)
                        m_ChannelID = .GetInt32(1)
                        m_SoundingAddressID = .GetGuid(2)
                        ' Stored integers are cast directly to the enums without the setter
                        ' checks, so a row holding any other integer loads as it is.
                        m_Sounding = CType(.GetInt32(3), SoundingEnum)
                        m_SoundingInterval = .GetInt32(4)
                        m_NextSound = .GetInt32(5)
                        m_AutomaticResponse = CType(.GetInt32(6), AutomaticResponseEnum)
                        m_TransceiverID = .GetInt32(7)
                        m_ConnectionString = crit.ConnectionString
                    End With
                Finally
                    ' Closed before the second command runs, because an OleDb connection carries
                    ' only one open reader at a time.
                    dr.Close()
                End Try
            End With

            Dim cm2 As New OleDb.OleDbCommand
            With cm2
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = ChannelPreset.SQL_SELECT_ADDITIONAL_DATA_FOR_CHANNEL_PRESET
                .Parameters.Add("[ChannelPresetID]", crit.ID)
                Dim dr As New SafeDataReader(.ExecuteReader)
                Try
                    ' The collection walks every remaining row of this reader and creates one
                    ' assignment per link row.
                    m_Assignments = ChannelPresetAssignments.GetChannelPresetAssignments(dr)
                Finally
                    dr.Close()
                End Try
            End With
            MarkOld()
        Finally
            ' Closed in Finally, so a failed query or a bad cast still releases the connection.
            cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Chooses DELETE, INSERT or UPDATE from the CSLA flags. A deleted preset that was never saved
    ''' skips the SQL, a new one is inserted with all eight columns, and an existing one updates six
    ''' columns keyed by ID. TransceiverID is written only on insert.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        Dim cn As New OleDb.OleDbConnection(m_ConnectionString)
        cn.Open()
        Try
            Dim cm As New OleDb.OleDbCommand
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                If Me.IsDeleted Then
                    If Not Me.IsNew Then
                        ' delete
                        .CommandText = SQL_DELETE_CHANNEL_PRESET
                        .Parameters.Add("[ChannelPresetID]", m_ID)
                        .ExecuteNonQuery()
                    End If
                    ' After the delete branch the object counts as new again, so a later save of
                    ' the same instance would insert rather than update.
                    MarkNew()
                Else
                    If Me.IsNew Then
                        .CommandText = SQL_INSERT_CHANNEL_PRESET
                        .Parameters.Add("[ID]", m_ID)
                        .Parameters.Add("[ChannelID]", m_ChannelID)
                        .Parameters.Add("[AddressID]", m_SoundingAddressID)
                        .Parameters.Add("[Sounding]", m_Sounding)
                        .Parameters.Add("[SoundingInterval]", m_SoundingInterval)
                        .Parameters.Add("[NextSound]", m_NextSound)
                        .Parameters.Add("[AutomaticResponse]", m_AutomaticResponse)
                        .Parameters.Add("[TransceiverID]", m_TransceiverID)
                    Else
                        ' Parameters are added in the order of the ? marks in
                        ' SQL_UPDATE_CHANNEL_PRESET, ending with ID for the WHERE clause;
                        ' reordering these lines would write values into the wrong columns.
                        .CommandText = SQL_UPDATE_CHANNEL_PRESET
                        .Parameters.Add("[ChannelID]", m_ChannelID)
                        .Parameters.Add("[AddressID]", m_SoundingAddressID)
                        .Parameters.Add("[Sounding]", m_Sounding)
                        .Parameters.Add("[SoundingInterval]", m_SoundingInterval)
                        .Parameters.Add("[NextSound]", m_NextSound)
                        .Parameters.Add("[AutomaticResponse]", m_AutomaticResponse)
                        .Parameters.Add("[ID]", m_ID)
                    End If
                    .ExecuteNonQuery()
                    ' Clears the new and dirty flags so that a repeated Save updates the row
                    ' instead of inserting a second one.
                    MarkOld()
                End If
            End With
        Finally
            ' The child list is saved after this connection closes. Each assignment opens its own
            ' connection from ConnectionString, so the preset row and its links are not written in
            ' one transaction, and this step runs after the delete branch too.
            cn.Close()
        End Try
        'And update Assignment Child List
        m_Assignments.Update(Me)
    End Sub

    ''' <summary>
    ''' Issues the DELETE with the ID from Criteria; DeleteChannelPreset uses this path, and Save
    ''' does not.
    ''' </summary>
    Protected Overrides Sub DataPortal_Delete(ByVal Criteria As Object)
        Dim crit As Criteria = CType(Criteria, Criteria)
        Dim cn As New OleDb.OleDbConnection(crit.ConnectionString)
        cn.Open()
        Try
            Dim cm As New OleDb.OleDbCommand
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_DELETE_CHANNEL_PRESET
                .Parameters.Add("[ChannelPresetID]", crit.ID)
                .ExecuteNonQuery()
            End With
        Finally
            cn.Close()
        End Try
    End Sub

#End Region

#Region "Useful Methods"

    ''' <summary>
    ''' Copies the six editable settings through the destination's public setters, so each value is
    ''' range-checked and marks the target dirty only where it differs. ID, TransceiverID,
    ''' connection string and assignments stay as they are on the destination.
    ''' </summary>
    Public Sub CopyMembers(ByRef DestinationPreset As ChannelPreset)
        With DestinationPreset
            .ChannelID = m_ChannelID
            .SoundingAddressID = m_SoundingAddressID
            .Sounding = m_Sounding
            .SoundingInterval = m_SoundingInterval
            .NextSound = m_NextSound
            .AutomaticResponse = m_AutomaticResponse
        End With
    End Sub

#End Region

#Region ":: Members -------------------------------------------------------"

    Private m_TransceiverID As Integer
    Private m_ConnectionString As String

    ''' <summary>
    ''' The initializers give every instance GUIDs from the start; Create and Fetch overwrite both.
    ''' </summary>
    Private m_ID As [Guid] = Guid.NewGuid
    Private m_ChannelID As Integer
    Private m_SoundingAddressID As [Guid] = Guid.NewGuid
    Private m_Sounding As SoundingEnum
    Private m_SoundingInterval As Integer
    Private m_NextSound As Integer
    Private m_AutomaticResponse As AutomaticResponseEnum

    ' Constants
    Public Const SOUNDING_INTERVAL_MIN As Integer = 1
    Public Const SOUNDING_INTERVAL_MAX As Integer = 86400
    Public Const NEXT_SOUND_MIN As Integer = 0
    Public Const NEXT_SOUND_MAX As Integer = 86399
    ''' <summary>
    ''' The default interval of 1800 lies inside 1 to 86400, and the default next sound of 0 equals
    ''' NEXT_SOUND_MIN, so a created preset passes both range checks.
    ''' </summary>
    Private Const DEFAULT_SOUNDING_INTERVAL As Integer = 1800
    Private Const DEFAULT_NEXT_SOUND As Integer = 0

#End Region

#Region "Child Members"

    ''' <summary>
    ''' Created empty up front so that Assignments, IsValid and IsDirty never meet Nothing on a
    ''' newly created preset.
    ''' </summary>
    Private m_Assignments As ChannelPresetAssignments = ChannelPresetAssignments.NewChannelPresetAssignments()

#End Region

#Region "Criteria"

    ''' <summary>
    ''' Carries either an ID (fetch, delete) or a TransceiverID (create), depending on the
    ''' constructor; the other field keeps its default.
    ''' </summary>
    <System.Serializable()> _
    Private Class Criteria
        Public ID As [Guid]
        Public TransceiverID As Integer
        Public ConnectionString As String

        Public Sub New(ByVal ID As [Guid], ByVal ConnectionString As String)
            Me.ID = ID
            Me.ConnectionString = ConnectionString
        End Sub

        Public Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
            Me.TransceiverID = TransceiverID
            Me.ConnectionString = ConnectionString
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' The values start at 1 and are stored in the database as integers, so 0 is not a member.
    ''' </summary>
    Public Enum AutomaticResponseEnum
        NormalRxTxMode = 1
        BlockAutomaticTransmissions = 2
    End Enum

    Public Enum SoundingEnum
        Disable = 1
        Enable = 2
    End Enum

#Region "SQL"

    ''' <summary>
    ''' The PARAMETERS clause declares [ChannelPresetID] as a GUID; this statement serves both the
    ''' delete branch of Save and DataPortal_Delete.
    ''' </summary>
    Private Const SQL_DELETE_CHANNEL_PRESET As String = _
    "PARAMETERS [ChannelPresetID] guid;" & _
    " DELETE FROM ChannelPresets AS c WHERE c.ID = [ChannelPresetID] ; "

    ''' <summary>
    ''' Eight bracketed parameters, filled by position in the insert branch of DataPortal_Update.
    ''' </summary>
    Private Const SQL_INSERT_CHANNEL_PRESET As String = _
    "INSERT INTO ChannelPresets" & _
     " (ID, ChannelID, AddressID, Sounding, SoundingInterval, NextSound," & _
      " AutomaticResponse, TransceiverID)" & _
    " VALUES" & _
     " ([ID], [ChannelID], [AddressID], [Sounding], [SoundingInterval], [NextSound]," & _
      " [AutomaticResponse], [TransceiverID]);"

    Private Const SQL_UPDATE_CHANNEL_PRESET As String = _
    "UPDATE ChannelPresets AS c" & _
     " SET c.ChannelID = ?, c.AddressID = ?, c.Sounding = ?, c.SoundingInterval = ?," & _
     " c.NextSound = ?, c.AutomaticResponse = ?" & _
     " WHERE c.ID = ? ;"

    Private Const SQL_SELECT_CHANNEL_PRESET As String = _
    "SELECT c.ID, c.ChannelID, c.AddressID, c.Sounding, c.SoundingInterval, c.NextSound," & _
     " c.AutomaticResponse, c.TransceiverID" & _
     " FROM ChannelPresets AS c" & _
     " WHERE c.ID = ?; "

    ''' <summary>
    ''' Returns one row per preset map that lists this preset, with columns in the order
    ''' ChannelPresetAssignment.Fetch reads them: PresetMapID, Alias, TransceiverID.
    ''' </summary>
    Private Const SQL_SELECT_ADDITIONAL_DATA_FOR_CHANNEL_PRESET As String = _
    "SELECT c.PresetMapID, p.Alias, p.TransceiverID" & _
     " FROM PresetMap AS p INNER JOIN PresetMapChannels AS c" & _
      " ON p.ID = c.PresetMapID" & _
     " WHERE c.ChannelPresetID = ? ; "

#End Region

End Class

#Region "Assignments"

''' <summary>
''' One link between a channel preset and a preset map, identified only by PresetMapID. It keeps a
''' read-only copy of the map's alias and transceiver, and it can be inserted or deleted but not
''' updated.
''' </summary>
<Serializable()> _
Public Class ChannelPresetAssignment
    Inherits PresetMapCommon

#Region ":: BUSINESS --------------------------------------------------"

    Public ReadOnly Property PresetMapID() As [Guid]
        Get
            Return m_PresetMapID
        End Get
    End Property

    Public ReadOnly Property [Alias]() As String
        Get
            Return m_Alias
        End Get
    End Property

    Public ReadOnly Property TransceiverID() As String
        Get
            Return m_TransceiverID
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("PresetMapID {0}, Alias {1}, TransceiverID {2}", m_PresetMapID, m_Alias, m_TransceiverID)
    End Function

#End Region

    ''' <summary>
    ''' Equality ignores Alias and TransceiverID, so two links to the same map count as duplicates
    ''' in ChannelPresetAssignments.
    ''' </summary>
    Public Overloads Function Equals(ByVal Assignment As ChannelPresetAssignment) As Boolean
        Return m_PresetMapID.Equals(Assignment.PresetMapID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return m_PresetMapID.GetHashCode
    End Function

#Region ":: Shared DataPortal Creation, Retrieval, and Deletion --------------------------------------"

    Friend Shared Function NewChannelPresetAssignment(ByVal PresetMap As PresetMap) As ChannelPresetAssignment
        Return New ChannelPresetAssignment(PresetMap)
    End Function

    Friend Shared Function NewChannelPresetAssignment(ByVal PresetMapID As [Guid], ByVal ConnectionString As String) As ChannelPresetAssignment
        ' Loads the full PresetMap by ID first, then copies its three fields through the other
        ' constructor.
        Return New ChannelPresetAssignment(PresetMap.GetPresetMap(PresetMapID, ConnectionString))
    End Function

    ''' <summary>
    ''' Reads the current row of a reader that the collection has already advanced with Read.
    ''' </summary>
    Friend Shared Function GetChannelPresetAssignment(ByVal dr As SafeDataReader) As ChannelPresetAssignment
        Dim child As New ChannelPresetAssignment()
        child.Fetch(dr)
        Return child
    End Function

#End Region

#Region ":: Private methods ----------------------------------------------------------"

    Private Sub New(ByVal PresetMap As PresetMap)
        ' Prevent direct creation
        With PresetMap
            m_PresetMapID = .ID
            m_Alias = .Alias
            m_TransceiverID = .TransceiverID
        End With
    End Sub

    Private Sub New()
        ' Prevent direct creation
    End Sub

    ''' <summary>
    ''' MarkOld flags the link as already stored, so Update does nothing for it unless it is later
    ''' deleted.
    ''' </summary>
    Private Sub Fetch(ByVal dr As SafeDataReader)
        With dr
            m_PresetMapID = .GetGuid(0)
            m_Alias = .GetString(1)
            m_TransceiverID = .GetInt32(2)
            MarkOld()
        End With
    End Sub

    ''' <summary>
    ''' Returns at once for clean links. A deleted link that exists in the database is removed by
    ''' its pair of IDs and then marked new, and a deleted link that was never saved needs no SQL. A
    ''' new link is inserted and marked old; any other dirty link raises ApplicationException.
    ''' </summary>
    Friend Sub Update(ByVal ChannelPreset As ChannelPreset)
        If Not IsDirty() Then
            Return
        End If
        Dim cn As New OleDb.OleDbConnection(ChannelPreset.ConnectionString)
        cn.Open()
        Try
            Dim cm As New OleDb.OleDbCommand
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                If Me.IsDeleted Then
                    If Not Me.IsNew Then
                        ' delete
                        .CommandText = SQL_DELETE_ASSIGNMENT
                        ' Added in the order the PARAMETERS clause declares them: map ID first,
                        ' then preset ID.
                        .Parameters.Add("[PresetMapID]", m_PresetMapID)
                        .Parameters.Add("[ChannelPresetID]", ChannelPreset.ID)
                        .ExecuteNonQuery()
                        MarkNew()
                    End If
                Else
                    If Me.IsNew Then
                        .CommandText = SQL_INSERT_ASSIGNMENT
                        .Parameters.Add("[PresetMapID]", m_PresetMapID)
                        .Parameters.Add("[ChannelPresetID]", ChannelPreset.ID)
                    Else
                        Throw New ApplicationException("Cannot update channel assignment. Can only insert and delete.")
                    End If
                    .ExecuteNonQuery()
                    MarkOld()
                End If
            End With
        Finally
            cn.Close()
        End Try
    End Sub

#End Region

#Region ":: Members -------------------------------------------------------"

    ''' <summary>
    ''' These defaults are overwritten by either constructor that takes a PresetMap, or by Fetch.
    ''' </summary>
    Private m_PresetMapID As [Guid] = System.Guid.NewGuid
    Private m_Alias As String = String.Empty
    Private m_TransceiverID As Integer = -1

    Private Const SQL_INSERT_ASSIGNMENT As String = _
    "INSERT INTO PresetMapChannels (PresetMapID, ChannelPresetID)" & _
    " VALUES([PresetMapID], [ChannelPresetID]);"

    Private Const SQL_DELETE_ASSIGNMENT As String = _
    "PARAMETERS [PresetMapID] guid, [ChannelPresetID] guid;" & _
    " DELETE FROM PresetMapChannels AS p" & _
     " WHERE (p.PresetMapID = [PresetMapID]) AND (p.ChannelPresetID = [ChannelPresetID]) ; "

#End Region

End Class


#End Region

''' <summary>
''' Child list of a preset's map links. Duplicates are refused by PresetMapID, and removed links
''' wait in deletedList until the parent saves. The parent passes itself to Update to supply the
''' preset ID and connection string.
''' </summary>
<Serializable()> _
Public Class ChannelPresetAssignments
    Inherits CSLA.BusinessCollectionBase

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As ChannelPresetAssignment
        Get
            Return CType(List(Index), ChannelPresetAssignment)
        End Get
    End Property

    ''' <summary>
    ''' Linear search by map ID; returns Nothing when no link matches.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal PresetMapID As [Guid]) As ChannelPresetAssignment
        Get
            For Each entry As ChannelPresetAssignment In List
                If entry.PresetMapID.Equals(PresetMapID) Then
                    Return entry
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Builds a link from a map that is already loaded; the Guid overload below fetches the map
    ''' from the database first.
    ''' </summary>
    Public Sub Assign(ByVal PresetMap As PresetMap)
        DoAssignment(ChannelPresetAssignment.NewChannelPresetAssignment(PresetMap))
    End Sub

    Public Sub Assign(ByVal PresetMapID As [Guid], ByVal ConnectionString As String)
        DoAssignment(ChannelPresetAssignment.NewChannelPresetAssignment(PresetMapID, ConnectionString))
    End Sub

    ''' <summary>
    ''' Rejects a second link to the same PresetMapID by throwing instead of adding it twice.
    ''' </summary>
    Private Sub DoAssignment(ByVal PresetMap As ChannelPresetAssignment)
        If Not Contains(PresetMap) Then
            List.Add(PresetMap)
        Else
            Throw New Exception("Channel Preset is already in the preset map")
        End If
    End Sub

    Public Sub Remove(ByVal PresetMap As ChannelPresetAssignment)
        List.Remove(PresetMap)
    End Sub

    ''' <summary>
    ''' Exits right after the first match, because continuing a For Each over List after removing
    ''' from it would break the enumeration.
    ''' </summary>
    Public Sub Remove(ByVal PresetMapID As [Guid])
        For Each entry As ChannelPresetAssignment In List
            If entry.PresetMapID.Equals(PresetMapID) Then
                Remove(entry)
                Exit For
            End If
        Next
    End Sub

#Region ":: Business --------------------------------------------------"

    ' Checks the Child List that representes the Database for commited Presets.
    Public Function Contains(ByVal Assignment As ChannelPresetAssignment) As Boolean
        ' Matches by PresetMapID through ChannelPresetAssignment.Equals.
        For Each entry As ChannelPresetAssignment In list
            If entry.Equals(Assignment) Then
                Return True
            End If
        Next
        Return False
    End Function

    ' Checks the Child List of Presets that when Saved will be removed from the database
    Public Function ContainsDeleted(ByVal Assignment As ChannelPresetAssignment) As Boolean
        ' Runs the same test against the links removed since the last save.
        For Each entry As ChannelPresetAssignment In deletedList
            If entry.Equals(Assignment) Then
                Return True
            End If
        Next
        Return False
    End Function

    ' Checks the Child List that representes the Database for commited Presets.
    Public Function Contains(ByVal PresetMapID As [Guid]) As Boolean
        For Each entry As ChannelPresetAssignment In List
            If entry.PresetMapID.Equals(PresetMapID) Then
                Return True
            End If
        Next
        Return False
    End Function

    ' Checks the Child List of Presets that when Saved will be removed from the database
    Public Function ContainsDeleted(ByVal PresetMapID As [Guid]) As Boolean
        For Each entry As ChannelPresetAssignment In deletedList
            If entry.PresetMapID.Equals(PresetMapID) Then
                Return True
            End If
        Next
        Return False
    End Function

#End Region

#Region ":: DataPortal --------------------------------------------------"

    Friend Shared Function NewChannelPresetAssignments() As ChannelPresetAssignments
        Return New ChannelPresetAssignments()
    End Function

    Friend Shared Function GetChannelPresetAssignments(ByVal dr As SafeDataReader) As ChannelPresetAssignments
        Dim child As New ChannelPresetAssignments()
        child.Fetch(dr)
        Return child
    End Function

#End Region

#Region ":: Private and Friends --------------------------------------------------"

    ''' <summary>
    ''' MarkAsChild ties saving to the parent preset, which calls Update from its own
    ''' DataPortal_Update.
    ''' </summary>
    Private Sub New()
        ' require use of factory method 
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' Reads the reader to the end; an empty result leaves the list empty.
    ''' </summary>
    Private Sub Fetch(ByVal dr As SafeDataReader)
        While dr.Read
            list.Add(ChannelPresetAssignment.GetChannelPresetAssignment(dr))
        End While
    End Sub

    ''' <summary>
    ''' Deletes run first, and deletedList is then cleared so that a second save does not delete
    ''' again. The remaining links are inserted if new, while fetched links that are unchanged
    ''' return early.
    ''' </summary>
    Friend Sub Update(ByVal ChannelPreset As ChannelPreset)
        Dim Assignment As ChannelPresetAssignment
        For Each Assignment In deletedList
            Assignment.Update(ChannelPreset)
        Next
        deletedList.Clear()
        For Each Assignment In Me.List
            Assignment.Update(ChannelPreset)
        Next
    End Sub

#End Region

End Class
