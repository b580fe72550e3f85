''' <summary>
''' Links one address to a network at a slot position and keeps a copy of the network's alias and
''' address for display. Instances come from the shared factories in one of three ways: built from a
''' Network object, built from a network loaded first by ID, or read from one row of the query
''' Address runs. AddressAssignments calls Update with the owning Address, which supplies both the
''' connection string and the address ID for the NetworkAddresses row.
''' </summary>
<Serializable()> _
Public Class AddressAssignment
    Inherits Assignment

    ''' <summary>
    ''' Network identity is the key for equality, hashing and the owning list's duplicate check;
    ''' both construction paths overwrite this initial value.
    ''' </summary>
    Private m_NetworkID As Guid = Guid.NewGuid
    Private m_Alias As String = String.Empty
    Private m_Address As String = String.Empty

#Region " Properties "

    Public ReadOnly Property NetworkID() As Guid
        Get
            Return m_NetworkID
        End Get
    End Property

    Public ReadOnly Property [Alias]() As String
        Get
            Return m_Alias
        End Get
    End Property

    Public ReadOnly Property Address() As String
        Get
            Return m_Address
        End Get
    End Property

#End Region

    Public Overrides Function ToString() As String
        Return m_Alias & " - " & m_Address
    End Function

    ''' <summary>
    ''' Two assignments to the same network compare equal whatever their slot, which is what stops
    ''' an address from being assigned twice to one network.
    ''' </summary>
    Public Overloads Function Equals(ByVal Assignment As AddressAssignment) As Boolean
        Return m_NetworkID.Equals(Assignment.NetworkID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return m_NetworkID.GetHashCode
    End Function

    Friend Shared Function NewAddressAssignment(ByVal Network As Network, ByVal SlotPosition As Integer) As AddressAssignment
        Return New AddressAssignment(Network, SlotPosition)
    End Function

    Friend Shared Function NewAddressAssignment(ByVal NetworkID As Guid, ByVal SlotPosition As Integer, ByVal ConnectionString As String) As AddressAssignment
        ' Loads the network from the database first so that the alias and address copies can be
        ' filled.
        Return New AddressAssignment(Network.GetNetwork(NetworkID, ConnectionString), SlotPosition)
    End Function

    Friend Shared Function GetAddressAssignment(ByVal dr As Csla.Data.SafeDataReader) As AddressAssignment
        Dim Assignment As New AddressAssignment
        Assignment.Fetch(dr)
        Return Assignment
    End Function

    Private Sub New(ByVal Network As Network, ByVal SlotPosition As String)
        ' Require use of factory.
        With Network
            m_NetworkID = .ID
            m_Alias = .Alias
            m_Address = .Address
        End With
        m_SlotPosition = CInt(SlotPosition)
    End Sub

    Private Sub New()
        ' Require use of factory.
    End Sub

#Region " Data Access Portal "

    Private Const SQL_INSERT_ASSIGNMENT As String = _
        "INSERT INTO NetworkAddresses " & _
            "(AddressID, NetworkID, SlotPosition) " & _
        "VALUES" & _
            "([AddressID], [NetworkID], [SlotPosition]);"

    Private Const SQL_UPDATE_ASSIGNMENT As String = _
        "UPDATE NetworkAddresses AS A " & _
            "SET A.SlotPosition = ? " & _
            "WHERE A.AddressID = ? AND A.NetworkID = ?;"

    Private Const SQL_DELETE_ASSIGNMENT As String = _
        "PARAMETERS [NetworkID] guid, [AddressID] guid; " & _
        "DELETE FROM NetworkAddresses AS a " & _
        "WHERE (a.NetworkID = [NetworkID]) AND (a.AddressID = [AddressID]) ; "

    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        With dr
            ' These ordinals follow the column order of the additional-data query in Address.
            m_NetworkID = .GetGuid(0)
            m_SlotPosition = .GetInt32(1)
            m_Alias = .GetString(2)
            m_Address = .GetString(3)
            ' Marks the loaded item as existing and clean, so Update skips it until it changes.
            MarkOld()
        End With
    End Sub

    Friend Sub Update(ByVal Address As Address)
        ' Clean items open no connection; each dirty item opens and closes its own.
        If Not IsDirty Then Exit Sub
        Dim cn As New OleDb.OleDbConnection(Address.ConnectionString)
        cn.Open()
        Try
            Dim cm As New OleDb.OleDbCommand
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                If IsDeleted() Then
                    ' A deleted item that was never saved has no row, so it is dropped without a
                    ' command.
                    If Not IsNew() Then
                        .CommandText = SQL_DELETE_ASSIGNMENT
                        .Parameters.Add("[NetworkID]", m_NetworkID)
                        .Parameters.Add("[AddressID]", Address.ID)
                        .ExecuteNonQuery()
                        MarkNew()
                    End If
                Else
                    If IsNew() Then
                        .CommandText = SQL_INSERT_ASSIGNMENT
                        .Parameters.Add("[AddressID]", Address.ID)
                        .Parameters.Add("[NetworkID]", m_NetworkID)
                        .Parameters.Add("[SlotPosition]", m_SlotPosition)
                    Else
                        .CommandText = SQL_UPDATE_ASSIGNMENT
                        ' Parameters bind by position, so this order must match the SET
                        ' placeholder and then the WHERE placeholders: slot, address ID, network
                        ' ID.
                        .Parameters.Add("[SlotPosition]", m_SlotPosition)
                        .Parameters.Add("[AddressID]", Address.ID)
                        .Parameters.Add("[NetworkID]", m_NetworkID)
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

End Class
