' Loads the addresses of one transceiver through the CSLA data portal, copying each row into an
' AddressInfo structure, and can delete every address of a transceiver. GetAddressList and
' GetSelfAddressList both call DataPortal.Fetch, which fills the list in DataPortal_Fetch.
' GetSelfAddressList then drops each entry whose type isn't Self. DeleteAddressList reaches
' DataPortal_Delete the same way. The private Criteria class carries the transceiver ID and
' connection string from the factory methods to the data access methods.
Imports Csla
Imports System.Data.OleDb

Public Class AddressList : Inherits Csla.BusinessCollectionBase

#Region " Types "

    <Serializable()> _
    Public Structure AddressInfo

        Private m_ID As Guid
        Private m_Alias As String
        Private m_Address As String
        Private m_AddressType As AddressTypeEnum
        Private m_TuneTime As Integer
        Private m_WaitForReplyTime As Integer
        Private m_PresetMapAlias As String
        Private m_PresetMapID As Guid
        Private m_TransceiverID As Integer

        Public Property ID() As Guid
            Get
                Return m_ID
            End Get
            Set(ByVal Value As Guid)
                m_ID = Value
            End Set
        End Property

        Public Property AddressAlias() As String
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

        Public Property AddressType() As AddressTypeEnum
            Get
                Return m_AddressType
            End Get
            Set(ByVal Value As AddressTypeEnum)
                m_AddressType = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored as an Integer but exposed as text. The setter converts with CType, so "15" stores
        ''' 15 and a non-numeric string throws InvalidCastException. The getter returns "0" for an
        ''' unset value.
        ''' </summary>
        Public Property TuneTime() As String
            Get
                Return CStr(m_TuneTime)
            End Get
            Set(ByVal Value As String)
                m_TuneTime = CType(Value, Integer)
            End Set
        End Property

        Public Property WaitForReplyTime() As String
            Get
                Return CStr(m_WaitForReplyTime)
            End Get
            Set(ByVal Value As String)
                m_WaitForReplyTime = CType(Value, Integer)
            End Set
        End Property

        Public Property PresetMapAlias() As String
            Get
                Return m_PresetMapAlias
            End Get
            Set(ByVal Value As String)
                m_PresetMapAlias = Value
            End Set
        End Property

        Public Property PresetMapID() As Guid
            Get
                Return m_PresetMapID
            End Get
            Set(ByVal value As Guid)
                m_PresetMapID = value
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
        ''' Two entries are equal when their IDs match, whatever their other fields hold. Contains
        ''' relies on this overload.
        ''' </summary>
        Public Function Equals(ByVal info As AddressInfo) As Boolean

            Return m_ID.Equals(info.ID)

        End Function

        Public Overrides Function ToString() As String

            Return String.Format("Transceiver ID {0}, Address Alias {1}", _
                m_TransceiverID, _
                m_Alias _
            )

        End Function

    End Structure

#End Region

#Region " Business Methods "

    ''' <summary>
    ''' The list holds boxed structures. A Nothing slot yields a default AddressInfo, with an empty
    ''' Guid, Nothing strings and zero numbers.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As AddressInfo
        Get
            Dim obj As AddressInfo
            Dim objOld As Object = List(Index)
            If objOld Is Nothing Then
                Return obj
            Else
                Return CType(objOld, AddressInfo)
            End If
        End Get
    End Property

    ''' <summary>
    ''' A linear scan that compares by ID only, so it still finds an entry whose other fields
    ''' differ.
    ''' </summary>
    Public Function Contains(ByVal item As AddressInfo) As Boolean

        Dim info As AddressInfo
        For Each info In List
            If info.Equals(item) Then
                Return True
            End If
        Next
        Return False

    End Function

#End Region

#Region " Factory Methods "

    Public Shared Function GetAddressList( _
        ByVal TransceiverID As Integer, _
        ByVal ConnectionString As String _
    ) As AddressList

        Return CType(DataPortal.Fetch(New Criteria(TransceiverID, ConnectionString)), AddressList)

    End Function

    ''' <summary>
    ''' Candidates are gathered first and removed in a second loop, because removing inside the
    ''' index loop would shift later items past a stale Count - 1. Example: types [Self, X, Self],
    ''' where X is any other type, put the X entry in removeList and leave the two Self entries.
    ''' </summary>
    Public Shared Function GetSelfAddressList( _
        ByVal TransceiverID As Integer, _
        ByVal ConnectionString As String _
    ) As AddressList

        Dim addrList As AddressList = CType(DataPortal.Fetch(New Criteria(TransceiverID, ConnectionString)), AddressList)
        Dim removeList As ArrayList = New ArrayList(addrList.Count)

        Dim i As Integer
        For i = 0 To addrList.Count - 1
            If Not addrList.Item(i).AddressType = AddressTypeEnum.Self Then
                removeList.Add(addrList.Item(i))
            End If
        Next

        For i = 0 To removeList.Count - 1
            ' Works on InnerList, whose Remove matches the boxed structure with the default value
            ' equality of structures, so the copy taken from Item finds its entry.
            addrList.InnerList.Remove(removeList.Item(i))
        Next

        Return addrList

    End Function

    Public Shared Sub DeleteAddressList( _
        ByVal TransceiverID As Integer, _
        ByVal ConnectionString As String _
    )

        DataPortal.Delete(New Criteria(TransceiverID, ConnectionString))

    End Sub

    Private Sub New()

    End Sub

#End Region

#Region " Data Access "

    ''' <summary>
    ''' Serializable so the data portal can carry it to wherever the data access methods run.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria

        Public TransceiverID As Integer
        Public ConnectionString As String

        Public Sub New(ByVal TransceiverID As Integer, ByVal connectionString As String)

            Me.TransceiverID = TransceiverID
            Me.ConnectionString = connectionString

        End Sub

    End Class

#Region " SQL Statements "

    ''' <summary>
    ''' The INNER JOIN returns only addresses whose PresetMapID matches a PresetMap row. Column 6,
    ''' p.Alias, supplies PresetMapAlias.
    ''' </summary>
    Private Const SQL_SELECT_ADDRESS_BY_TRANSCEIVER_ID As String = _
        "SELECT a.ID, a.Alias, a.Address, a.AddressTypeID, a.TuneTime, a.WaitForReplyTime, p.Alias, a.PresetMapID " & _
        "FROM PresetMap AS p INNER JOIN Addresses AS a ON p.ID = a.PresetMapID " & _
        "WHERE a.TransceiverID = ? ORDER BY a.Alias ASC; "
    Private Const SQL_DELETE_ALL_ADDRESSES_IN_TRANSCEIVER As String = _
        "PARAMETERS [TransceiverID] number; " & _
        "DELETE FROM Addresses AS a WHERE a.TransceiverID = [TransceiverID] ; "

#End Region

    ''' <summary>
    ''' Columns 0-7 are read by position, so the select list and this loop must change together. The
    ''' one info variable is reused for every row. Adding a structure to InnerList stores a boxed
    ''' copy, so later rows don't overwrite earlier ones. TransceiverID comes from the criteria
    ''' because the select doesn't return it.
    ''' </summary>
    Protected Overrides Sub DataPortal_Fetch(ByVal Criteria As Object)

        Dim crit As Criteria = CType(Criteria, Criteria)
        Dim cn As OleDbConnection
        Dim cm As OleDbCommand
        cn = New OleDbConnection(crit.ConnectionString)
        cm = New OleDbCommand
        cn.Open()

        Dim info As AddressInfo

        Try

            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_SELECT_ADDRESS_BY_TRANSCEIVER_ID
                ' OleDb binds text-command parameters by position, so this parameter fills the
                ' single ? whatever its name.
                .Parameters.Add("[TransceiverID]", crit.TransceiverID)
                Dim dr As Csla.Data.SafeDataReader = _
                    New Csla.Data.SafeDataReader(.ExecuteReader)

                Try

                    Do While dr.Read()
                        info.ID = dr.GetGuid(0)
                        info.AddressAlias = dr.GetString(1)
                        info.Address = dr.GetString(2)
                        info.AddressType = CType(dr.GetInt32(3), AddressTypeEnum)
                        info.TuneTime = CStr(dr.GetInt32(4))
                        info.WaitForReplyTime = CStr(dr.GetInt32(5))
                        info.PresetMapAlias = dr.GetString(6)
                        info.PresetMapID = dr.GetGuid(7)
                        info.TransceiverID = crit.TransceiverID
                        InnerList.Add(info)
                    Loop

                Finally

                    dr.Close()

                End Try

            End With

        Finally

            cn.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Deletes every address row for the criteria's transceiver in one statement with no
    ''' transaction. The Finally closes the connection even if the statement fails.
    ''' </summary>
    Protected Overrides Sub DataPortal_Delete(ByVal Criteria As Object)

        Dim crit As Criteria = CType(Criteria, Criteria)

        Dim cn As OleDbConnection = New OleDbConnection(crit.ConnectionString)
        cn.Open()

        Try

            Dim cm As OleDbCommand = New OleDbCommand
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_DELETE_ALL_ADDRESSES_IN_TRANSCEIVER
                .Parameters.Add("[TransceiverID]", crit.TransceiverID)
                .ExecuteNonQuery()
            End With

        Finally

            cn.Close()

        End Try

    End Sub

#End Region

End Class
