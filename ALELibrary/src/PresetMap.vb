' Business objects for two child collections: the channel presets assigned to a preset map, and
' the preset text messages of a transceiver. PresetMapChannels holds PresetMapChannel children,
' each a snapshot of a ChannelPreset whose ID is also the assignment key. The owning PresetMap
' passes itself to Update for its connection string and ID. PresetMessages is a root collection
' loaded, saved and deleted through the data portal, and it passes itself to each PresetMessage
' for the connection string and transceiver ID. In both collections a save handles removed
' children first, clears deletedList, then saves the live children, each on its own connection.
Imports Csla
Imports System.Data
Imports System.Data.OleDb

#Region " PresetMapChannel "

''' <summary>
''' Assignment of one channel preset to a preset map. It is marked as a child by PresetMapCommon,
''' and its fields are read-only copies taken from a ChannelPreset or from a reader row.
''' </summary>
<Serializable()> _
Public Class PresetMapChannel : Inherits PresetMapCommon

#Region " Business Methods "

    ''' <summary>
    ''' Holds the ChannelPreset's ID rather than a separate key. Equals, GetHashCode, the collection
    ''' lookups and the SQL all use it as the ChannelPresetID.
    ''' </summary>
    Private m_ID As Guid = Guid.NewGuid
    Private m_ChannelID As Integer = -1
    Private m_SoundingAddressID As Guid = Guid.NewGuid
    Private m_Sounding As ChannelPreset.SoundingEnum
    Private m_SoundingInterval As Integer
    Private m_NextSound As Integer
    Private m_AutomaticResponse As ChannelPreset.AutomaticResponseEnum
    ''' <summary>
    ''' Only Fetch sets this, so an instance built from a ChannelPreset keeps 0.
    ''' </summary>
    Private m_ChannelNumber As Integer

    Public ReadOnly Property ID() As Guid
        Get
            Return m_ID
        End Get
    End Property

    Public ReadOnly Property ChannelID() As Integer
        Get
            Return m_ChannelID
        End Get
    End Property

    Public ReadOnly Property SoundingAddressID() As Guid
        Get
            Return m_SoundingAddressID
        End Get
    End Property

    Public ReadOnly Property Sounding() As ChannelPreset.SoundingEnum
        Get
            Return m_Sounding
        End Get
    End Property

    Public ReadOnly Property SoundingInterval() As Integer
        Get
            Return m_SoundingInterval
        End Get
    End Property

    Public ReadOnly Property NextSound() As Integer
        Get
            Return m_NextSound
        End Get
    End Property

    Public ReadOnly Property AutomaticResponse() As ChannelPreset.AutomaticResponseEnum
        Get
            Return m_AutomaticResponse
        End Get
    End Property

    Public ReadOnly Property ChannelNumber() As Integer
        Get
            Return m_ChannelNumber
        End Get
    End Property

    ''' <summary>
    ''' Loads the Channel from ChannelID on request. The result isn't kept in this object.
    ''' </summary>
    Public Function GetChannel(ByVal ConnectionString As String) As Channel

        Return Channel.GetChannel(m_ChannelID, ConnectionString)

    End Function

    Public Overrides Function ToString() As String

        Return String.Format("ID: {0}, ChannelID: {1}, SoundingAddressID: {2}", _
            m_ID, _
            m_ChannelID, _
            m_SoundingAddressID _
        )

    End Function

    ''' <summary>
    ''' Equality by ID only, matching GetHashCode below, so equal assignments hash alike.
    ''' </summary>
    Public Function Equals(ByVal Assignment As PresetMapChannel) As Boolean

        Return m_ID.Equals(Assignment.ID)

    End Function

    Public Overrides Function GetHashCode() As Integer

        Return m_ID.GetHashCode()

    End Function

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' A new CSLA object starts out new, so Update inserts this assignment.
    ''' </summary>
    Friend Shared Function NewPresetMapChannel(ByVal ChannelPreset As ChannelPreset) As PresetMapChannel

        Return New PresetMapChannel(ChannelPreset)

    End Function

    ''' <summary>
    ''' Loads the preset first through ChannelPreset.GetChannelPreset with the given connection
    ''' string, then copies it like the overload above.
    ''' </summary>
    Friend Shared Function NewPresetMapChannel(ByVal ChannelPresetID As Guid, ByVal ConnectionString As String) As PresetMapChannel

        Return New PresetMapChannel(ChannelPreset.GetChannelPreset(ChannelPresetID, ConnectionString))

    End Function

    ''' <summary>
    ''' Builds a stored assignment from the reader's current row. The caller advances the reader.
    ''' </summary>
    Friend Shared Function GetPresetMapChannel(ByVal dr As Csla.Data.SafeDataReader) As PresetMapChannel

        Dim PresetMapChannel As PresetMapChannel = New PresetMapChannel
        PresetMapChannel.Fetch(dr)
        Return PresetMapChannel

    End Function

    Private Sub New(ByVal ChannelPreset As ChannelPreset)

        With ChannelPreset
            m_ID = .ID
            m_ChannelID = .ChannelID
            m_SoundingAddressID = .SoundingAddressID
            m_Sounding = .Sounding
            m_SoundingInterval = .SoundingInterval
            m_NextSound = .NextSound
            m_AutomaticResponse = .AutomaticResponse
        End With

    End Sub

    Private Sub New()
        ' prevent direct creation
    End Sub

#End Region

#Region " Data Access "

#Region " SQL Statements "

    ''' <summary>
    ''' The bracketed names are filled by position, so parameters must be added PresetMapID first,
    ''' then ChannelPresetID.
    ''' </summary>
    Private Const SQL_INSERT_ASSIGNMENT As String = _
        "INSERT INTO PresetMapChannels (PresetMapID, ChannelPresetID) VALUES([PresetMapID], [ChannelPresetID]);"

    ''' <summary>
    ''' Removes the link row matching both IDs. Any duplicate rows for the same pair are removed
    ''' too.
    ''' </summary>
    Private Const SQL_DELETE_ASSIGNMENT As String = _
        "PARAMETERS [PresetMapID] guid, [ChannelPresetID] guid; " & _
        "DELETE FROM PresetMapChannels AS p WHERE (p.PresetMapID = [PresetMapID]) AND (p.ChannelPresetID = [ChannelPresetID]) ; "

#End Region

    ''' <summary>
    ''' Expects ID, ChannelID, SoundingAddressID, Sounding, SoundingInterval, NextSound,
    ''' AutomaticResponse and ChannelNumber at positions 0-7. MarkOld clears the new and dirty
    ''' flags, so Update skips an untouched fetched assignment instead of inserting it again.
    ''' </summary>
    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)

        With dr
            m_ID = .GetGuid(0)
            m_ChannelID = .GetInt32(1)
            m_SoundingAddressID = .GetGuid(2)
            m_Sounding = CType(.GetInt32(3), ChannelPreset.SoundingEnum)
            m_SoundingInterval = .GetInt32(4)
            m_NextSound = .GetInt32(5)
            m_AutomaticResponse = CType(.GetInt32(6), ChannelPreset.AutomaticResponseEnum)
            m_ChannelNumber = .GetInt32(7)
        End With

        MarkOld()

    End Sub

    ''' <summary>
    ''' A deleted, stored child has its row deleted and is then marked new, so it again counts as
    ''' unsaved. A deleted child that was never stored runs nothing. A new live child is inserted
    ''' and marked old. A stored, live, dirty child throws ApplicationException, since the link row
    ''' has no other fields to change. The IsDirty guard returns first, so a clean child opens no
    ''' connection.
    ''' </summary>
    Friend Sub Update(ByVal PresetMap As PresetMap)

        If Not IsDirty Then
            Return
        End If

        Dim cn As OleDbConnection = New OleDbConnection(PresetMap.ConnectionString)
        cn.Open()
        Try
            Dim cm As OleDbCommand = New OleDbCommand
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                If IsDeleted Then
                    If Not IsNew Then
                        .CommandText = SQL_DELETE_ASSIGNMENT
                        .Parameters.Add("[PresetMapID]", PresetMap.ID)
                        .Parameters.Add("[ChannelPresetID]", m_ID)
                        .ExecuteNonQuery()
                        MarkNew()
                    End If
                Else
                    If IsNew Then
                        .CommandText = SQL_INSERT_ASSIGNMENT
                        .Parameters.Add("[PresetMapID]", PresetMap.ID)
                        .Parameters.Add("[ChannelPresetID]", m_ID)
                    Else
                        Throw New ApplicationException("Cannot Update a PresetMap channel. Can only insert and delete.")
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

#End Region

#Region " PresetMapChannels "

''' <summary>
''' Child collection of the assignments for one preset map, keyed by channel preset ID.
''' </summary>
<Serializable()> _
Public Class PresetMapChannels : Inherits Csla.BusinessCollectionBase

#Region " Business Methods "

    Default Public ReadOnly Property Item(ByVal Index As Integer) As PresetMapChannel
        Get
            Return CType(List(Index), PresetMapChannel)
        End Get
    End Property

    ''' <summary>
    ''' Linear search by channel preset ID. It returns Nothing when no live item matches, so callers
    ''' must check the result.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal ChannelPresetID As Guid) As PresetMapChannel
        Get
            Dim PresetMapChannel As PresetMapChannel
            For Each PresetMapChannel In List
                If PresetMapChannel.ID.Equals(ChannelPresetID) Then
                    Return PresetMapChannel
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public Sub Assign(ByVal ChannelPreset As ChannelPreset)

        DoAssignment(PresetMapChannel.NewPresetMapChannel(ChannelPreset))

    End Sub

    Public Sub Assign(ByVal ChannelPresetID As Guid, ByVal ConnectionString As String)

        DoAssignment(PresetMapChannel.NewPresetMapChannel(ChannelPresetID, ConnectionString))

    End Sub

    ''' <summary>
    ''' Throws when the base collection's Contains reports the assignment already present, so one
    ''' preset can't be assigned twice.
    ''' </summary>
    Private Sub DoAssignment(ByVal PresetMapChannel As PresetMapChannel)

        If Not MyBase.Contains(PresetMapChannel) Then
            List.Add(PresetMapChannel)
        Else
            Throw New Exception("Channel Preset already assigned")
        End If

    End Sub

    Public Sub Remove(ByVal PresetMapChannel As PresetMapChannel)

        List.Remove(PresetMapChannel)

    End Sub

    ''' <summary>
    ''' Returns right after the first match, which also ends the For Each before the changed list
    ''' could break its enumerator. An unknown ID does nothing.
    ''' </summary>
    Public Sub Remove(ByVal ChannelPresetID As Guid)

        Dim PresetMapChannel As PresetMapChannel
        For Each PresetMapChannel In List
            If PresetMapChannel.ID.Equals(ChannelPresetID) Then
                Remove(PresetMapChannel)
                Return
            End If
        Next

    End Sub

    ''' <summary>
    ''' Compares the preset's ID with live items only. ContainsDeleted below checks deletedList,
    ''' which keeps items until Update clears it.
    ''' </summary>
    Public Function Contains(ByVal Assignment As ChannelPreset) As Boolean

        Dim PresetMapChannel As PresetMapChannel
        For Each PresetMapChannel In List
            If PresetMapChannel.ID.Equals(Assignment.ID) Then
                Return True
            End If
        Next
        Return False

    End Function

    Public Function ContainsDeleted(ByVal Assignment As ChannelPreset) As Boolean

        Dim PresetMapChannel As PresetMapChannel
        For Each PresetMapChannel In deletedList
            If PresetMapChannel.ID.Equals(Assignment.ID) Then
                Return True
            End If
        Next
        Return False

    End Function

    Public Function Contains(ByVal ChannelPresetID As Guid) As Boolean

        Dim PresetMapChannel As PresetMapChannel
        For Each PresetMapChannel In List
            If PresetMapChannel.ID.Equals(ChannelPresetID) Then
                Return True
            End If
        Next
        Return False

    End Function

    Public Function ContainsDeleted(ByVal ChannelPresetID As Guid) As Boolean

        Dim PresetMapChannel As PresetMapChannel
        For Each PresetMapChannel In deletedList
            If PresetMapChannel.ID.Equals(ChannelPresetID) Then
                Return True
            End If
        Next
        Return False

    End Function

#End Region

#Region " Factory Methods "

    Friend Shared Function NewPresetMapChannels() As PresetMapChannels

        Return New PresetMapChannels

    End Function

    Friend Shared Function GetPresetMapChannels(ByVal dr As Csla.Data.SafeDataReader) As PresetMapChannels

        Dim PresetMapChannels As PresetMapChannels = New PresetMapChannels
        PresetMapChannels.Fetch(dr)
        Return PresetMapChannels

    End Function

    ''' <summary>
    ''' Marking the collection as a child means it is saved through its parent's call to Update, not
    ''' on its own.
    ''' </summary>
    Private Sub New()

        MarkAsChild()

    End Sub

#End Region

#Region " Data Access "

    ''' <summary>
    ''' Consumes every remaining reader row, one assignment per row. The columns must follow the
    ''' order PresetMapChannel.Fetch reads.
    ''' </summary>
    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)

        Do While dr.Read()
            List.Add(PresetMapChannel.GetPresetMapChannel(dr))
        Loop

    End Sub

    ''' <summary>
    ''' Deletes run first. If a preset is removed and then assigned again, its old row goes before
    ''' the new one is inserted; in the reverse order the delete, which matches both IDs, would also
    ''' remove the new row. Clearing deletedList keeps a later save from deleting again. Each child
    ''' opens its own connection with no shared transaction, so a failure partway leaves earlier
    ''' changes written.
    ''' </summary>
    Friend Sub Update(ByVal PresetMap As PresetMap)

        Dim PresetMapChannel As PresetMapChannel

        For Each PresetMapChannel In deletedList
            PresetMapChannel.Update(PresetMap)
        Next
        deletedList.Clear()

        For Each PresetMapChannel In List
            PresetMapChannel.Update(PresetMap)
        Next

    End Sub

#End Region

End Class

#End Region

''' <summary>
''' Base for preset-map child objects. Its constructor marks each subclass instance as a child.
''' </summary>
<Serializable()> _
Public MustInherit Class PresetMapCommon : Inherits BusinessBase

#Region " Constructors "

    Protected Sub New()

        MarkAsChild()

    End Sub

#End Region

End Class

''' <summary>
''' One preset message of a transceiver, created and saved as a child of PresetMessages.
''' </summary>
<Serializable()> _
Public Class PresetMessage : Inherits BusinessBase

#Region " Constants "

    ''' <summary>
    ''' Upper bound on Message length. It is enforced as a broken rule, not by rejecting the value.
    ''' </summary>
    Public Const MESSAGE_LENGTH_MAXSIZE As Integer = 90

#End Region

#Region " Business Methods "

    Private m_ID As Guid = Guid.NewGuid
    Private m_TransceiverID As Integer
    Private m_Message As String = String.Empty

    Public ReadOnly Property ID() As Guid
        Get
            Return m_ID
        End Get
    End Property

    Public ReadOnly Property TransceiverID() As Integer
        Get
            Return m_TransceiverID
        End Get
    End Property

    ''' <summary>
    ''' Runs only when the value changes. The rule breaks when the length exceeds 90: 90 characters
    ''' stays valid and 91 breaks it. The text is stored and the object marked dirty either way. Len
    ''' of Nothing is 0, so Nothing passes.
    ''' </summary>
    Public Property Message() As String
        Get
            Return m_Message
        End Get
        Set(ByVal Value As String)
            If Not m_Message = Value Then
                BrokenRules.Assert("PresetMessage", _
                    String.Format("Message cannot be longer than {0} characters", MESSAGE_LENGTH_MAXSIZE), _
                    Len(Value) > MESSAGE_LENGTH_MAXSIZE _
                )
                m_Message = Value
                MarkDirty()
            End If
        End Set
    End Property

    Public Overrides Function ToString() As String

        Return String.Format("Transceiver ID {0}, Message ID {1} - {2}", _
            m_TransceiverID, _
            m_ID, _
            m_Message _
        )

    End Function


    ''' <summary>
    ''' Equality and hash both use the ID only.
    ''' </summary>
    Public Function Equals(ByVal Message As PresetMessage) As Boolean

        Return m_ID.Equals(Message.ID)

    End Function

    Public Overrides Function GetHashCode() As Integer

        Return m_ID.GetHashCode()

    End Function

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' The new message gets a fresh ID and starts out new, so Update inserts it with that ID.
    ''' </summary>
    Friend Shared Function NewPresetMessage(ByVal TransceiverID As Integer) As PresetMessage

        Return New PresetMessage(TransceiverID)

    End Function

    Friend Shared Function GetPresetMessage(ByVal dr As Csla.Data.SafeDataReader) As PresetMessage

        Dim PresetMessage As PresetMessage = New PresetMessage
        PresetMessage.Fetch(dr)
        Return PresetMessage

    End Function

    ''' <summary>
    ''' Chains to the parameterless constructor first, so the object is marked as a child before its
    ''' fields are set.
    ''' </summary>
    Private Sub New(ByVal TransceiverID As Integer)

        Me.New()
        m_ID = Guid.NewGuid
        m_TransceiverID = TransceiverID
        m_Message = String.Empty

    End Sub

    Private Sub New()
        ' prevent direct creation
        MarkAsChild()
    End Sub

#End Region

#Region " Data Access "

    ''' <summary>
    ''' Columns 0-2 must be ID, TransceiverID and Message. MarkOld makes a later Update run the
    ''' UPDATE statement instead of the insert.
    ''' </summary>
    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)

        With dr
            m_ID = .GetGuid(0)
            m_TransceiverID = .GetInt32(1)
            m_Message = .GetString(2)
        End With

        MarkOld()

    End Sub

#Region " SQL Statements "

    Private Const SQL_SELECT_PRESET_MSGS As String = _
        "SELECT p.ID, p.TransceiverID, p.Message FROM PresetMessages AS p WHERE p.TransceiverID = ? ; "

    ''' <summary>
    ''' The placeholders are bound by position, so Update adds ID, TransceiverID and Message in that
    ''' order.
    ''' </summary>
    Private Const SQL_INSERT_PRESET_MSGS As String = _
        "INSERT INTO PresetMessages (ID, TransceiverID, Message) VALUES ( [ID], [TransceiverID], [Message] ) ;"

    ''' <summary>
    ''' The first ? is the message and the second the ID, which is why Update adds Message before
    ''' ID.
    ''' </summary>
    Private Const SQL_UPDATE_PRESET_MSGS As String = _
        "UPDATE PresetMessages AS p SET p.Message = ? WHERE p.ID = ? ;"

    Private Const SQL_DELETE_PRESET_MSGS As String = _
        "PARAMETERS [ID] guid; " & _
        "DELETE FROM PresetMessages AS p WHERE p.ID = [ID]; "

#End Region

    ''' <summary>
    ''' Follows the same rules as PresetMapChannel.Update, except that a stored, changed message is
    ''' rewritten with the UPDATE statement instead of throwing. TransceiverID and ConnectionString
    ''' come from the parent collection passed in, not from this object. An untouched message
    ''' returns at the IsDirty check without opening a connection.
    ''' </summary>
    Friend Sub Update(ByVal Messages As PresetMessages)

        If Not IsDirty Then
            Return
        End If

        Dim cn As OleDbConnection = New OleDbConnection(Messages.ConnectionString)
        cn.Open()
        Try
            Dim cm As OleDbCommand = New OleDbCommand
            With cm
                .Connection = cn
                .CommandType = CommandType.Text
                If IsDeleted Then
                    If Not IsNew Then
                        .CommandText = SQL_DELETE_PRESET_MSGS
                        .Parameters.Add("[ID]", m_ID)
                        .ExecuteNonQuery()
                        MarkNew()
                    End If
                Else
                    If IsNew Then
                        .CommandText = SQL_INSERT_PRESET_MSGS
                        .Parameters.Add("[ID]", m_ID)
                        .Parameters.Add("[TransceiverID]", Messages.TransceiverID)
                        .Parameters.Add("[Message]", m_Message)
                    Else
                        .CommandText = SQL_UPDATE_PRESET_MSGS
                        .Parameters.Add("[Message]", Message)
                        .Parameters.Add("[ID]", m_ID)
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

''' <summary>
''' Root collection of one transceiver's preset messages, loaded, saved and deleted through the data
''' portal.
''' </summary>
<Serializable()> _
Public Class PresetMessages : Inherits BusinessCollectionBase

#Region " Constants "

    ''' <summary>
    ''' Add refuses a 21st live message. Removed items don't count, since the check reads
    ''' List.Count.
    ''' </summary>
    Private Const MAX_ENTRIES As Integer = 20

#End Region

#Region " Business Methods "

    ''' <summary>
    ''' Set by the constructor for a new collection and by DataPortal_Fetch for a loaded one. Add
    ''' and each child's Update read these values.
    ''' </summary>
    Private m_TransceiverID As Integer
    Private m_ConnectionString As String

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

    Default Public ReadOnly Property Item(ByVal index As Integer) As PresetMessage
        Get
            Return CType(List(index), PresetMessage)
        End Get
    End Property

    ''' <summary>
    ''' Example: with 20 live items the call throws ApplicationException and adds nothing. With 19
    ''' it appends a new message stamped with this collection's transceiver ID.
    ''' </summary>
    Public Function Add() As PresetMessage

        If List.Count >= MAX_ENTRIES Then
            Throw New ApplicationException("Preset Messages collection is already full")
        End If

        Dim PresetMessage As PresetMessage = PresetMessage.NewPresetMessage(m_TransceiverID)
        List.Add(PresetMessage)
        Return PresetMessage

    End Function

    Public Sub Remove(ByVal child As PresetMessage)

        List.Remove(child)

    End Sub

    Public Function Contains(ByVal Message As PresetMessage) As Boolean

        Dim PresetMessage As PresetMessage
        For Each PresetMessage In List
            If PresetMessage.Equals(Message) Then
                Return True
            End If
        Next
        Return False

    End Function

    Public Function ContainsDeleted(ByVal Message As PresetMessage) As Boolean

        Dim PresetMessage As PresetMessage
        For Each PresetMessage In deletedList
            If PresetMessage.Equals(Message) Then
                Return True
            End If
        Next
        Return False

    End Function

    Public Function Contains(ByVal ID As Guid) As Boolean

        Dim PresetMessage As PresetMessage
        For Each PresetMessage In List
            If PresetMessage.ID.Equals(ID) Then
                Return True
            End If
        Next
        Return False

    End Function

    Public Function ContainsDeleted(ByVal ID As Guid) As Boolean

        Dim PresetMessage As PresetMessage
        For Each PresetMessage In deletedList
            If PresetMessage.ID.Equals(ID) Then
                Return True
            End If
        Next
        Return False

    End Function

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Builds an empty collection in memory without touching the database. GetPresetMessages below
    ''' loads one through DataPortal_Fetch.
    ''' </summary>
    Public Shared Function NewPresetMessages( _
        ByVal TransceiverID As Integer, _
        ByVal ConnectionString As String _
    ) As PresetMessages

        Return New PresetMessages(TransceiverID, ConnectionString)

    End Function

    Public Shared Function GetPresetMessages( _
        ByVal TransceiverID As Integer, _
        ByVal ConnectionString As String _
    ) As PresetMessages

        Return CType(DataPortal.Fetch(New Criteria(TransceiverID, ConnectionString)), PresetMessages)

    End Function

    Public Shared Sub DeletePresetMessages( _
        ByVal TransceiverID As Integer, _
        ByVal ConnectionString As String _
    )

        DataPortal.Delete(New Criteria(TransceiverID, ConnectionString))

    End Sub

    Private Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
        m_TransceiverID = TransceiverID
        m_ConnectionString = ConnectionString
    End Sub

    Private Sub New()
        ' prevent direct creation
    End Sub

#End Region

#Region " Data Access "

    <Serializable()> _
    Private Class Criteria

        Public TransceiverID As Integer
        Public ConnectionString As String
        Public MessageID As String

        Public Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)

            Me.TransceiverID = TransceiverID
            Me.ConnectionString = ConnectionString

        End Sub

    End Class

#Region " SQL Statements "

    ''' <summary>
    ''' Sorted by message text. The ? receives the transceiver ID by position.
    ''' </summary>
    Private Const SQL_SELECT_PRESET_MSGS As String = _
        "SELECT p.ID, p.TransceiverID, p.Message FROM PresetMessages AS p WHERE p.TransceiverID = ? ORDER BY p.Message ASC; "

    Private Const SQL_INSERT_PRESET_MSGS As String = _
        "INSERT INTO PresetMessages (TransceiverID, Message) VALUES([TransceiverID], [Message]);"

    Private Const SQL_UPDATE_PRESET_MSGS As String = _
        "UPDATE PresetMessages AS p SET p.Message = ? WHERE p.ID = ? ;"

    ''' <summary>
    ''' Removes all messages of the transceiver, not a single message by ID.
    ''' </summary>
    Private Const SQL_DELETE_PRESET_MSGS As String = _
        "PARAMETERS [TransceiverID] Long; " & _
        "DELETE FROM PresetMessages AS p WHERE p.TransceiverID = [TransceiverID]; "

#End Region

    ''' <summary>
    ''' The select runs inside a ReadCommitted transaction. Any failure, including one while reading
    ''' a row, rolls back and rethrows, and the outer Finally closes the connection. The transceiver
    ''' ID and connection string are copied into the collection here, so Add and Update work on a
    ''' fetched list. MAX_ENTRIES isn't checked while loading.
    ''' </summary>
    Protected Overrides Sub DataPortal_Fetch(ByVal Criteria As Object)

        Dim crit As Criteria = CType(Criteria, Criteria)

        Dim cn As OleDbConnection = New OleDbConnection(crit.ConnectionString)
        Dim cm As OleDbCommand = New OleDbCommand
        cn.Open()

        Try

            Dim tr As OleDbTransaction = _
                cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Try

                With cm
                    .Connection = cn
                    .Transaction = tr
                    .CommandType = CommandType.Text
                    .CommandText = SQL_SELECT_PRESET_MSGS

                    .Parameters.Add("[TransceiverID]", crit.TransceiverID)
                    m_TransceiverID = crit.TransceiverID
                    m_ConnectionString = crit.ConnectionString

                    Dim dr As Csla.Data.SafeDataReader = _
                        New Csla.Data.SafeDataReader(.ExecuteReader)

                    Try

                        Do While dr.Read()
                            List.Add(PresetMessage.GetPresetMessage(dr))
                        Loop

                    Finally

                        dr.Close()

                    End Try

                End With

                tr.Commit()

            Catch ex As Exception

                tr.Rollback()
                Throw ex

            End Try

        Finally

            cn.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Removed messages are deleted first, then deletedList is cleared so a second save doesn't
    ''' repeat them. Each live message then inserts or updates itself, and clean messages skip
    ''' themselves. Each child uses its own connection, so no transaction spans the save.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()

        Dim PresetMessage As PresetMessage

        For Each PresetMessage In deletedList
            PresetMessage.Update(Me)
        Next
        deletedList.Clear()

        For Each PresetMessage In List
            PresetMessage.Update(Me)
        Next

    End Sub

    ''' <summary>
    ''' One Serializable transaction wraps the delete-all statement. On failure it rolls back and
    ''' rethrows, and the connection always closes.
    ''' </summary>
    Protected Overrides Sub DataPortal_Delete(ByVal Criteria As Object)

        Dim crit As Criteria = CType(Criteria, Criteria)

        Dim cn As OleDbConnection = New OleDbConnection(crit.ConnectionString)
        Dim cm As OleDbCommand = New OleDbCommand
        cn.Open()

        Dim tr As OleDbTransaction = Nothing

        Try

            Try
                tr = cn.BeginTransaction(IsolationLevel.Serializable)
                With cm
                    .Connection = cn
                    .Transaction = tr
                    .CommandType = CommandType.Text
                    .CommandText = SQL_DELETE_PRESET_MSGS
                    .Parameters.Add("[TransceiverID]", crit.TransceiverID)
                    .ExecuteNonQuery()
                End With
                tr.Commit()
            Catch ex As Exception
                tr.Rollback()
                Throw ex
            End Try

        Finally

            cn.Close()

        End Try

    End Sub

#End Region

End Class
