' Keeps one row of the Addresses table as an editable business object, together with the list of
' networks the address is assigned to. Callers get instances only through the shared factories,
' which pass a Criteria object to the data portal. DataPortal_Create fills in defaults.
' DataPortal_Fetch loads the row and its NetworkAddresses assignments over one connection.
' DataPortal_Update writes the row first and then hands this object to the assignment list so each
' child can save itself. Property setters record failures in BrokenRules but still store the
' value, so IsValid must be checked before saving. The connection string captured at create or
' fetch time is reused by every later save.
Imports CSLA

<Serializable()> _
Public Class Address
    Inherits BusinessBase

    ''' <summary>
    ''' The maximums drive the setters' range checks, which accept both ends: 0 and 10000 pass for
    ''' tune time, and 0 and 20000 pass for wait-for-reply time.
    ''' </summary>
    Public Const MIN_TUNE_TIME As Integer = 0
    Public Const MAX_TUNE_TIME As Integer = 10000
    Public Const MIN_WAIT_FOR_REPLY_TIME As Integer = 0
    Public Const MAX_WAIT_FOR_REPLY_TIME As Integer = 20000

    ''' <summary>
    ''' These defaults are applied only by DataPortal_Create; a fetched object takes its times from
    ''' the database row.
    ''' </summary>
    Private Const DEFAULT_TUNE_TIME As Integer = 0
    Private Const DEFAULT_WAIT_FOR_REPLY_TIME As Integer = 5000

    ''' <summary>
    ''' Transceiver and connection string are set once, by create or fetch, and are read-only
    ''' afterwards. The connection string is reused by DataPortal_Update and by each assignment's
    ''' save.
    ''' </summary>
    Private m_TransceiverID As Integer
    Private m_ConnectionString As String

    ''' <summary>
    ''' Gives a fresh object an identity at once; DataPortal_Create replaces it with another new
    ''' value and DataPortal_Fetch with the stored ID.
    ''' </summary>
    Private m_ID As Guid = Guid.NewGuid
    Private m_Alias As String = String.Empty
    Private m_Address As String = String.Empty
    Private m_AddressType As AddressTypeEnum = AddressTypeEnum.Other
    Private m_TuneTime As Integer
    Private m_WaitForReplyTime As Integer
    Private m_PresetMapID As Guid

    ''' <summary>
    ''' Starts empty so a newly created address can take assignments before its first save;
    ''' DataPortal_Fetch replaces it with the loaded list.
    ''' </summary>
    Private m_Assignments As AddressAssignments = AddressAssignments.NewAddressAssignments


    ' Properties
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
            ' Only a real change touches the rule and the dirty flag, so assigning the same text
            ' leaves a clean object clean. A value longer than 15 characters breaks the rule but
            ' is still stored; for example, 16 characters makes IsValid false until a shorter
            ' value is set.
            If m_Alias <> Value Then
                BrokenRules.Assert("AddressAlias", "Value too long", Len(Value) > 15)
                m_Alias = Value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property Address() As String
        Get
            Return m_Address
        End Get
        Set(ByVal Value As String)
            If m_Address <> Value Then
                ' Same 15-character rule as Alias, tracked under its own rule name so each field's
                ' failure is cleared independently.
                BrokenRules.Assert("AddressAddress", "Value too long", Len(Value) > 15)
                m_Address = Value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property AddressType() As AddressTypeEnum
        Get
            Return m_AddressType
        End Get
        Set(ByVal Value As AddressTypeEnum)
            If m_AddressType <> Value Then
                ' The rule is raised only when Unknown is chosen and its numeric value is not
                ' positive; any other choice clears it, so moving away from Unknown restores
                ' validity.
                If Value = AddressTypeEnum.Unknown Then
                    BrokenRules.Assert("AddressType", "Address Type must be Self or Other", Value <= 0)
                Else
                    BrokenRules.Assert("AddressType", "Address Type must be Self or Other", False)
                End If
                m_AddressType = Value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property TuneTime() As Integer
        Get
            Return m_TuneTime
        End Get
        Set(ByVal Value As Integer)
            If m_TuneTime <> Value Then
                ' Every branch uses the same rule name: an out-of-range value breaks it, an
                ' in-range value clears it, and the value is stored either way. Example: setting
                ' 12000 breaks the rule, then setting 500 clears it again.
                If Value > MAX_TUNE_TIME Then
                    BrokenRules.Assert("TuneTime", "Tune Time must be between 0 and 10000 inclusive", Value > MAX_TUNE_TIME)
                ElseIf Value < 0 Then
                    BrokenRules.Assert("TuneTime", "Tune Time must be between 0 and 10000 inclusive", Value < 0)
                Else
                    BrokenRules.Assert("TuneTime", "Tune Time must be between 0 and 10000 inclusive", False)
                End If
                m_TuneTime = Value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property WaitForReplyTime() As Integer
        Get
            Return m_WaitForReplyTime
        End Get
        Set(ByVal Value As Integer)
            If m_WaitForReplyTime <> Value Then
                ' Same pattern as TuneTime with the 20000 limit: -1 or 20001 breaks the rule, and
                ' 5000 clears it.
                If Value > MAX_WAIT_FOR_REPLY_TIME Then
                    BrokenRules.Assert("WaitForReplyTime", "Wait For Reply Time must be between 0 and 20000 inclusive", Value > MAX_WAIT_FOR_REPLY_TIME)
                ElseIf Value < 0 Then
                    BrokenRules.Assert("WaitForReplyTime", "Wait For Reply Time must be between 0 and 20000 inclusive", Value < 0)
                Else
                    BrokenRules.Assert("WaitForReplyTime", "Wait For Reply Time must be between 0 and 20000 inclusive", False)
                End If
                m_WaitForReplyTime = Value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property PresetMapID() As Guid
        Get
            Return m_PresetMapID
        End Get
        Set(ByVal Value As Guid)
            ' Guid is compared with Equals so that only an actual change marks the object dirty.
            If m_PresetMapID.Equals(Value) = False Then
                m_PresetMapID = Value
                MarkDirty()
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

    Public ReadOnly Property Assignments() As AddressAssignments
        Get
            Return m_Assignments
        End Get
    End Property

    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            ' Combines the object's own broken rules with the assignment list, so one invalid
            ' child keeps the parent from being valid.
            If MyBase.IsValid AndAlso m_Assignments.IsValid Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            ' Because the assignment list is included, adding or removing a network alone makes
            ' the address need saving even when no field changed.
            If MyBase.IsDirty OrElse m_Assignments.IsDirty Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return m_ID.ToString
    End Function

    ''' <summary>
    ''' Identity is the ID alone: two instances with different field values but the same ID compare
    ''' equal, and GetHashCode uses the same ID to stay consistent with this.
    ''' </summary>
    Public Overloads Function Equals(ByVal Address As Address) As Boolean
        Return m_ID.Equals(Address.ID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return m_ID.GetHashCode
    End Function

    ' Factory 
    Public Shared Function NewAddress(ByVal TransceiverID As Integer, ByVal ConnectionString As String) As Address
        ' Runs DataPortal_Create with the transceiver, so the new object belongs to that
        ' transceiver and remembers where to save.
        Return CType(DataPortal.Create(New Criteria(TransceiverID, ConnectionString)), Address)
    End Function

    Public Shared Function GetAddress(ByVal ID As Guid, ByVal ConnectionString As String) As Address
        ' Runs DataPortal_Fetch, which reads both the address row and its network assignments.
        Return CType(DataPortal.Fetch(New Criteria(ID, ConnectionString)), Address)
    End Function

    Public Shared Sub DeleteAddress(ByVal ID As Guid, ByVal ConnectionString As String)
        ' Deletes the row directly by ID without loading the object first.
        DataPortal.Delete(New Criteria(ID, ConnectionString))
    End Sub

    Public Overrides Function Save() As BusinessBase
        If IsDeleted Then
        End If
        Return MyBase.Save
    End Function

    Private Sub New()
        ' Require use of factory.
    End Sub

#Region " Data Access Portal "

    ''' <summary>
    ''' The PARAMETERS clause declares the typed parameter that the WHERE condition uses.
    ''' </summary>
    Private Const SQL_DELETE_ADDRESS As String = _
        "PARAMETERS [AddressID] guid; " & _
        "DELETE FROM Addresses AS a WHERE a.ID = [AddressID] ; "

    ''' <summary>
    ''' OleDb fills parameters by position, not by the bracketed names, so the Parameters.Add calls
    ''' in DataPortal_Update must follow this column order.
    ''' </summary>
    Private Const SQL_INSERT_ADDRESS As String = _
        "INSERT INTO Addresses " & _
            "(ID, Alias, Address, AddressTypeID, TuneTime, WaitForReplyTime, " & _
            "PresetMapID, TransceiverID) " & _
        "VALUES" & _
            "([ID], [Alias], [Address], [AddressTypeID], [TuneTime], [WaitForReplyTime], " & _
            "[PresetMapID], [TransceiverID]);"

    ''' <summary>
    ''' The ? placeholders are positional: the seven SET values come first and the ID comes last,
    ''' matching the order in which the update branch adds them.
    ''' </summary>
    Private Const SQL_UPDATE_ADDRESS As String = _
        "UPDATE ADDRESSES AS A " & _
            "SET A.Alias = ?, A.Address = ?, A.AddressTypeID = ?, A.TuneTime = ?, " & _
            "A.WaitForReplyTime = ?, A.PresetMapID = ?, A.TransceiverID = ? " & _
            "WHERE A.ID = ? ;"


    Private Const SQL_SELECT_ADDRESS As String = _
        "SELECT A.ID, A.Alias, A.Address, A.AddressTypeID, A.TuneTime, A.WaitForReplyTime, " & _
            "A.PresetMapID, A.TransceiverID " & _
        "FROM Addresses as A " & _
        "WHERE A.ID = ? "

    ''' <summary>
    ''' The column order NetworkID, SlotPosition, Alias, Address is what AddressAssignment.Fetch
    ''' reads by ordinals 0 to 3; reordering it here breaks that reader.
    ''' </summary>
    Private Const SQL_SELECT_ADDITIONAL_DATA_FOR_ADDRESS As String = _
        "SELECT NetworkID, SlotPosition, Alias, Address " & _
        "FROM Networks as N, NetworkAddresses as A " & _
        "WHERE N.ID = A.NetworkID AND A.AddressID = ? "

#Region " Criteria "

    ' Define the selection criteria.
    <Serializable()> _
    Private Class Criteria
        Public AddressID As Guid
        Public TransceiverID As Integer
        Public ConnectionString As String
        ''' <summary>
        ''' Each constructor fills only what its factory needs: the ID form serves fetch and delete,
        ''' and the transceiver form serves create.
        ''' </summary>
        Public Sub New(ByVal AddressID As Guid, ByVal ConnectionString As String)
            Me.AddressID = AddressID
            Me.ConnectionString = ConnectionString
        End Sub

        Public Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
            Me.TransceiverID = TransceiverID
            Me.ConnectionString = ConnectionString
        End Sub


    End Class


#End Region

#Region " Data Portal "

    Protected Overrides Sub DataPortal_Create(ByVal Criteria As Object)
        Dim criteriaObj As Criteria = CType(Criteria, Criteria)
        ' Storing the connection string here lets the later save open its connection without fresh
        ' criteria.
        m_TransceiverID = criteriaObj.TransceiverID
        m_ConnectionString = criteriaObj.ConnectionString
        ' Resets each editable field except PresetMapID, which keeps whatever the field already
        ' holds.
        m_ID = Guid.NewGuid
        m_Alias = String.Empty
        m_Address = String.Empty
        m_AddressType = AddressTypeEnum.Other
        m_TuneTime = DEFAULT_TUNE_TIME
        m_WaitForReplyTime = DEFAULT_WAIT_FOR_REPLY_TIME

    End Sub

    Protected Overrides Sub DataPortal_Fetch(ByVal Criteria As Object)
        Dim criteriaObj As Criteria = CType(Criteria, Criteria)
        Dim cn As New OleDb.OleDbConnection(criteriaObj.ConnectionString)
        cn.Open()
        Try
            Dim cm As New OleDb.OleDbCommand
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_SELECT_ADDRESS
                ' The query has a single positional ?, so the name given to this parameter does
                ' not have to match the column.
                .Parameters.Add("[NetworkID]", criteriaObj.AddressID)
                Dim dr As New Csla.Data.SafeDataReader(.ExecuteReader)
                Try
                    ' Only the first returned row is used.
                    dr.Read()
                    With dr
                        m_ID = .GetGuid(0)
                        m_Alias = .GetString(1)
                        m_Address = .GetString(2)
                        ' The stored type number is cast straight to the enum, so the AddressType
                        ' setter's rule is not applied to loaded data.
                        m_AddressType = CType(.GetInt32(3), AddressTypeEnum)
                        m_TuneTime = .GetInt32(4)
                        m_WaitForReplyTime = .GetInt32(5)
                        m_PresetMapID = .GetGuid(6)
                        m_TransceiverID = .GetInt32(7)
                        m_ConnectionString = criteriaObj.ConnectionString
                    End With
                Finally
                    ' The first reader is closed before the second command runs on the same open
                    ' connection.
                    dr.Close()
                End Try
            End With
            Dim cmAssignments As New OleDb.OleDbCommand
            With cmAssignments
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_SELECT_ADDITIONAL_DATA_FOR_ADDRESS
                .Parameters.Add("[AddressID]", criteriaObj.AddressID)
                Dim dr As New Csla.Data.SafeDataReader(.ExecuteReader)
                Try
                    ' The collection consumes every row of this reader, building one assignment
                    ' per row.
                    m_Assignments = AddressAssignments.GetAddressAssignments(dr)
                Finally
                    dr.Close()
                End Try
            End With
            ' MarkOld after both reads flags the object as existing and clean, so the next save
            ' issues an UPDATE rather than an INSERT.
            MarkOld()
        Finally
            cn.Close()
        End Try
    End Sub

    Protected Overrides Sub DataPortal_Update()
        Dim cn As New OleDb.OleDbConnection(m_ConnectionString)
        cn.Open()
        Try
            Dim cmAddress As New OleDb.OleDbCommand
            With cmAddress
                .Connection = cn
                .CommandType = CommandType.Text
                ' A deleted object that was never saved has no row, so no command is sent. MarkNew
                ' afterwards means a later save of the same instance would insert it again.
                If IsDeleted Then
                    If Not IsNew Then
                        .CommandText = SQL_DELETE_ADDRESS
                        .Parameters.Add("[AddressID]", m_ID)
                        .ExecuteNonQuery()
                    End If
                    MarkNew()
                Else
                    ' New objects are inserted and existing ones are updated; both paths end with
                    ' MarkOld, so further saves become updates.
                    If IsNew Then
                        .CommandText = SQL_INSERT_ADDRESS
                        .Parameters.Add("[ID]", m_ID)
                        .Parameters.Add("[Alias]", m_Alias)
                        .Parameters.Add("[Address]", m_Address)
                        .Parameters.Add("[AddressTypeID]", m_AddressType)
                        .Parameters.Add("[TuneTime]", m_TuneTime)
                        .Parameters.Add("[WaitForReplyTime]", m_WaitForReplyTime)
                        .Parameters.Add("[PresetMapID]", m_PresetMapID)
                        .Parameters.Add("[TransceiverID]", m_TransceiverID)
                    Else
                        .CommandText = SQL_UPDATE_ADDRESS
                        .Parameters.Add("[Alias]", m_Alias)
                        .Parameters.Add("[Address]", m_Address)
                        .Parameters.Add("[AddressTypeID]", m_AddressType)
                        .Parameters.Add("[TuneTime]", m_TuneTime)
                        .Parameters.Add("[WaitForReplyTime]", m_WaitForReplyTime)
                        .Parameters.Add("[PresetMapID]", m_PresetMapID)
                        .Parameters.Add("[TransceiverID]", m_TransceiverID)
                        .Parameters.Add("[ID]", m_ID)
                    End If
                    .ExecuteNonQuery()
                    MarkOld()
                End If
            End With
        Finally
            cn.Close()
        End Try
        ' Assignments are saved after the address row is written and its connection is closed.
        ' Each child opens its own connection from ConnectionString and keys its row by this
        ' object's ID.
        m_Assignments.Update(Me)
    End Sub

    Protected Overrides Sub DataPortal_Delete(ByVal Criteria As Object)
        Dim criteriaObj As Criteria = CType(Criteria, Criteria)
        Dim cn As New OleDb.OleDbConnection(criteriaObj.ConnectionString)
        cn.Open()
        Try
            Dim cm As New OleDb.OleDbCommand
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                ' Only the Addresses row is targeted by this command.
                .CommandText = SQL_DELETE_ADDRESS
                .Parameters.Add("[AddressID]", criteriaObj.AddressID)
                .ExecuteNonQuery()
            End With
        Finally
            cn.Close()
        End Try
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Copies the editable fields through the destination's setters, so its validation rules and
    ''' dirty flag update as if the values were set by hand. ID, transceiver, connection string and
    ''' assignments remain the destination's own.
    ''' </summary>
    Public Sub CopyMembers(ByRef DestinationAddress As Address)
        With DestinationAddress
            .Alias = m_Alias
            .Address = m_Address
            .AddressType = m_AddressType
            .TuneTime = m_TuneTime
            .WaitForReplyTime = m_WaitForReplyTime
            .PresetMapID = m_PresetMapID
        End With
    End Sub

End Class
