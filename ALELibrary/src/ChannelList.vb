' Fetches the channels of one transceiver as an ordered collection of ChannelInfo values,
' optionally limited to channels linked to a given preset map. Each GetChannelList overload builds
' a private Criteria, records in its Query field which statement to run, and hands it to CSLA's
' DataPortal, which calls DataPortal_Fetch. That method picks the SQL from Query, binds parameters
' in the order the placeholders appear, and appends one ChannelInfo per row to InnerList, sorted
' by channel number. Callers read entries by index through Item and test membership by channel ID
' through Contains.
Imports System.Data.OleDb
Imports CSLA
Imports CSLA.Data

Public Class ChannelList
    Inherits BusinessCollectionBase

#Region "Parameter classes"
    ' This will contain everything we need to know about an Channel - one dimension of our collection 
    <Serializable()> _
    Public Structure ChannelInfo
        ''' <summary>
        ''' Mode, SelcallType, TxPower and PreProgrammed are kept as plain integers. The matching
        ''' properties convert them to and from their enum or Boolean form.
        ''' </summary>
        Private m_ID As Integer
        Private m_TransceiverID As Integer
        Private m_ChannelNumber As Integer
        Private m_RxFreq As Integer
        Private m_TxFreq As Integer
        Private m_Mode As Integer
        Private m_Label As String
        Private m_SelcallType As Integer
        Private m_TxPower As Integer
        Private m_PreProgrammed As Integer

        Public Property ID() As Integer
            Get
                Return m_ID
            End Get
            Set(ByVal Value As Integer)
                m_ID = Value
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
        Public Property RxFrequency() As Integer
            Get
                Return m_RxFreq
            End Get
            Set(ByVal Value As Integer)
                m_RxFreq = Value
            End Set
        End Property
        Public Property TxFrequency() As Integer
            Get
                Return m_TxFreq
            End Get
            Set(ByVal Value As Integer)
                m_TxFreq = Value
            End Set
        End Property
        ''' <summary>
        ''' The setter stores the enum's integer value and the getter casts it back, so ModeEnum.CW
        ''' round-trips as 3.
        ''' </summary>
        Public Property Mode() As Channel.ModeEnum
            Get
                Return CType(m_Mode, Channel.ModeEnum)
            End Get
            Set(ByVal Value As Channel.ModeEnum)
                m_Mode = CType(Value, Integer)
            End Set
        End Property
        Public Property Label() As String
            Get
                Return m_Label
            End Get
            Set(ByVal Value As String)
                m_Label = Value
            End Set
        End Property
        Public Property SelcallType() As Channel.SelcallEnum
            Get
                Return CType(m_SelcallType, Channel.SelcallEnum)
            End Get
            Set(ByVal Value As Channel.SelcallEnum)
                m_SelcallType = CType(Value, Integer)
            End Set
        End Property
        Public Property TxPower() As Channel.PowerSelectEnum
            Get
                Return CType(m_TxPower, Channel.PowerSelectEnum)
            End Get
            Set(ByVal Value As Channel.PowerSelectEnum)
                m_TxPower = CType(Value, Integer)
            End Set
        End Property
        ''' <summary>
        ''' Any nonzero stored value reads as True. Setting True stores -1, because VB converts True
        ''' to -1, and the getter still returns True since -1 &lt;&gt; 0. Setting False stores 0.
        ''' </summary>
        Public Property Preprogrammed() As Boolean
            Get
                Return m_PreProgrammed <> 0
            End Get
            Set(ByVal Value As Boolean)
                m_PreProgrammed = CType(Value, Integer)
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
        ''' Shows the channel number, for example "12", unlike Channel.ToString, which shows the
        ''' database ID.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return m_ChannelNumber.ToString
        End Function

        ''' <summary>
        ''' Compares IDs only, so two ChannelInfo values with the same ID but different frequencies
        ''' or modes count as equal. Contains relies on this.
        ''' </summary>
        Public Function Equals(ByVal info As ChannelInfo) As Boolean
            Return m_ID.Equals(info.ID)
        End Function
    End Structure
#End Region

#Region "Collection definitions"
    ''' <summary>
    ''' ChannelInfo is a structure, so this returns a copy. Setting a property on the result leaves
    ''' the element stored in the list unchanged.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As ChannelInfo
        Get
            Return CType(Me.List.Item(Index), ChannelInfo)
        End Get
    End Property

    ''' <summary>
    ''' Scans the list in order, unboxing each element and matching by ID through
    ''' ChannelInfo.Equals. It returns True at the first match and False for an empty list.
    ''' </summary>
    Public Function Contains(ByVal item As ChannelInfo) As Boolean
        For Each i As ChannelInfo In Me.List
            If i.Equals(item) Then Return True
        Next
        Return False
    End Function

#End Region

#Region "Criteria "
    ''' <summary>
    ''' Serializable and nested so the DataPortal can carry it and knows to build a ChannelList.
    ''' Query starts as UNKNOWN and PresetMapID as Guid.Empty until a factory sets them.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public TransceiverID As Integer
        Public ConnectionString As String
        Public PresetMapID As System.Guid = System.Guid.Empty
        Public Query As ChannelList.QueryType = ChannelList.QueryType.UNKNOWN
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
    ''' DataPortal_Fetch uses this value to choose its SELECT statement; UNKNOWN makes the fetch
    ''' throw.
    ''' </summary>
    Private Enum QueryType As Byte
        UNKNOWN = 0
        CHANNELS_BY_TRANSCEIVER = 1
        CHANNELS_IN_PRESET_MAP_BY_TRANSCEIVER = 2
    End Enum
#End Region

#Region "SQL Statements"
    
    ''' <summary>
    ''' Returns every channel of one transceiver in ascending channel number. The ? is bound to
    ''' TransceiverID.
    ''' </summary>
    Private Const SQL_SELECT_CHANNEL_BY_TRANSCEIVER_ID As String = _
        "SELECT c.ID, c.TransceiverID, c.ChannelNumber, " & _
                      "c.RXFrequency, c.TXFrequency, " & _
                      "c.Mode, c.SelcallType, c.PowerSelect " & _
        "FROM Channel AS c " & _
        "WHERE c.TransceiverID = ?  " & _
        "ORDER BY c.ChannelNumber ASC;"

    ''' <summary>
    ''' The joins through ChannelPresets and PresetMapChannels keep only channels that have a preset
    ''' listed in the given map. A channel with two presets in the same map appears twice, because
    ''' the inner joins produce one row per matching pair.
    ''' </summary>
    Private Const SQL_SELECT_CHANNEL_BY_TRANSCEIVER_ID_AND_PRESETMAP_ID As String = _
    "SELECT c.ID, c.TransceiverID, c.ChannelNumber, " & _
                  "c.RXFrequency, c.TXFrequency, " & _
                  "c.Mode, c.SelcallType, c.PowerSelect " & _
    "FROM (Channel AS c INNER JOIN ChannelPresets AS cp ON c.ID = cp.ChannelID) " & _
    "INNER JOIN PresetMapChannels AS pc ON cp.ID = pc.ChannelPresetID " & _
    "WHERE c.TransceiverID = ? AND pc.PresetMapID = ? " & _
    "ORDER BY c.ChannelNumber ASC;"

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Lists every channel of the transceiver by setting Query to CHANNELS_BY_TRANSCEIVER before
    ''' the fetch.
    ''' </summary>
    Public Shared Function GetChannelList(ByVal TransceiverID As Integer, _
                                          ByVal ConnectionString As String) As ChannelList
        Dim ChannelListCriteria As New Criteria(TransceiverID, ConnectionString)
        ChannelListCriteria.Query = ChannelList.QueryType.CHANNELS_BY_TRANSCEIVER

        Return CType(CSLA.DataPortal.Fetch(ChannelListCriteria), ChannelList)
    End Function

    ''' <summary>
    ''' Lists only the transceiver's channels that appear in the given preset map. The PresetMapID
    ''' reaches the join query's second placeholder.
    ''' </summary>
    Public Shared Function GetChannelList(ByVal TransceiverID As Integer, _
                                                                ByVal PresetMapID As System.Guid, _
                                                                ByVal ConnectionString As String) As ChannelList
        Dim ChannelListCriteria As New Criteria(TransceiverID, PresetMapID, ConnectionString)
        ChannelListCriteria.Query = ChannelList.QueryType.CHANNELS_IN_PRESET_MAP_BY_TRANSCEIVER

        Return CType(CSLA.DataPortal.Fetch(ChannelListCriteria), ChannelList)
    End Function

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

                ' OleDb binds parameters by position, so TransceiverID must be added before
                ' PresetMapID to match the order of the ? marks in the join query.
                Select Case criteriaObj.Query
                    Case ChannelList.QueryType.CHANNELS_BY_TRANSCEIVER
                        .CommandText = SQL_SELECT_CHANNEL_BY_TRANSCEIVER_ID
                        .Parameters.Add("[TransceiverID]", criteriaObj.TransceiverID)
                    Case ChannelList.QueryType.CHANNELS_IN_PRESET_MAP_BY_TRANSCEIVER
                        .CommandText = SQL_SELECT_CHANNEL_BY_TRANSCEIVER_ID_AND_PRESETMAP_ID
                        .Parameters.Add("[TransceiverID]", criteriaObj.TransceiverID)
                        .Parameters.Add("[PresetMapID]", criteriaObj.PresetMapID)
                    ' Guards against a Criteria built without setting Query. The exception
                    ' propagates after the outer Finally closes the connection.
                    Case ChannelList.QueryType.UNKNOWN
                        Throw New System.ApplicationException("Query type not specified in class ChannelList")
                End Select
            End With

            Dim dr As New SafeDataReader(command.ExecuteReader())
            Try
                While dr.Read()
                    ' declare an instance of our ChannelInfo structure
                    Dim info As ChannelInfo
                    ' Columns 0 to 7 follow the SELECT list, which both statements share, so the
                    ' two queries must keep the same column order for these ordinals to stay
                    ' valid.
                    info.ID = dr.GetInt32(0)
                    info.TransceiverID = dr.GetInt32(1)
                    info.ChannelNumber = dr.GetInt32(2)
                    info.RxFrequency = dr.GetInt32(3)
                    info.TxFrequency = dr.GetInt32(4)
                    ' The enum casts do not validate, so a column value of 9 becomes ModeEnum 9
                    ' without error.
                    info.Mode = CType(dr.GetInt32(5), Channel.ModeEnum)
                    info.SelcallType = CType(dr.GetInt32(6), Channel.SelcallEnum)
                    info.TxPower = CType(dr.GetInt32(7), Channel.PowerSelectEnum)

                    ' add the structure to our List object's underlying Arraylist 
                    InnerList.Add(info)
                End While
            Finally
                ' The reader is closed before the connection, and each is closed in its own
                ' Finally, so an exception while reading a row still releases both.
                dr.Close()
            End Try

        Finally
            ' The connection is closed even if ExecuteReader or the UNKNOWN guard throws. Rows
            ' added to InnerList before such an exception stay in the list.
            connection.Close()
        End Try
    End Sub

#End Region

End Class
