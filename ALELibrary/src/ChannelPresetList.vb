' Fetches or deletes the channel presets of one transceiver. Two shared factories fetch through
' CSLA's DataPortal: one returns every preset of the transceiver, and the other returns only
' presets not yet linked to a given preset map. A third shared method deletes all of the
' transceiver's presets. Each builds a private Criteria, and DataPortal_Fetch or DataPortal_Delete
' reads it to choose the SQL and bind its parameters. Fetched rows become ChannelPresetInfo
' structures that carry the preset's own columns plus the channel number and address alias from
' joined tables, ordered by channel number.
Imports System.Data.OleDb
Imports CSLA
Imports CSLA.Data


Public Class ChannelPresetList
    Inherits BusinessCollectionBase

#Region "Parameter classes"
    ' This will contain everything we need to know about a ChannelPreset - one dimension of our collection 
    <Serializable()> _
    Public Structure ChannelPresetInfo
        ''' <summary>
        ''' ID and AddressID are Guids while ChannelID and TransceiverID are integers. This matches
        ''' the GetGuid and GetInt32 calls that fill them in DataPortal_Fetch.
        ''' </summary>
        Private m_ID As System.Guid
        Private m_ChannelID As Integer
        Private m_ChannelNumber As Integer
        Private m_AddressID As System.Guid
        Private m_Sounding As ChannelPreset.SoundingEnum
        Private m_SoundingAddress As String
        Private m_SoundingInterval As Integer
        Private m_NextSound As Integer
        Private m_AutomaticResponse As ChannelPreset.AutomaticResponseEnum
        Private m_TransceiverID As Integer

        Public Property ID() As System.Guid
            Get
                Return m_ID
            End Get
            Set(ByVal Value As System.Guid)
                m_ID = Value
            End Set
        End Property

        Public Property ChannelID() As Integer
            Get
                Return m_ChannelID
            End Get
            Set(ByVal Value As Integer)
                m_ChannelID = Value
            End Set
        End Property

        Public Property ChannelNumber() As Integer
            Get
                Return m_ChannelNumber
            End Get
            Set(ByVal Value As Integer)
                m_ChannelNumber = Value
            End Set
        End Property

        Public Property AddressID() As System.Guid
            Get
                Return m_AddressID
            End Get
            Set(ByVal Value As System.Guid)
                m_AddressID = Value
            End Set
        End Property

        Public Property Sounding() As ChannelPreset.SoundingEnum
            Get
                Return m_Sounding
            End Get
            Set(ByVal Value As ChannelPreset.SoundingEnum)
                m_Sounding = Value
            End Set
        End Property

        ''' <summary>
        ''' Filled from the Alias column of the Addresses row that the preset's AddressID points to,
        ''' not from a column of the preset itself.
        ''' </summary>
        Public Property SoundingAddress() As String
            Get
                Return m_SoundingAddress
            End Get
            Set(ByVal Value As String)
                m_SoundingAddress = Value
            End Set
        End Property

        Public Property SoundingInterval() As Integer
            Get
                Return m_SoundingInterval
            End Get
            Set(ByVal Value As Integer)
                m_SoundingInterval = Value
            End Set
        End Property

        ''' <summary>
        ''' Formats SoundingInterval through Util.Time as three two-digit fields. For Hours 1,
        ''' Minutes 5 and Seconds 9 the result is "01:05:09". The value is recomputed on every read.
        ''' </summary>
        Public ReadOnly Property SoundingIntervalInHHMMSS() As String
            Get
                Dim t As New Util.Time(SoundingInterval)

                Return String.Format("{0:00}:{1:00}:{2:00}", t.Hours, t.Minutes, t.Seconds)
            End Get
        End Property

        Public Property NextSound() As Integer
            Get
                Return m_NextSound
            End Get
            Set(ByVal Value As Integer)
                m_NextSound = Value
            End Set
        End Property

        ''' <summary>
        ''' Applies the same two-digit formatting to NextSound instead of SoundingInterval.
        ''' </summary>
        Public ReadOnly Property NextSoundInHHMMSS() As String
            Get
                Dim t As New Util.Time(Me.NextSound)
                Return String.Format("{0:00}:{1:00}:{2:00}", t.Hours, t.Minutes, t.Seconds)
            End Get
        End Property

        Public Property AutomaticResponse() As ChannelPreset.AutomaticResponseEnum
            Get
                Return m_AutomaticResponse
            End Get
            Set(ByVal Value As ChannelPreset.AutomaticResponseEnum)
                m_AutomaticResponse = Value
            End Set
        End Property

        Public Property TransceiverID() As Integer
            Get
                Return m_TransceiverID
            End Get
            Set(ByVal Value As Integer)
                m_TransceiverID = Value
            End Set
        End Property

        ''' <summary>
        ''' Compares by preset Guid only, ignoring every other field. Contains depends on this.
        ''' </summary>
        Public Function Equals(ByVal info As ChannelPresetInfo) As Boolean
            Return m_ID.Equals(info.ID)
        End Function

    End Structure
#End Region

#Region "Collection definitions"
    ''' <summary>
    ''' ChannelPresetInfo is a structure, so this returns a copy. Changing the copy does not change
    ''' the element held in the list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As ChannelPresetInfo
        Get
            Return CType(Me.List.Item(Index), ChannelPresetInfo)
        End Get
    End Property

    ''' <summary>
    ''' Scans the list in order and returns True at the first element whose ID matches. An empty
    ''' list returns False.
    ''' </summary>
    Public Function Contains(ByVal item As ChannelPresetInfo) As Boolean
        For Each channelpreset As ChannelPresetInfo In Me.List
            If channelpreset.Equals(item) Then Return True
        Next
        Return False
    End Function

#End Region

#Region "Criteria "
    ''' <summary>
    ''' One shape serves both fetch and delete. PresetMapID matters only to the not-in-map query,
    ''' and Query is read only by DataPortal_Fetch.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public TransceiverID As Integer
        Public ConnectionString As String
        Public PresetMapID As System.Guid = System.Guid.Empty
        Public Query As ChannelPresetList.QueryType = ChannelPresetList.QueryType.UNKNOWN
        Public Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
            Me.TransceiverID = TransceiverID
            Me.ConnectionString = ConnectionString
        End Sub
        Public Sub New(ByVal TransceiverID As Integer, ByVal PresetMapID As System.Guid, ByVal ConnectionString As String)
            Me.New(TransceiverID, ConnectionString)
            Me.PresetMapID = PresetMapID
        End Sub
    End Class

    ''' <summary>
    ''' DataPortal_Fetch uses this value to choose its statement, and UNKNOWN makes it throw.
    ''' DataPortal_Delete never looks at it.
    ''' </summary>
    Private Enum QueryType As Byte
        UNKNOWN = 0
        CHANNEL_PRESETS_BY_TRANSCEIVER = 1
        CHANNEL_PRESETS_NOT_IN_PRESET_MAP_BY_TRANSCEIVER = 3
    End Enum

#End Region

#Region "SQL Statements"

    ''' <summary>
    ''' The joins written in the WHERE clause behave as inner joins. A preset whose ChannelID or
    ''' AddressID has no matching Channel or Addresses row is left out of the result.
    ''' </summary>
    Private Const SQL_SELECT_CHANNELPRESET_BY_TRANSCEIVER_ID As String = _
        "SELECT c.ID, c.ChannelID, c.AddressID, c.Sounding, c.SoundingInterval, " & _
               "c.NextSound, c.AutomaticResponse, c.TransceiverID, " & _
               "ch.ChannelNumber, a.Alias " & _
        "FROM Channel AS ch, Addresses AS a, ChannelPresets AS c " & _
        "WHERE (c.ChannelID = ch.ID) AND (c.AddressID = a.ID) AND " & _
              "c.TransceiverID = ? " & _
        "ORDER BY ch.ChannelNumber ASC;"

    ''' <summary>
    ''' Same columns and joins as the statement above, minus any preset whose ID appears in
    ''' PresetMapChannels for the given map. The outer ? is TransceiverID and the inner one is
    ''' PresetMapID, which is the order DataPortal_Fetch adds them. A map with no linked presets
    ''' excludes nothing.
    ''' </summary>
    Private Const SQL_SELECT_CHANNEL_NOT_IN_PRESETMAP_BY_TRANSCEIVER_ID_AND_PRESETMAP_ID As String = _
        "SELECT c.ID, c.ChannelID, c.AddressID, c.Sounding, c.SoundingInterval, " & _
               "c.NextSound, c.AutomaticResponse, c.TransceiverID, " & _
                      "ch.ChannelNumber, a.Alias " & _
                "FROM Channel AS ch, Addresses AS a, ChannelPresets AS c " & _
                "WHERE (c.ChannelID = ch.ID) AND (c.AddressID = a.ID) AND " & _
                      "c.TransceiverID = ? AND " & _
                      "c.ID not in (    " & _
               "SELECT c.ID    " & _
               "FROM ChannelPresets AS c INNER JOIN PresetMapChannels AS pc ON c.ID = pc.ChannelPresetID    " & _
               "WHERE pc.PresetMapID = ? ) " & _
                "ORDER BY ch.ChannelNumber ASC;"

    ''' <summary>
    ''' PARAMETERS declares [TransceiverID] as a number so the DELETE can refer to it by name. The
    ''' value comes from the single parameter added in DataPortal_Delete.
    ''' </summary>
    Private Const SQL_DELETE_ALL_CHANNEL_PRESETS_IN_TRANSCEIVER As String = _
      "PARAMETERS [TransceiverID] number; " & _
      "DELETE FROM ChannelPresets AS c " & _
      "WHERE c.TransceiverID = [TransceiverID] ; "

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Returns every preset of the transceiver, with Query set to CHANNEL_PRESETS_BY_TRANSCEIVER.
    ''' </summary>
    Public Shared Function GetChannelPresetList(ByVal TransceiverID As Integer, _
                                                ByVal ConnectionString As String) As ChannelPresetList
        Dim channelPresetCriteria As New Criteria(TransceiverID, ConnectionString)
        channelPresetCriteria.Query = ChannelPresetList.QueryType.CHANNEL_PRESETS_BY_TRANSCEIVER
        Return CType(CSLA.DataPortal.Fetch(channelPresetCriteria), ChannelPresetList)
    End Function

    ''' <summary>
    ''' Returns only the transceiver's presets that are absent from the given preset map.
    ''' </summary>
    Public Shared Function GetChannelsNotInPresetMap(ByVal TransceiverID As Integer, _
                                                     ByVal PresetMapID As System.Guid, _
                                                     ByVal ConnectionString As String) As ChannelPresetList
        Dim channelPresetCriteria As New Criteria(TransceiverID, PresetMapID, ConnectionString)
        channelPresetCriteria.Query = ChannelPresetList.QueryType.CHANNEL_PRESETS_NOT_IN_PRESET_MAP_BY_TRANSCEIVER
        Return CType(CSLA.DataPortal.Fetch(channelPresetCriteria), ChannelPresetList)

    End Function

    ''' <summary>
    ''' Deletes every preset row of the transceiver through DataPortal_Delete. Query stays UNKNOWN
    ''' because the delete path does not read it. If the transceiver has no presets, no rows are
    ''' affected and no error is raised.
    ''' </summary>
    Public Shared Sub DeleteChannelPresetList(ByVal TransceiverID As Integer, _
                                         ByVal ConnectionString As String)
        DataPortal.Delete(New Criteria(TransceiverID, ConnectionString))
    End Sub


    Private Sub New()   ' require use of factory method 
    End Sub

#End Region

#Region "DataPortal Hooks"

    Protected Overrides Sub DataPortal_Fetch(ByVal Criteria As Object)
        Dim criteriaObj As Criteria = CType(Criteria, Criteria)
        Dim connection As New OleDbConnection(criteriaObj.ConnectionString)
        Dim command As New OleDbCommand

        ' load List collection 
        connection.Open()
        Try

            With command
                .Connection = connection
                .CommandType = CommandType.Text

                ' Parameters bind by position, so TransceiverID is added before PresetMapID to
                ' match the outer-then-inner order of the ? marks.
                Select Case criteriaObj.Query
                    Case ChannelPresetList.QueryType.CHANNEL_PRESETS_BY_TRANSCEIVER
                        .CommandText = SQL_SELECT_CHANNELPRESET_BY_TRANSCEIVER_ID
                        .Parameters.Add("[TransceiverID]", criteriaObj.TransceiverID)
                    Case ChannelPresetList.QueryType.CHANNEL_PRESETS_NOT_IN_PRESET_MAP_BY_TRANSCEIVER
                        .CommandText = SQL_SELECT_CHANNEL_NOT_IN_PRESETMAP_BY_TRANSCEIVER_ID_AND_PRESETMAP_ID
                        .Parameters.Add("[TransceiverID]", criteriaObj.TransceiverID)
                        .Parameters.Add("[PresetMapID]", criteriaObj.PresetMapID)
                    Case ChannelPresetList.QueryType.UNKNOWN
                        Throw New System.ApplicationException("Query type not specified in class ChannelList")
                End Select
            End With

            Dim dr As New SafeDataReader(command.ExecuteReader())
            Try
                While dr.Read()
                    ' declare an instance of our ChannelPresetInfo structure
                    Dim info As ChannelPresetInfo
                    ' Ordinals 0 to 9 follow the SELECT list that both statements share. Columns 8
                    ' and 9 come from the joined Channel and Addresses tables rather than from
                    ' ChannelPresets.
                    info.ID = dr.GetGuid(0)
                    info.ChannelID = dr.GetInt32(1)
                    info.AddressID = dr.GetGuid(2)
                    ' The casts to SoundingEnum and AutomaticResponseEnum do not validate the
                    ' stored integers.
                    info.Sounding = CType(dr.GetInt32(3), ChannelPreset.SoundingEnum)
                    info.SoundingInterval = dr.GetInt32(4)
                    info.NextSound = dr.GetInt32(5)
                    info.AutomaticResponse = CType(dr.GetInt32(6), ChannelPreset.AutomaticResponseEnum)
                    info.TransceiverID = dr.GetInt32(7)

                    info.ChannelNumber = dr.GetInt32(8)
                    info.SoundingAddress = dr.GetString(9)

                    ' add the ChannelPresetInfo structure to our List object's underlying Arraylist 
                    InnerList.Add(info)
                End While
            Finally
                dr.Close()
            End Try

        Finally
            connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs one DELETE for all presets of the transceiver without an explicit transaction. The
    ''' connection is closed whether or not ExecuteNonQuery throws.
    ''' </summary>
    Protected Overrides Sub DataPortal_Delete(ByVal Criteria As Object)
        Dim criteriaObj As Criteria = CType(Criteria, Criteria)
        Dim connection As New OleDbConnection(criteriaObj.ConnectionString)
        Dim command As OleDbCommand

        connection.Open()
        Try
            command = New OleDbCommand

            With command
                .Connection = connection
                .CommandType = CommandType.Text
                .CommandText = SQL_DELETE_ALL_CHANNEL_PRESETS_IN_TRANSCEIVER
                .Parameters.Add("[TransceiverID]", criteriaObj.TransceiverID)
                .ExecuteNonQuery()
            End With
        Finally
            connection.Close()
        End Try
    End Sub

#End Region


End Class
