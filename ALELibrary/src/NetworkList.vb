' Fetches or deletes the networks of one transceiver. GetNetworkList and DeleteNetworkList each
' wrap the transceiver ID and connection string in a private Criteria and pass it to CSLA's
' DataPortal, which calls DataPortal_Fetch or DataPortal_Delete. The fetch runs one query joining
' Networks to PresetMap and appends a NetworkInfo per row, ordered by network alias. Each entry
' therefore also carries the alias of its preset map.
Imports System.Data.OleDb
Imports CSLA.Data

Public Class NetworkList
    Inherits CSLA.BusinessCollectionBase

#Region "Parameter classes"
    ' This will contain everything we need to know about a Network - one dimension of our collection 
    <Serializable()> _
    Public Structure NetworkInfo
        Private m_ID As System.Guid
        Private m_Alias As String
        Private m_Address As String
        Private m_NetworkSlotPad As Integer
        Private m_PresetMapAlias As String
        Private m_PresetMapID As System.Guid
        Private m_TransceiverID As Integer

        Public Property ID() As System.Guid
            Get
                Return m_ID
            End Get
            Set(ByVal Value As System.Guid)
                m_ID = Value
            End Set
        End Property
        ''' <summary>
        ''' The brackets are needed because Alias is a VB keyword.
        ''' </summary>
        Public Property [Alias]() As String
            Get
                Return m_Alias
            End Get
            Set(ByVal Value As String)
                m_Alias = Value
            End Set
        End Property
        Public Property Address() As String
            Get
                Return m_Address
            End Get
            Set(ByVal Value As String)
                m_Address = Value
            End Set
        End Property

        Public Property NetworkSlotPad() As Integer
            Get
                Return m_NetworkSlotPad
            End Get
            Set(ByVal Value As Integer)
                m_NetworkSlotPad = Value
            End Set
        End Property
        ''' <summary>
        ''' Filled from PresetMap.Alias through the join, not from a column of the network row.
        ''' </summary>
        Public Property PresetMapAlias() As String
            Get
                Return m_PresetMapAlias
            End Get
            Set(ByVal Value As String)
                m_PresetMapAlias = Value
            End Set
        End Property
        Public Property PresetMapID() As System.Guid
            Get
                Return m_PresetMapID
            End Get
            Set(ByVal Value As System.Guid)
                m_PresetMapID = Value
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
        ''' Compares network Guids only. Contains uses this to test membership.
        ''' </summary>
        Public Function Equals(ByVal info As NetworkInfo) As Boolean
            Return m_ID.Equals(info.ID)
        End Function
    End Structure
#End Region

#Region "Collection definitions"
    ''' <summary>
    ''' NetworkInfo is a structure, so this returns a copy. Setting its properties does not change
    ''' the stored element.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As NetworkInfo
        Get
            Return CType(Me.List.Item(Index), NetworkInfo)
        End Get
    End Property

    ''' <summary>
    ''' Scans the list in order and returns True at the first element with a matching ID. An empty
    ''' list returns False.
    ''' </summary>
    Public Function Contains(ByVal item As NetworkInfo) As Boolean
        For Each i As NetworkInfo In Me.List
            If i.Equals(item) Then Return True
        Next
        Return False
    End Function

#End Region

#Region "Criteria "
    ''' <summary>
    ''' The same criteria serves both fetch and delete, so no query selector is needed.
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
#End Region

#Region "SQL Statements"

    ''' <summary>
    ''' Because this is an inner join, a network whose PresetMapID matches no PresetMap row is not
    ''' returned. Both tables have an Alias column, but the reader reads by ordinal, so column 1 is
    ''' the network alias and column 4 the preset map alias.
    ''' </summary>
    Private Const SQL_SELECT_NETWORK_BY_TRANSCEIVER_ID As String = _
     "SELECT a.ID, a.Alias, a.Address, a.NetworkSlotPad, " & _
            "p.Alias, a.PresetMapID, a.TransceiverID " & _
     "FROM PresetMap AS p INNER JOIN Networks AS a ON p.ID = a.PresetMapID " & _
     "WHERE a.TransceiverID = ? " & _
     "ORDER BY a.Alias ASC; "

    ''' <summary>
    ''' PARAMETERS declares [TransceiverID] as a number so the DELETE can name it. The single
    ''' parameter added in DataPortal_Delete supplies its value.
    ''' </summary>
    Private Const SQL_DELETE_NETWORK_BY_TRANSCEIVER_ID As String = _
        "PARAMETERS [TransceiverID] number; " & _
        "DELETE FROM Networks AS a " & _
        "WHERE a.TransceiverID = [TransceiverID] ; "
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Returns all networks of the transceiver, sorted by alias.
    ''' </summary>
    Public Shared Function GetNetworkList(ByVal TransceiverID As Integer, _
                                          ByVal ConnectionString As String) As NetworkList

        Return CType(CSLA.DataPortal.Fetch(New Criteria(TransceiverID, ConnectionString)), NetworkList)
    End Function

    ''' <summary>
    ''' Removes every network row of the transceiver and returns nothing. If there are no matching
    ''' rows, nothing is deleted and no error is raised.
    ''' </summary>
    Public Shared Sub DeleteNetworkList(ByVal TransceiverID As Integer, _
                                        ByVal ConnectionString As String)
        CSLA.DataPortal.Delete(New Criteria(TransceiverID, ConnectionString))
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

                ' The only ? in the statement receives this TransceiverID by position.
                .CommandText = SQL_SELECT_NETWORK_BY_TRANSCEIVER_ID
                .Parameters.Add("[TransceiverID]", criteriaObj.TransceiverID)
            End With

            Dim dr As New SafeDataReader(command.ExecuteReader())
            Try
                While dr.Read()
                    ' declare an instance of our NetworkInfo structure
                    Dim info As NetworkInfo

                    ' Ordinals 0 to 6 follow the SELECT list. SafeDataReader gives an empty string
                    ' or Guid in place of a NULL column.
                    info.ID = dr.GetGuid(0)
                    info.Alias = dr.GetString(1)
                    info.Address = dr.GetString(2)
                    info.NetworkSlotPad = dr.GetInt32(3)
                    info.PresetMapAlias = dr.GetString(4)
                    info.PresetMapID = dr.GetGuid(5)
                    info.TransceiverID = dr.GetInt32(6)

                    ' add the structure to our List object's underlying Arraylist 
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
    ''' Runs one DELETE without an explicit transaction. The Finally closes the connection whether
    ''' or not ExecuteNonQuery throws.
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
                .CommandText = SQL_DELETE_NETWORK_BY_TRANSCEIVER_ID
                .Parameters.Add("[TransceiverID]", criteriaObj.TransceiverID)
                .ExecuteNonQuery()
            End With
        Finally
            connection.Close()
        End Try
    End Sub
#End Region


End Class
