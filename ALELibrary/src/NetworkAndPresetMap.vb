' Defines business objects, built on the CSLA framework, that load and save radio network settings
' through OleDb: a Network with addresses assigned to numbered slots, and a PresetMap with channel
' assignments. Callers use the shared factory methods, which go through DataPortal; DataPortal
' then runs the matching DataPortal_Create, DataPortal_Fetch, DataPortal_Update or
' DataPortal_Delete routine. A fetch reads the parent row first and then hands a second reader to
' the child collection, which builds one child per row. A save writes the parent row, closes its
' connection, and then calls the collection's Update. Each child then opens its own connection
' using the parent's ConnectionString and ID, so the parent must come from a create or fetch that
' set ConnectionString.
Option Strict On

Imports System.Data.OleDb
Imports CSLA
Imports CSLA.Data

#Region " Public  classes  "

#Region " Network (Deprecated) "

''' <summary>
''' Network with up to MAX_SLOTS slot-numbered address assignments. It is a CSLA root object, and
''' its NetworkAddresses collection is saved as part of it. Its identity in Equals, GetHashCode and
''' ToString is the Guid ID alone.
''' </summary>
<Serializable()> Public Class Network
    Inherits BusinessBase

#Region " Constants and Assignment "

    ''' <summary>
    ''' Inclusive range for NetworkSlotPad. The setter stores values outside this range but marks
    ''' the NetworkSlotPad rule broken.
    ''' </summary>
    Public Const MIN_PADDING As Integer = 0
    Public Const MAX_PADDING As Integer = 99

    ''' <summary>
    ''' Serves as the maximum length of Alias and Address and also as the highest slot number that
    ''' ConflictingSlotAssignments checks.
    ''' </summary>
    Public Const MAX_SLOTS As Integer = 15
    Public Const MAX_NETWORKS As Integer = 20

    ''' <summary>
    ''' TransceiverID and ConnectionString have no public setters. Only DataPortal_Create or
    ''' DataPortal_Fetch fill them, and DataPortal_Update and the child assignments later use
    ''' ConnectionString.
    ''' </summary>
    Private m_TransceiverID As Integer
    Private m_ConnectionString As String

    Private m_ID As Guid
    Private m_Alias As String
    Private m_Address As String
    Private m_NetworkSlotPad As Integer
    Private m_PresetMapID As Guid
    Private m_Assignments As NetworkAddresses

#End Region

#Region " Properties "

    Public ReadOnly Property ID() As Guid
        Get
            Return m_ID

        End Get
    End Property

    Public Property [Alias]() As String
        Get
            Return m_Alias
        End Get
        Set(ByVal Value As String)

            ' The setter acts only when the value really changes, so assigning the same text
            ' leaves IsDirty unchanged.
            If Not m_Alias = Value Then

                m_Alias = Value

                With BrokenRules
                    ' The rule is broken while the text is longer than MAX_SLOTS and cleared
                    ' otherwise. A 16-character alias is still stored, but IsValid returns False
                    ' until it is shortened to 15 or fewer characters.
                    .Assert("NetworkAlias", "Value too long", Len(Value) > Network.MAX_SLOTS)

                End With

                Me.MarkDirty()

            End If

        End Set
    End Property

    Public Property Address() As String
        Get
            Return m_Address
        End Get
        Set(ByVal Value As String)

            If Not m_Address = Value Then

                m_Address = Value

                With BrokenRules
                    ' Same length rule as Alias, tracked under its own rule name so each property
                    ' can be broken or cleared on its own.
                    .Assert("NetworkAddress", "Value too long", Len(Value) > Network.MAX_SLOTS)

                End With

                Me.MarkDirty()

            End If

        End Set
    End Property

    Public Property PresetMapID() As Guid
        Get
            Return m_PresetMapID
        End Get
        Set(ByVal Value As Guid)

            ' The Guid is compared by value, so assigning an equal Guid does not mark the object
            ' dirty.
            If Not m_PresetMapID.Equals(Value) Then

                m_PresetMapID = Value
                Me.MarkDirty()

            End If

        End Set
    End Property

    Public Property NetworkSlotPad() As Integer
        Get
            Return m_NetworkSlotPad
        End Get

        Set(ByVal Value As Integer)

            If Not m_NetworkSlotPad = Value Then

                ' Below-range and above-range values break the same rule with the same message.
                ' For example, -1 and 100 both break it, while 0 and 99 clear it in the Else
                ' branch.
                If Value < Network.MIN_PADDING Then
                    With BrokenRules
                        .Assert("NetworkSlotPad", String.Format("Network Slot Padding must be between {0} and {1} inclusive", Network.MIN_PADDING, Network.MAX_PADDING), True)

                    End With

                ElseIf Value > Network.MAX_PADDING Then
                    With BrokenRules
                        .Assert("NetworkSlotPad", String.Format("Network Slot Padding must be between {0} and {1} inclusive", Network.MIN_PADDING, Network.MAX_PADDING), True)

                    End With

                Else
                    BrokenRules.Assert("NetworkSlotPad", String.Format("Network Slot Padding must be between {0} and {1} inclusive", Network.MIN_PADDING, Network.MAX_PADDING), False)

                End If

                ' The value is stored whatever the rule outcome, so an invalid padding stays on
                ' the object and shows up through IsValid rather than an exception.
                m_NetworkSlotPad = Value
                Me.MarkDirty()

            End If

        End Set
    End Property

    Public ReadOnly Property TransceiverID() As Integer
        Get
            Return m_TransceiverID
        End Get

    End Property

    Public ReadOnly Property ConnectionString() As String
        Get
            Return m_ConnectionString
        End Get
    End Property

    ''' <summary>
    ''' Replacing the collection does not call MarkDirty. The new collection's own dirty and valid
    ''' state feeds the IsDirty and IsValid overrides.
    ''' </summary>
    Public Property Assignments() As NetworkAddresses
        Get
            Return m_Assignments

        End Get
        Set(ByVal Value As NetworkAddresses)

            m_Assignments = Value

        End Set
    End Property

    ''' <summary>
    ''' Builds a new Hashtable on every call, keyed by each assignment's SlotPosition as a boxed
    ''' Integer. If two assignments share a slot, Hashtable.Add throws an ArgumentException.
    ''' </summary>
    Public ReadOnly Property AssignmentsHash() As Hashtable
        Get
            Dim CurrentAssignments As New Hashtable
            Dim CurrentAssignment As NetworkAddress

            For Each CurrentAssignment In m_Assignments
                CurrentAssignments.Add(CurrentAssignment.SlotPosition, CurrentAssignment)

            Next

            Return CurrentAssignments
        End Get
    End Property

    ''' <summary>
    ''' Compares this network's slots 1 to MAX_SLOTS with each network in the array and returns the
    ''' slot numbers that differ. A slot counts as different when both networks fill it with
    ''' different AddressIDs, or when only one of them fills it. A slot number is added once for
    ''' each network it differs from, so the same number can appear more than once.
    ''' </summary>
    Public Function ConflictingSlotAssignments(ByRef NetworkObjects() As Network) As ArrayList
        Dim CConflicts As New ArrayList

        Dim CurrentAssignments As Hashtable = Me.AssignmentsHash
        Dim CheckAgainstNetwork As Network
        Dim CheckAgainstAssignments As Hashtable

        Dim CurrentSlotAssignment As NetworkAddress
        Dim CheckAgainstAssignment As NetworkAddress
        Dim CurrentSlotPosition As Integer

        For Each CheckAgainstNetwork In NetworkObjects
            CheckAgainstAssignments = CheckAgainstNetwork.AssignmentsHash

            ' Slot positions outside 1 to MAX_SLOTS are never looked up, so assignments stored
            ' there never count as conflicts.
            For CurrentSlotPosition = 1 To Network.MAX_SLOTS

                ' A Hashtable lookup for a missing key returns Nothing, and CType passes Nothing
                ' through, so an empty slot becomes Nothing here.
                CurrentSlotAssignment = CType(CurrentAssignments(CurrentSlotPosition), NetworkAddress)
                CheckAgainstAssignment = CType(CheckAgainstAssignments(CurrentSlotPosition), NetworkAddress)

                ' Both slots are filled. They agree only when the AddressIDs match, and a matching
                ' pair adds nothing and skips the ElseIf.
                If Not CurrentSlotAssignment Is Nothing AndAlso Not CheckAgainstAssignment Is Nothing Then
                    If Not CheckAgainstAssignment.AddressID.Equals(CurrentSlotAssignment.AddressID) Then
                        CConflicts.Add(CurrentSlotPosition)
                    End If

                ElseIf CurrentSlotAssignment Is Nothing = False Or CheckAgainstAssignment Is Nothing = False Then
                    CConflicts.Add(CurrentSlotPosition)

                End If

            Next

        Next

        Return CConflicts
    End Function

#End Region

#Region " Shared methods "

    ''' <summary>
    ''' Loads the list of networks for the transceiver, then fully fetches each one by ID, so each
    ''' network costs its own DataPortal fetch with its own connection.
    ''' </summary>
    Public Shared Function GetNetworks(ByVal TransceiverID As Integer, ByVal ConnectionString As String) As Network()
        Dim NetworkList As NetworkList = NetworkList.GetNetworkList(TransceiverID, ConnectionString)

        If NetworkList.Count > 0 Then

            Dim CNetworks(NetworkList.Count - 1) As Network

            Dim i As Integer
            For i = 0 To NetworkList.Count - 1

                CNetworks(i) = GetNetwork(NetworkList(i).ID, ConnectionString)

            Next

            Return CNetworks

        End If

        ' Returns Nothing rather than an empty array when the transceiver has no networks, so
        ' callers must check for Nothing before looping.
        Return Nothing

    End Function

#End Region

#Region " Validation "

    ''' <summary>
    ''' The network is valid only if its own broken rules are clear and its assignment collection is
    ''' also valid.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid Then Return False
            If Not m_Assignments.IsValid Then Return False
            Return True

        End Get
    End Property

    ''' <summary>
    ''' Reports False only when neither the network fields nor the assignment collection have
    ''' changed. This lets a change that touches only the assignments still trigger a save.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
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

#Region " Public Methods "

    Public Overrides Function ToString() As String

        Return m_ID.ToString

    End Function

    ''' <summary>
    ''' Overloads rather than overrides Object.Equals, so this ID comparison runs only when the
    ''' argument is typed as Network.
    ''' </summary>
    Public Overloads Function Equals(ByVal Network As Network) As Boolean

        Return m_ID.Equals(Network.ID)

    End Function

    ''' <summary>
    ''' Uses the same ID as Equals, so equal networks hash alike in Hashtables.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer

        Return m_ID.GetHashCode

    End Function

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Guid.Empty is only a placeholder in the Criteria. DataPortal_Create gives the new object its
    ''' own Guid.
    ''' </summary>
    Public Shared Function NewNetwork(ByVal TransceiverID As Integer, ByVal ConnectionString As String) As Network

        Return CType(DataPortal.Create(New Criteria(Guid.Empty, TransceiverID, ConnectionString)), Network)

    End Function

#Region " Deprecated "

    ''' <summary>
    ''' Fetches one network and its assignments by ID through DataPortal_Fetch.
    ''' </summary>
    Public Shared Function GetNetwork(ByVal NetworkID As Guid, ByVal ConnectionString As String) As Network

        Return CType(DataPortal.Fetch(New Criteria(NetworkID, ConnectionString)), Network)

    End Function

    ''' <summary>
    ''' Deletes the network row directly through DataPortal_Delete without loading the object first.
    ''' </summary>
    Public Shared Sub DeleteNetwork(ByVal NetworkID As Guid, ByVal ConnectionString As String)

        DataPortal.Delete(New Criteria(NetworkID, ConnectionString))

    End Sub

    ''' <summary>
    ''' Saving goes through the CSLA base Save, which sends new, changed or deleted objects to
    ''' DataPortal_Update.
    ''' </summary>
    Public Overrides Function Save() As BusinessBase

        If Me.IsDeleted Then

        End If

        Return MyBase.Save()
    End Function

#End Region

#End Region

#Region " Private methods and SQL Statements "

    ''' <summary>
    ''' The private constructor forces creation through the factory methods. It sets defaults so the
    ''' assignment collection is never Nothing, even before create or fetch runs.
    ''' </summary>
    Private Sub New()

        m_ID = Guid.NewGuid
        m_Alias = String.Empty
        m_Address = String.Empty
        m_NetworkSlotPad = MIN_PADDING
        m_Assignments = NetworkAddresses.NewNetworkAddresses()

    End Sub

    ''' <summary>
    ''' Records the transceiver and connection string that DataPortal_Update will need later. It
    ''' replaces the ID and blanks Alias and Address, and leaves the other defaults from the
    ''' constructor in place.
    ''' </summary>
    Protected Overrides Sub DataPortal_Create(ByVal Criteria As Object)

        Dim xCriteria As Criteria = CType(Criteria, Criteria)
        m_TransceiverID = xCriteria.TransceiverID
        m_ConnectionString = xCriteria.ConnectionString

        'Point to add a user identifier/validation routine to create a Network and determine which network the user wants to create.
        m_ID = Guid.NewGuid
        m_Alias = ""
        m_Address = ""

    End Sub

    ''' <summary>
    ''' Loads the network row and then its assignments over one open connection, and closes the
    ''' connection in Finally even if a read fails.
    ''' </summary>
    Protected Overrides Sub DataPortal_Fetch(ByVal Criteria As Object)

        Dim xCriteria As Criteria = CType(Criteria, Criteria)

        Dim cn As New OleDbConnection(xCriteria.ConnectionString)
        cn.Open()

        Try
            Dim command As OleDbCommand
            Dim dr As SafeDataReader

            'Populate primary Network data
            command = New OleDbCommand
            With command
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_SELECT_NETWORK
                ' OleDb binds parameters by position, not by name, so this single value fills the
                ' single "?" in SQL_SELECT_NETWORK.
                .Parameters.Add("[NetworkID]", xCriteria.NetworkID)

                dr = New SafeDataReader(.ExecuteReader)

                Try

                    ' Moves the reader onto the first row returned for the ID.
                    dr.Read()

                    With dr
                        ' The indexes follow the column order of SQL_SELECT_NETWORK: ID, Alias,
                        ' Address, NetworkSlotPad, PresetMapID, TransceiverID.
                        m_ID = .GetGuid(0)
                        m_Alias = .GetString(1)
                        m_Address = .GetString(2)
                        m_NetworkSlotPad = .GetInt32(3)
                        m_PresetMapID = .GetGuid(4)
                        m_TransceiverID = .GetInt32(5)

                        m_ConnectionString = xCriteria.ConnectionString

                    End With

                Finally

                    ' The reader is closed before the next command runs on the same connection, so
                    ' the two readers are never open together.
                    dr.Close()

                End Try

            End With

            'Populate Addresses Assigned to Network
            command = New OleDbCommand
            With command

                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_SELECT_ADDITIONAL_DATA_FOR_NETWORK
                .Parameters.Add("[NetworkID]", xCriteria.NetworkID)

                dr = New SafeDataReader(.ExecuteReader)
                Try
                    ' The collection reads every row of the join, in the column order of
                    ' SQL_SELECT_ADDITIONAL_DATA_FOR_NETWORK.
                    m_Assignments = NetworkAddresses.GetNetworkAddresses(dr)

                Finally
                    dr.Close()

                End Try

            End With

            ' set object state
            MarkOld()

        Finally
            cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Writes the network row as a delete, insert or update, depending on the CSLA state flags. It
    ''' then saves the assignments after this connection is closed.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()

        Dim cn As New OleDbConnection(m_ConnectionString)
        cn.Open()

        Try
            Dim command As New OleDbCommand
            With command
                .Connection = cn
                .CommandType = CommandType.Text

                ' A network that was never saved has no row, so a deleted new object skips the SQL
                ' and only resets its state.
                If Me.IsDeleted Then

                    If Not Me.IsNew Then
                        .CommandText = SQL_DELETE_NETWORK
                        .Parameters.Add("[NetworkID]", m_ID)

                        .ExecuteNonQuery()

                    End If

                    ' After a delete the object counts as new, so saving it again would insert it
                    ' rather than update a missing row.
                    MarkNew()

                Else
                    If Me.IsNew Then
                        .CommandText = SQL_INSERT_NETWORK
                        ' These parameters are added in the same order as the bracketed names in
                        ' the VALUES list, because they are bound by position.
                        .Parameters.Add("[ID]", m_ID)
                        .Parameters.Add("[Alias]", m_Alias)
                        .Parameters.Add("[Address]", m_Address)
                        .Parameters.Add("[NetworkSlotPad]", m_NetworkSlotPad)
                        .Parameters.Add("[PresetMapID]", m_PresetMapID)
                        .Parameters.Add("[TransceiverID]", m_TransceiverID)

                    Else
                        .CommandText = SQL_UPDATE_NETWORK
                        ' The parameters follow the placeholder order of SQL_UPDATE_NETWORK. ID is
                        ' added last to fill the WHERE clause, and moving it would write the ID
                        ' into Alias.
                        .Parameters.Add("[Alias]", m_Alias)
                        .Parameters.Add("[Address]", m_Address)
                        .Parameters.Add("[NetworkSlotPad]", m_NetworkSlotPad)
                        .Parameters.Add("[PresetMapID]", m_PresetMapID)

                        .Parameters.Add("[ID]", m_ID)

                    End If

                    .ExecuteNonQuery()
                    MarkOld()

                End If

            End With
        Finally
            cn.Close()

        End Try

        ' Each assignment opens its own connection from this network's ConnectionString and uses
        ' this network's ID as its foreign key.
        m_Assignments.Update(Me)

    End Sub

    ''' <summary>
    ''' Immediate delete by ID used by DeleteNetwork. It removes only the Networks row named in
    ''' SQL_DELETE_NETWORK.
    ''' </summary>
    Protected Overrides Sub DataPortal_Delete(ByVal Criteria As Object)

        Dim xCriteria As Criteria = CType(Criteria, Criteria)
        Dim cn As New OleDbConnection(xCriteria.ConnectionString)

        cn.Open()

        Try
            Dim command As New OleDbCommand
            With command
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_DELETE_NETWORK

                ' The name "[ID]" differs from the declared "[NetworkID]", but binding by position
                ' still fills the one declared parameter.
                .Parameters.Add("[ID]", xCriteria.NetworkID)

                .ExecuteNonQuery()

            End With

        Finally
            cn.Close()
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Copies the editable fields through the property setters, so the destination runs its own
    ''' rules and MarkDirty. ID, TransceiverID and ConnectionString are not copied.
    ''' </summary>
    Public Sub CopyMembers(ByRef DestinationNetwork As Network)

        DestinationNetwork.Alias = m_Alias
        DestinationNetwork.Address = m_Address
        DestinationNetwork.NetworkSlotPad = m_NetworkSlotPad
        DestinationNetwork.PresetMapID = m_PresetMapID
        ' Assigns the same collection object rather than a copy, so both networks then share and
        ' change one set of assignments.
        DestinationNetwork.Assignments = m_Assignments

    End Sub

#Region " Criteria "

    ''' <summary>
    ''' Carries fetch, create and delete arguments through DataPortal. The two-argument constructor
    ''' leaves TransceiverID at 0.
    ''' </summary>
    <Serializable()> Private Class Criteria
        Public NetworkID As Guid
        Public TransceiverID As Integer
        Public ConnectionString As String

        Public Sub New(ByVal NetworkID As Guid, ByVal ConnectionString As String)

            Me.NetworkID = NetworkID
            Me.ConnectionString = ConnectionString

        End Sub

        Public Sub New(ByVal NetworkID As Guid, ByVal TransceiverID As Integer, ByVal ConnectionString As String)

            Me.NetworkID = NetworkID
            Me.TransceiverID = TransceiverID
            Me.ConnectionString = ConnectionString

        End Sub

    End Class

#End Region

#Region " SQL "

    ''' <summary>
    ''' The PARAMETERS clause declares the Guid type of the named parameter in the database's SQL
    ''' dialect.
    ''' </summary>
    Private Const SQL_DELETE_NETWORK As String = "PARAMETERS [NetworkID] guid; DELETE FROM Networks AS a WHERE a.ID = [NetworkID] ; "
    Private Const SQL_INSERT_NETWORK As String = "INSERT INTO Networks (ID, Alias, Address, NetworkSlotPad, PresetMapID, TransceiverID) VALUES ([ID], [Alias], [Address], [NetworkSlotPad], [PresetMapID], [TransceiverID]);"
    ''' <summary>
    ''' Positional "?" placeholders: Alias, Address, NetworkSlotPad, PresetMapID, then ID in the
    ''' WHERE clause.
    ''' </summary>
    Private Const SQL_UPDATE_NETWORK As String = "UPDATE Networks AS N SET N.Alias = ?, N.Address = ?, N.NetworkSlotPad = ?, N.PresetMapID = ? WHERE N.ID = ? ;"
    Private Const SQL_SELECT_NETWORK As String = "SELECT N.ID, N.Alias, N.Address, N.NetworkSlotPad, N.PresetMapID, N.TransceiverID FROM Networks as N WHERE N.ID = ? "
    Private Const SQL_SELECT_ADDITIONAL_DATA_FOR_NETWORK As String = "SELECT AddressID, SlotPosition, Alias, Address FROM Addresses as A, NetworkAddresses as N WHERE A.ID = N.AddressID AND N.NetworkID = ? "

#End Region

End Class

#End Region

#Region " Network Address "

''' <summary>
''' One address placed in a numbered slot of a network. It holds a copy of the address's alias and
''' text, and keeps SlotPosition in a field inherited from Assignment.
''' </summary>
<Serializable()> Public Class NetworkAddress
    Inherits Assignment

#Region " Declarations "

    ''' <summary>
    ''' The field starts with a fresh Guid only as a default. Both the constructor and Fetch replace
    ''' it with the real address ID.
    ''' </summary>
    Private m_AddressID As Guid = Guid.NewGuid
    Private m_Alias As String = String.Empty
    Private m_Address As String = String.Empty

#End Region

#Region " Properties "

    Public ReadOnly Property AddressID() As Guid
        Get
            Return m_AddressID

        End Get
    End Property

    Public ReadOnly Property NetworkAlias() As String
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

#Region " Public Methods "

    ''' <summary>
    ''' Gives display text such as "Base - 1234".
    ''' </summary>
    Public Overrides Function ToString() As String

        Return m_Alias & " - " & m_Address

    End Function

    ''' <summary>
    ''' Compares only AddressID and ignores the slot, so the same address in two different slots
    ''' counts as equal. The collection's duplicate check relies on this.
    ''' </summary>
    Public Overloads Function Equals(ByVal Assignment As NetworkAddress) As Boolean

        Return m_AddressID.Equals(Assignment.AddressID)

    End Function

    Public Overrides Function GetHashCode() As Integer

        Return m_AddressID.GetHashCode

    End Function

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Turns the slot number into a string for the private constructor, which turns it back into an
    ''' Integer.
    ''' </summary>
    Friend Shared Function NewNetworkAddress(ByVal Address As Address, ByVal SlotPosition As Integer) As NetworkAddress

        Return New NetworkAddress(Address, CStr(SlotPosition))

    End Function

    ''' <summary>
    ''' Loads the Address by ID from the database first. The assignment then copies that address's
    ''' ID, alias and text.
    ''' </summary>
    Public Shared Function NewNetworkAddress(ByVal AddressID As Guid, ByVal SlotPosition As Integer, ByVal ConnectionString As String) As NetworkAddress

        Return New NetworkAddress(Global.ALE.Library.Address.GetAddress(AddressID, ConnectionString), CStr(SlotPosition))

    End Function

    ''' <summary>
    ''' Builds a child from the reader's current row. The caller must already have called Read.
    ''' </summary>
    Friend Shared Function GetNetworkAddress(ByVal dr As SafeDataReader) As NetworkAddress

        Dim CNetworkAddress As New NetworkAddress
        CNetworkAddress.Fetch(dr)
        Return CNetworkAddress

    End Function

#End Region

#Region " Private Methods and SQL Statements "

    ''' <summary>
    ''' Copies the address fields at the time of assignment. Later changes to the Address object do
    ''' not reach this child.
    ''' </summary>
    Private Sub New(ByVal Address As Address, ByVal SlotPosition As String)

        MyBase.New()

        With Address
            m_AddressID = .ID
            m_Alias = .Alias
            m_Address = .Address
            m_SlotPosition = CType(SlotPosition, Integer)

        End With

    End Sub

    Private Sub New()

    End Sub

    ''' <summary>
    ''' The column indexes match SQL_SELECT_ADDITIONAL_DATA_FOR_NETWORK: AddressID, SlotPosition,
    ''' Alias, Address. MarkOld marks the row as already stored.
    ''' </summary>
    Private Sub Fetch(ByVal dr As SafeDataReader)

        With dr
            m_AddressID = .GetGuid(0)
            m_SlotPosition = .GetInt32(1)
            m_Alias = .GetString(2)
            m_Address = .GetString(3)

            ' set object state
            MarkOld()

        End With

    End Sub

    ''' <summary>
    ''' Saves one assignment row keyed by network ID and address ID. It returns at once when nothing
    ''' has changed, so clean children cost no connection.
    ''' </summary>
    Friend Overloads Sub Update(ByVal Network As Network)

        If Not IsDirty Then
            Exit Sub

        End If

        Dim cn As New OleDbConnection(Network.ConnectionString)
        cn.Open()

        Try
            Dim command As New OleDbCommand
            With command
                .Connection = cn
                .CommandType = CommandType.Text

                ' A deleted child that was never stored needs no SQL and stays as it is.
                If Me.IsDeleted Then

                    If Not Me.IsNew Then
                        .CommandText = SQL_DELETE_ASSIGNMENT
                        .Parameters.Add("[NetworkID]", Network.ID)
                        .Parameters.Add("[AddressID]", m_AddressID)

                        .ExecuteNonQuery()

                        ' After the row is removed, the child counts as new, so adding it back
                        ' later would insert it again.
                        Me.MarkNew()
                    End If

                Else
                    If Me.IsNew Then
                        .CommandText = SQL_INSERT_ASSIGNMENT
                        .Parameters.Add("[AddressID]", m_AddressID)
                        .Parameters.Add("[NetworkID]", Network.ID)
                        .Parameters.Add("[SlotPosition]", m_SlotPosition)

                    Else
                        .CommandText = SQL_UPDATE_ASSIGNMENT
                        ' The order follows the placeholders of SQL_UPDATE_ASSIGNMENT: new
                        ' SlotPosition, then AddressID and NetworkID for the WHERE clause.
                        .Parameters.Add("[SlotPosition]", m_SlotPosition)

                        .Parameters.Add("[AddressID]", m_AddressID)
                        .Parameters.Add("[NetworkID]", Network.ID)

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

#Region " SQL "

    Private Const SQL_INSERT_ASSIGNMENT As String = "INSERT INTO NetworkAddresses (AddressID, NetworkID, SlotPosition) VALUES([AddressID], [NetworkID], [SlotPosition]);"
    Private Const SQL_UPDATE_ASSIGNMENT As String = "UPDATE NetworkAddresses AS A SET A.SlotPosition = ? WHERE A.AddressID = ? AND A.NetworkID = ?;"
    Private Const SQL_DELETE_ASSIGNMENT As String = "PARAMETERS [NetworkID] guid, [AddressID] guid; DELETE FROM NetworkAddresses AS a WHERE (a.NetworkID = [NetworkID]) AND (a.AddressID = [AddressID]) ; "

#End Region

End Class

#End Region

#Region " NetworkAddresses  "

''' <summary>
''' Child collection of a Network's slot assignments. It keeps live items in List and removed items
''' in the base deletedList until Update writes them.
''' </summary>
<Serializable()> Public Class NetworkAddresses
    Inherits BusinessCollectionBase

#Region " Properties "

    Default Public ReadOnly Property Item(ByVal Index As Integer) As NetworkAddress
        Get
            Return CType(List(Index), NetworkAddress)

        End Get
    End Property

    ''' <summary>
    ''' Looks up an assignment by the text form of its AddressID. Text that is not a valid Guid
    ''' returns Nothing, and so does a Guid with no match.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal AddressID As String) As NetworkAddress
        Get
            Dim CNetworkAddress As NetworkAddress
            Dim ParsedID As Guid

            If Not Guid.TryParse(AddressID, ParsedID) Then Return Nothing

            For Each CNetworkAddress In MyBase.List

                If CNetworkAddress.AddressID.Equals(ParsedID) Then

                    Return CNetworkAddress

                End If

            Next

            Return Nothing
        End Get
    End Property

#End Region

#Region " Public methods "

    ''' <summary>
    ''' Adds an assignment built from an Address already in memory.
    ''' </summary>
    Public Sub Assign(ByVal Address As Address, ByVal SlotPosition As Integer)

        DoAssignment(NetworkAddress.NewNetworkAddress(Address, SlotPosition))

    End Sub

    ''' <summary>
    ''' The slot arrives as text and CInt converts it. Text that cannot be read as a number throws
    ''' before anything is added.
    ''' </summary>
    Public Sub Assign(ByVal AddressID As Guid, ByVal SlotPosition As String, ByVal ConnectionString As String)

        DoAssignment(NetworkAddress.NewNetworkAddress(AddressID, CInt(SlotPosition), ConnectionString))

    End Sub

    ''' <summary>
    ''' Rejects an address already in the live list, even at another slot, because
    ''' NetworkAddress.Equals compares only AddressID. For example, assigning address A to slot 2
    ''' and then to slot 5 throws. Nothing here checks whether two different addresses share a slot.
    ''' </summary>
    Private Sub DoAssignment(ByVal NetworkAddress As NetworkAddress)

        If Not Me.Contains(NetworkAddress) Then

            MyBase.List.Add(NetworkAddress)

        Else
            Throw New Exception("Address already assigned")

        End If

    End Sub

    ''' <summary>
    ''' Removal goes through the base collection's list, which is the path by which removed children
    ''' reach deletedList for Update.
    ''' </summary>
    Public Shadows Sub Remove(ByVal Address As NetworkAddress)

        MyBase.List.Remove(Address)

    End Sub

    ''' <summary>
    ''' Removes the first assignment with this AddressID. Exit For stops the For Each right after
    ''' the list changes, because enumerating further would fail.
    ''' </summary>
    Public Shadows Sub Remove(ByVal AddressID As Guid)

        Dim Address As NetworkAddress

        For Each Address In MyBase.List

            If Address.AddressID.Equals(AddressID) Then

                Me.Remove(Address)
                Exit For

            End If

        Next

    End Sub

    ''' <summary>
    ''' Matches by AddressID through NetworkAddress.Equals.
    ''' </summary>
    Public Overloads Function Contains(ByVal Assignment As NetworkAddress) As Boolean

        Dim Addr As NetworkAddress
        For Each Addr In MyBase.List
            If Addr.Equals(Assignment) Then

                Return True

            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Checks only the removed children that are still waiting for Update.
    ''' </summary>
    Public Overloads Function ContainsDeleted(ByVal Assignment As NetworkAddress) As Boolean

        Dim Addr As NetworkAddress
        For Each Addr In Me.deletedList

            If Addr.Equals(Assignment) Then

                Return True

            End If

        Next

        Return False

    End Function

    Public Overloads Function Contains(ByVal AddressID As Guid) As Boolean

        Dim Addr As NetworkAddress
        For Each Addr In MyBase.List

            If Addr.AddressID.Equals(AddressID) Then

                Return True

            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Text that is not a valid Guid returns False without searching.
    ''' </summary>
    Public Overloads Function ContainsDeleted(ByVal AddressID As String) As Boolean

        Dim Addr As NetworkAddress
        Dim ParsedID As Guid

        If Not Guid.TryParse(AddressID, ParsedID) Then Return False

        For Each Addr In Me.deletedList

            If Addr.AddressID.Equals(ParsedID) Then

                Return True

            End If

        Next

        Return False

    End Function

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Creates an empty child collection for a new Network.
    ''' </summary>
    Friend Shared Function NewNetworkAddresses() As NetworkAddresses

        Return New NetworkAddresses

    End Function

    ''' <summary>
    ''' Fills a collection from the assignment reader while the parent still holds the connection
    ''' open.
    ''' </summary>
    Friend Shared Function GetNetworkAddresses(ByVal dr As SafeDataReader) As NetworkAddresses

        Dim NetworkAddresses As New NetworkAddresses

        NetworkAddresses.Fetch(dr)

        Return NetworkAddresses

    End Function

    ''' <summary>
    ''' MarkAsChild makes the collection save only as part of its parent Network, never on its own.
    ''' </summary>
    Private Sub New()
        MarkAsChild()

    End Sub

#End Region

    ''' <summary>
    ''' Reads until the reader runs out and adds one NetworkAddress per row. No rows leaves the
    ''' collection empty.
    ''' </summary>
    Private Sub Fetch(ByVal dr As SafeDataReader)

        Do While dr.Read

            MyBase.List.Add(NetworkAddress.GetNetworkAddress(dr))

        Loop
    End Sub

    ''' <summary>
    ''' Processes removed children first so their rows are deleted, then saves each live child. A
    ''' child with no changes returns at once.
    ''' </summary>
    Friend Sub Update(ByVal Network As Network)

        Dim CNetworkAddress As NetworkAddress

        For Each CNetworkAddress In deletedList
            CNetworkAddress.Update(Network)

        Next

        ' The list is cleared once the deletes have run, so a second save does not try the same
        ' deletes again.
        deletedList.Clear()

        For Each CNetworkAddress In MyBase.List
            CNetworkAddress.Update(Network)

        Next

    End Sub

End Class

#End Region

#Region " Preset Map "

''' <summary>
''' Named group of channel presets for a transceiver. Its load, save and delete follow the same
''' pattern as Network, with a PresetMapChannels child collection.
''' </summary>
<Serializable()> Public Class PresetMap
    Inherits BusinessBase

#Region " Declarations "

    Private m_ID As Guid
    Private m_Alias As String

    Private m_TransceiverID As Integer
    Private m_ConnectionString As String


    ''' <summary>
    ''' Filled by the constructor, then replaced by DataPortal_Fetch. The parent's IsValid and
    ''' IsDirty read it.
    ''' </summary>
    Private m_Assignments As PresetMapChannels

#End Region

#Region " Properties "

    Public ReadOnly Property ID() As Guid
        Get
            Return m_ID

        End Get
    End Property

    Public Property [Alias]() As String
        Get
            Return m_Alias

        End Get
        Set(ByVal Value As String)

            If Not m_Alias = Value Then

                With BrokenRules

                    ' Same 15-character limit as the Network alias. The rule is checked before the
                    ' value is stored, and a too-long value is still kept.
                    .Assert("PresetMapAlias", "Preset Map - Alias too long", Len(Value) > 15)

                End With

                m_Alias = Value

                Me.MarkDirty()

            End If

        End Set
    End Property

    Public ReadOnly Property TransceiverID() As Integer
        Get
            Return m_TransceiverID
        End Get

    End Property

    Public ReadOnly Property ConnectionString() As String
        Get
            Return m_ConnectionString
        End Get
    End Property

    ''' <summary>
    ''' Read-only here, unlike Network.Assignments, so callers change the channels only through the
    ''' collection itself.
    ''' </summary>
    Public ReadOnly Property Assignments() As PresetMapChannels
        Get
            Return m_Assignments

        End Get
    End Property

#End Region

#Region " Validation "

    ''' <summary>
    ''' Valid only when both the map's rules and its channel collection are valid.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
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
    ''' Reports dirty if either the map or its channel collection has changed, so edits to the
    ''' channels alone still save.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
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

#Region " Public Methods "

    Public Overrides Function ToString() As String

        Return m_ID.ToString

    End Function

    Public Overloads Function Equals(ByVal PresetMap As PresetMap) As Boolean

        Return m_ID.Equals(PresetMap.ID)

    End Function

    Public Overrides Function GetHashCode() As Integer

        Return m_ID.GetHashCode

    End Function

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' This Criteria constructor leaves ID as Guid.Empty. DataPortal_Create then assigns a new
    ''' Guid.
    ''' </summary>
    Public Shared Function NewPresetMap(ByVal TransceiverID As Integer, ByVal ConnectionString As String) As PresetMap

        Return CType(DataPortal.Create(New Criteria(TransceiverID, ConnectionString)), PresetMap)

    End Function


    Public Shared Function GetPresetMap(ByVal ID As Guid, ByVal ConnectionString As String) As PresetMap

        Return CType(DataPortal.Fetch(New Criteria(ID, ConnectionString)), PresetMap)

    End Function

    Public Shared Sub DeletePresetMap(ByVal ID As Guid, ByVal ConnectionString As String)

        DataPortal.Delete(New Criteria(ID, ConnectionString))

    End Sub

    Public Overrides Function Save() As BusinessBase

        If Me.IsDeleted Then

        End If

        Return MyBase.Save()

    End Function


    ''' <summary>
    ''' Sets an ID and an empty channel collection. Alias stays Nothing until DataPortal_Create or
    ''' DataPortal_Fetch sets it.
    ''' </summary>
    Private Sub New()

        m_ID = Guid.NewGuid
        m_Assignments = PresetMapChannels.NewPresetMapChannels()

    End Sub

    ''' <summary>
    ''' Stores the transceiver and connection string needed by a later save and starts with an empty
    ''' alias.
    ''' </summary>
    Protected Overrides Sub DataPortal_Create(ByVal Criteria As Object)

        Dim xCriteria As Criteria = CType(Criteria, Criteria)
        m_TransceiverID = xCriteria.TransceiverID
        m_ConnectionString = xCriteria.ConnectionString

        m_ID = Guid.NewGuid
        m_Alias = String.Empty
        m_TransceiverID = xCriteria.TransceiverID

    End Sub

    ''' <summary>
    ''' Reads the map row, then its channel rows, on one connection, and closes it in Finally.
    ''' </summary>
    Protected Overrides Sub DataPortal_Fetch(ByVal Criteria As Object)
        Dim xCriteria As Criteria = CType(Criteria, Criteria)

        Dim cn As New OleDbConnection(xCriteria.ConnectionString)
        cn.Open()

        Try
            Dim command As OleDbCommand
            Dim dr As SafeDataReader

            'Populate primary Preset Map data
            command = New OleDbCommand
            With command
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_SELECT_PRESETMAP
                .Parameters.Add("[ID]", xCriteria.ID)

                dr = New SafeDataReader(.ExecuteReader)

                Try

                    dr.Read()

                    With dr

                        ' The indexes follow SQL_SELECT_PRESETMAP: ID, Alias, TransceiverID.
                        m_ID = .GetGuid(0)
                        m_Alias = .GetString(1)
                        m_TransceiverID = .GetInt32(2)

                    End With


                    m_ConnectionString = xCriteria.ConnectionString

                Finally

                    dr.Close()

                End Try

            End With

            'Populate Channels Assigned to Preset Map
            command = New OleDbCommand
            With command

                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_SELECT_ADDITIONAL_DATA_FOR_PRESETMAP
                .Parameters.Add("[ID]", xCriteria.ID)

                dr = New SafeDataReader(.ExecuteReader)
                Try

                    ' The channel collection reads every row of the joined query, in the column
                    ' order of SQL_SELECT_ADDITIONAL_DATA_FOR_PRESETMAP.
                    m_Assignments = PresetMapChannels.GetPresetMapChannels(dr)

                Finally

                    dr.Close()

                End Try

            End With

            ' set object state
            MarkOld()

        Finally
            cn.Close()

        End Try
    End Sub

    ''' <summary>
    ''' Same delete, insert or update branching as Network.DataPortal_Update, followed by saving the
    ''' channel collection after this connection closes.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()

        Dim cn As New OleDbConnection(m_ConnectionString)
        cn.Open()

        Try
            Dim command As New OleDbCommand
            With command
                .Connection = cn
                .CommandType = CommandType.Text

                If Me.IsDeleted Then

                    If Not Me.IsNew Then

                        .CommandText = SQL_DELETE_PRESETMAP
                        .Parameters.Add("[ID]", m_ID)

                        .ExecuteNonQuery()

                    End If

                    MarkNew()

                Else
                    If Me.IsNew Then
                        .CommandText = SQL_INSERT_PRESETMAP
                        .Parameters.Add("[ID]", m_ID)
                        .Parameters.Add("[Alias]", m_Alias)
                        .Parameters.Add("[TransceiverID]", m_TransceiverID)

                    Else
                        .CommandText = SQL_UPDATE_PRESETMAP
                        .Parameters.Add("[Alias]", m_Alias)
                        ' ID is added last to fill the WHERE placeholder in SQL_UPDATE_PRESETMAP.
                        .Parameters.Add("[ID]", m_ID)

                    End If

                    .ExecuteNonQuery()

                    MarkOld()

                End If

            End With

        Finally
            cn.Close()

        End Try

        ' The channel collection receives this map so it can use its ID and ConnectionString.
        m_Assignments.Update(Me)

    End Sub

    Protected Overrides Sub DataPortal_Delete(ByVal Criteria As Object)

        Dim xCriteria As Criteria = CType(Criteria, Criteria)
        Dim cn As New OleDbConnection(xCriteria.ConnectionString)

        cn.Open()


        Try
            Dim command As New OleDbCommand
            With command

                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_DELETE_PRESETMAP
                ' The name "[ID]" does not match the declared "[PresetMapID]", but OleDb binds by
                ' position, so the one value fills the one parameter.
                .Parameters.Add("[ID]", xCriteria.ID)

                .ExecuteNonQuery()

            End With

        Finally
            cn.Close()
        End Try

    End Sub

#End Region

#Region " Criteria "

    ''' <summary>
    ''' The ID constructor leaves TransceiverID at 0, and the TransceiverID constructor leaves ID as
    ''' Guid.Empty. Each routine reads only the field its constructor sets.
    ''' </summary>
    <Serializable()> Private Class Criteria
        Public ID As Guid
        Public TransceiverID As Integer
        Public ConnectionString As String

        Public Sub New(ByVal ID As Guid, ByVal ConnectionString As String)

            Me.ID = ID
            Me.ConnectionString = ConnectionString

        End Sub

        Public Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)

            Me.TransceiverID = TransceiverID
            Me.ConnectionString = ConnectionString

        End Sub

    End Class

#End Region

#Region " SQL "

    Private Const SQL_DELETE_PRESETMAP As String = "PARAMETERS [PresetMapID] guid; DELETE FROM PresetMap AS P WHERE P.ID = [PresetMapID] ; "
    Private Const SQL_INSERT_PRESETMAP As String = "INSERT INTO PresetMap (ID, Alias, TransceiverID) VALUES ([ID], [Alias], [TransceiverID]);"
    Private Const SQL_UPDATE_PRESETMAP As String = "UPDATE PresetMap AS P SET P.Alias = ? WHERE P.ID = ? ;"
    Private Const SQL_SELECT_PRESETMAP As String = "SELECT P.ID, P.Alias, P.TransceiverID FROM PresetMap as P WHERE P.ID = ? ORDER BY P.Alias ASC; "
    ''' <summary>
    ''' Joins each preset map channel to its preset and channel so each row carries the preset
    ''' settings and the channel number. Rows are ordered by ChannelNumber.
    ''' </summary>
    Private Const SQL_SELECT_ADDITIONAL_DATA_FOR_PRESETMAP As String = "SELECT PresetMapChannels.ChannelPresetID, ChannelPresets.ChannelID, ChannelPresets.AddressID, ChannelPresets.Sounding, ChannelPresets.SoundingInterval, ChannelPresets.NextSound, ChannelPresets.AutomaticResponse, Channel.ChannelNumber FROM (Channel INNER JOIN ChannelPresets ON Channel.ID = ChannelPresets.ChannelID) INNER JOIN PresetMapChannels ON ChannelPresets.ID = PresetMapChannels.ChannelPresetID WHERE PresetMapChannels.PresetMapID = ? ORDER BY Channel.ChannelNumber ASC;"

#End Region

End Class

#End Region

#End Region
