' Loads, creates, deletes and copies the ALE configuration of a transceiver through business
' objects keyed by transceiver ID and a connection string. GetALEEntry fills the cached list and
' settings fields that the read-only properties expose and that Copy reads from. CreateNewALEEntry
' sets m_TransceiverID, m_PresetMap and m_Address, and AdditionalDefaults reuses them, so it must
' run first on the same instance. Copy rebuilds the source records on the target in dependency
' order: preset maps, networks, addresses and channel presets, then assignments and settings,
' translating each source ID through hashtables of the newly saved target objects.
Imports System.Collections
Imports CSLA
Public Class ALE
    ''' <summary>
    ''' Set only by CreateNewALEEntry and read by AdditionalDefaults, so it stays 0 until
    ''' CreateNewALEEntry runs.
    ''' </summary>
    Dim m_TransceiverID As Integer
    Dim m_AddressList As AddressList = Nothing
    Dim m_NetworkList As NetworkList = Nothing
    Dim m_PresetMapList As PresetMapList = Nothing
    Dim m_ChannelPresetList As ChannelPresetList = Nothing
    Dim m_ChannelList As ChannelList = Nothing
    Dim m_PresetMessages As PresetMessages = Nothing
    Dim m_SystemSettings As SystemSettings = Nothing
    Dim m_SoundingSettings As SoundingSettings = Nothing
    ''' <summary>
    ''' Default self address and default preset map made by CreateNewALEEntry, later linked to by
    ''' AdditionalDefaults.
    ''' </summary>
    Dim m_Address As Address = Nothing
    Dim m_Network As Network = Nothing
    Dim m_PresetMap As PresetMap = Nothing
    Dim m_ChannelPreset As ChannelPreset = Nothing
    ''' <summary>
    ''' Used for every load and create on the source side; Copy writes target records through the
    ''' target's Parent.ConnectionString instead.
    ''' </summary>
    Dim m_ConnString As String = String.Empty

    ''' <summary>
    ''' Raised only by Copy, which reports PercentCompleted in steps of 10 from 10 to 100, each
    ''' paired with a CurrentOperation label.
    ''' </summary>
    Public Event CurrentOperation(ByVal Operation As String)
    Public Event PercentCompleted(ByVal PercentDone As Integer)

    ''' <summary>
    ''' These properties return Nothing until GetALEEntry runs, except SystemSettings and
    ''' SoundingSettings, which CreateNewALEEntry also fills.
    ''' </summary>
    Public ReadOnly Property AddressList() As AddressList
        Get
            Return m_AddressList
        End Get
    End Property

    Public ReadOnly Property NetworkList() As NetworkList
        Get
            Return m_NetworkList
        End Get
    End Property

    Public ReadOnly Property PresetMapList() As PresetMapList
        Get
            Return m_PresetMapList
        End Get
    End Property

    Public ReadOnly Property ChannelPresetList() As ChannelPresetList
        Get
            Return m_ChannelPresetList
        End Get
    End Property

    Public ReadOnly Property ChannelList() As ChannelList
        Get
            Return m_ChannelList
        End Get
    End Property

    Public ReadOnly Property PresetMessages() As PresetMessages
        Get
            Return m_PresetMessages
        End Get
    End Property

    Public ReadOnly Property SystemSettings() As SystemSettings
        Get
            Return m_SystemSettings
        End Get
    End Property

    Public ReadOnly Property SoundingSettings() As SoundingSettings
        Get
            Return m_SoundingSettings
        End Get
    End Property

    Public Sub New(ByVal ConnString As String)
        m_ConnString = ConnString
    End Sub

    ''' <summary>
    ''' Builds a minimal configuration: one preset map, one self address tied to it, and sounding
    ''' and system settings that point back to that address and map.
    ''' </summary>
    Public Sub CreateNewALEEntry(ByVal TransceiverID As Integer)
        m_TransceiverID = TransceiverID
        m_PresetMap = PresetMap.NewPresetMap(TransceiverID, m_ConnString)
        m_PresetMap.Alias = "DEFAULT"
        m_Address = Address.NewAddress(TransceiverID, m_ConnString)
        ' Links are made by ID before anything is saved, so each new object's ID must already be
        ' readable from the New factory.
        m_Address.PresetMapID = m_PresetMap.ID
        m_Address.Alias = "BASESTATION"
        m_Address.Address = "ABC"
        m_Address.AddressType = AddressTypeEnum.Self
        m_Address.TuneTime = 0
        m_Address.WaitForReplyTime = 0
        m_SoundingSettings = SoundingSettings.NewSoundingSettings(TransceiverID, m_ConnString)
        m_SoundingSettings.SoundingAddressID = m_Address.ID
        m_SystemSettings = SystemSettings.NewSystemSettings(TransceiverID, m_ConnString)
        m_SystemSettings.ScanTable = m_PresetMap.ID
        ' Saved in reference order: the map before the address that names it, and both before the
        ' settings that name them.
        m_PresetMap.Save()
        m_Address.Save()
        m_SoundingSettings.Save()
        m_SystemSettings.Save()
    End Sub

    ''' <summary>
    ''' Depends on CreateNewALEEntry having run on this instance; otherwise m_PresetMap and
    ''' m_Address are Nothing and the first member access throws.
    ''' </summary>
    Public Sub AdditionalDefaults()
        Dim NewAddress As Address = Nothing
        NewAddress = Address.NewAddress(m_TransceiverID, m_ConnString)
        NewAddress.PresetMapID = m_PresetMap.ID
        NewAddress.Alias = "FIELDBASE"
        NewAddress.Address = "DEF"
        NewAddress.AddressType = AddressTypeEnum.Other
        NewAddress.TuneTime = 0
        NewAddress.WaitForReplyTime = 5000
        NewAddress.Save()
        m_ChannelPreset = ChannelPreset.NewChannelPreset(m_TransceiverID, m_ConnString)
        ' Uses the first channel of the transceiver; with no channels the Channels(0) index fails
        ' and nothing after the address is created.
        Dim Channels As ChannelList = ChannelList.GetChannelList(m_TransceiverID, m_ConnString)
        m_ChannelPreset.ChannelID = Channels(0).ID
        m_ChannelPreset.SoundingAddressID = m_Address.ID
        m_ChannelPreset.Save()
        ' Adds the new preset to the default map, and the map is saved again so the assignment is
        ' persisted.
        m_PresetMap.Assignments.Assign(m_ChannelPreset)
        m_PresetMap.Save()
    End Sub

    ''' <summary>
    ''' Removes records of each kind by transceiver ID, with addresses and preset maps last, after
    ''' the settings, networks and channel presets that refer to them; the cached fields of this
    ''' instance are left unchanged.
    ''' </summary>
    Public Sub DeleteALEEntry(ByVal TransceiverID As Integer)
        PresetMessages.DeletePresetMessages(TransceiverID, m_ConnString)
        SystemSettings.DeleteSystemSettings(TransceiverID, m_ConnString)
        SoundingSettings.DeleteSoundingSettings(TransceiverID, m_ConnString)
        NetworkList.DeleteNetworkList(TransceiverID, m_ConnString)
        ChannelPresetList.DeleteChannelPresetList(TransceiverID, m_ConnString)
        AddressList.DeleteAddressList(TransceiverID, m_ConnString)
        PresetMapList.DeletePresetMapList(TransceiverID, m_ConnString)
    End Sub

    ''' <summary>
    ''' Replaces all eight cached fields with fresh loads for the given transceiver through
    ''' m_ConnString.
    ''' </summary>
    Public Sub GetALEEntry(ByVal TransceiverID As Integer)
        m_AddressList = AddressList.GetAddressList(TransceiverID, m_ConnString)
        m_NetworkList = NetworkList.GetNetworkList(TransceiverID, m_ConnString)
        m_PresetMapList = PresetMapList.GetPresetMapList(TransceiverID, m_ConnString)
        m_ChannelPresetList = ChannelPresetList.GetChannelPresetList(TransceiverID, m_ConnString)
        m_ChannelList = ChannelList.GetChannelList(TransceiverID, m_ConnString)
        m_PresetMessages = PresetMessages.GetPresetMessages(TransceiverID, m_ConnString)
        m_SystemSettings = SystemSettings.GetSystemSettings(TransceiverID, m_ConnString)
        m_SoundingSettings = SoundingSettings.GetSoundingSettings(TransceiverID, m_ConnString)
    End Sub

    ''' <summary>
    ''' ChannelHashTable maps each source channel ID to the target's BLL.Channel.ChannelInfo; every
    ''' channel used by a source channel preset must be present, or the CType(...).ID lookup hits
    ''' Nothing and the copy aborts. This instance must be built with the source connection string,
    ''' and its cached lists are overwritten with the source data.
    ''' </summary>
    Public Sub Copy(ByVal SourceTransceiver As BLL.Transceiver.TransceiverInfo, ByVal TargetTransceiver As BLL.Transceiver.TransceiverInfo, ByVal ChannelHashTable As Hashtable)
        ' Any failure is rethrown as CopyALEException with only the original message; records
        ' saved before the failure stay saved on the target.
        Try
            Dim TargetAddress As Address
            Dim AddressHash As Hashtable
            Dim TargetChannelPreset As ChannelPreset
            Dim ChannelPresetHash As Hashtable
            Dim TargetNetwork As Network
            Dim NetworkHash As Hashtable
            Dim TargetPresetMap As PresetMap
            Dim PresetMapHash As Hashtable
            Dim iLoop As Integer
            Dim PresetLoop As Integer
            Dim NetworkLoop As Integer
            Dim AddressLoop As Integer
            Dim ChannelLoop As Integer
            Dim PresetMapLoop As Integer
            Dim TempPresetMap As PresetMap
            Dim PresetChannel As PresetMapChannel
            Dim smLoop As Integer
            Dim TempAddress As Address
            Dim AddressAssignment As AddressAssignment

            RaiseEvent CurrentOperation("Copying ALE Configuration")
            RaiseEvent PercentCompleted(10)
            GetALEEntry(SourceTransceiver.TransceiverID)

            RaiseEvent CurrentOperation("Copying Preset Messages")
            RaiseEvent PercentCompleted(20)
            Dim TargetPresetMessages As PresetMessages = Nothing
            Dim NewPresetMessage As PresetMessage = Nothing
            ' Existing target messages are loaded and new ones appended to them, so they are kept,
            ' and copying twice repeats every message.
            TargetPresetMessages = PresetMessages.GetPresetMessages(TargetTransceiver.TransceiverID, TargetTransceiver.Parent.ConnectionString)
            For iLoop = 0 To m_PresetMessages.Count - 1
                NewPresetMessage = TargetPresetMessages.Add()
                NewPresetMessage.Message = m_PresetMessages.Item(iLoop).Message
            Next
            TargetPresetMessages.Save()

            RaiseEvent CurrentOperation("Copying Preset Maps")
            RaiseEvent PercentCompleted(30)
            ' Maps source preset map ID to the saved target PresetMap; later steps use it to remap
            ' network, address and scan table references, and a repeated key would make Add throw.
            PresetMapHash = New Hashtable
            For PresetLoop = 0 To m_PresetMapList.Count - 1
                TargetPresetMap = PresetMap.NewPresetMap(TargetTransceiver.TransceiverID, TargetTransceiver.Parent.ConnectionString)
                TargetPresetMap.Alias = m_PresetMapList.Item(PresetLoop).Alias
                TargetPresetMap.Save()
                PresetMapHash.Add(m_PresetMapList.Item(PresetLoop).ID, TargetPresetMap)
            Next

            RaiseEvent CurrentOperation("Copying Networks")
            RaiseEvent PercentCompleted(40)
            NetworkHash = New Hashtable
            For NetworkLoop = 0 To m_NetworkList.Count - 1
                TargetNetwork = Network.NewNetwork(TargetTransceiver.TransceiverID, TargetTransceiver.Parent.ConnectionString)
                TargetNetwork.Alias = m_NetworkList.Item(NetworkLoop).Alias
                TargetNetwork.Address = m_NetworkList.Item(NetworkLoop).Address
                ' A network whose preset map ID is not a key in PresetMapHash yields Nothing here,
                ' so reading .ID throws.
                TargetNetwork.PresetMapID = CType(PresetMapHash.Item(m_NetworkList.Item(NetworkLoop).PresetMapID), PresetMap).ID
                TargetNetwork.Save()
                NetworkHash.Add(m_NetworkList.Item(NetworkLoop).ID, TargetNetwork)
            Next

            RaiseEvent CurrentOperation("Copying Addresses")
            RaiseEvent PercentCompleted(50)
            AddressHash = New Hashtable
            For AddressLoop = 0 To m_AddressList.Count - 1
                TargetAddress = Address.NewAddress(TargetTransceiver.TransceiverID, TargetTransceiver.Parent.ConnectionString)
                ' Source list items expose the alias as AddressAlias, while the new Address takes
                ' it as Alias.
                TargetAddress.Alias = m_AddressList.Item(AddressLoop).AddressAlias
                TargetAddress.Address = m_AddressList.Item(AddressLoop).Address
                TargetAddress.AddressType = m_AddressList.Item(AddressLoop).AddressType
                TargetAddress.TuneTime = CType(m_AddressList.Item(AddressLoop).TuneTime, Integer)
                TargetAddress.WaitForReplyTime = CType(m_AddressList.Item(AddressLoop).WaitForReplyTime, Integer)
                TargetAddress.PresetMapID = CType(PresetMapHash.Item(m_AddressList.Item(AddressLoop).PresetMapID), PresetMap).ID
                TargetAddress.Save()
                AddressHash.Add(m_AddressList.Item(AddressLoop).ID, TargetAddress)
            Next

            RaiseEvent CurrentOperation("Copying Channel Presets")
            RaiseEvent PercentCompleted(60)
            ChannelPresetHash = New Hashtable
            For ChannelLoop = 0 To m_ChannelPresetList.Count - 1
                TargetChannelPreset = ChannelPreset.NewChannelPreset(TargetTransceiver.TransceiverID, TargetTransceiver.Parent.ConnectionString)
                TargetChannelPreset.ChannelID = CType(ChannelHashTable.Item(m_ChannelPresetList.Item(ChannelLoop).ChannelID), BLL.Channel.ChannelInfo).ID
                ' The channel preset's AddressID from the source list becomes SoundingAddressID on
                ' the target, remapped through AddressHash.
                TargetChannelPreset.SoundingAddressID = CType(AddressHash.Item(m_ChannelPresetList.Item(ChannelLoop).AddressID), Address).ID
                TargetChannelPreset.Sounding = m_ChannelPresetList.Item(ChannelLoop).Sounding
                TargetChannelPreset.SoundingInterval = m_ChannelPresetList.Item(ChannelLoop).SoundingInterval
                TargetChannelPreset.NextSound = m_ChannelPresetList.Item(ChannelLoop).NextSound
                TargetChannelPreset.AutomaticResponse = m_ChannelPresetList.Item(ChannelLoop).AutomaticResponse
                TargetChannelPreset.Save()
                ChannelPresetHash.Add(m_ChannelPresetList.Item(ChannelLoop).ID, TargetChannelPreset)
            Next

            RaiseEvent CurrentOperation("Assigning Channels to Preset Map")
            RaiseEvent PercentCompleted(70)
            For PresetMapLoop = 0 To m_PresetMapList.Count - 1
                ' Assignments are not read from the list items, so each source preset map is
                ' loaded in full from the source connection, and its target twin is found by the
                ' source ID.
                TempPresetMap = PresetMap.GetPresetMap(m_PresetMapList.Item(PresetMapLoop).ID, m_ConnString)
                TargetPresetMap = CType(PresetMapHash.Item(TempPresetMap.ID), PresetMap)
                For Each PresetChannel In TempPresetMap.Assignments
                    ' Each PresetChannel.ID is used as a key into ChannelPresetHash, which holds
                    ' source channel preset IDs; an ID not found gives Nothing to Assign.
                    TargetPresetMap.Assignments.Assign(CType(ChannelPresetHash.Item(PresetChannel.ID), ChannelPreset))
                Next
                TargetPresetMap.Save()
            Next

            RaiseEvent CurrentOperation("Assigning Addresses to Networks")
            RaiseEvent PercentCompleted(80)
            For smLoop = 0 To m_AddressList.Count - 1
                ' The same pattern for network membership: each source address is loaded in full,
                ' and each network link is remapped through NetworkHash with its SlotPosition
                ' kept.
                TempAddress = Address.GetAddress(m_AddressList.Item(smLoop).ID, m_ConnString)
                TargetAddress = CType(AddressHash.Item(TempAddress.ID), Address)
                For Each AddressAssignment In TempAddress.Assignments
                    TargetAddress.Assignments.Assign(CType(NetworkHash.Item(AddressAssignment.NetworkID), Network), AddressAssignment.SlotPosition)
                Next
                TargetAddress.Save()
            Next

            RaiseEvent CurrentOperation("Copying Sounding Settings")
            RaiseEvent PercentCompleted(90)
            ' Declared As Object, so the property assignments below are resolved late, at run
            ' time, rather than checked against SoundingSettings.
            Dim TargetSoundingSettings As Object = SoundingSettings.NewSoundingSettings(TargetTransceiver.TransceiverID, TargetTransceiver.Parent.ConnectionString)
            TargetSoundingSettings.SoundingControl = m_SoundingSettings.SoundingControl
            TargetSoundingSettings.TxSoundLength = m_SoundingSettings.TxSoundLength
            ' The sounding address is remapped to the matching target address; if the source
            ' address is absent from AddressHash, .ID throws.
            TargetSoundingSettings.SoundingAddressID = CType(AddressHash.Item(m_SoundingSettings.SoundingAddressID), Address).ID
            TargetSoundingSettings.SoundingInterval = m_SoundingSettings.SoundingInterval
            TargetSoundingSettings.NextSound = m_SoundingSettings.NextSound
            TargetSoundingSettings.Save()

            RaiseEvent CurrentOperation("Copying System Settings")
            RaiseEvent PercentCompleted(100)
            Dim TargetSystemSettings As SystemSettings = SystemSettings.NewSystemSettings(TargetTransceiver.TransceiverID, TargetTransceiver.Parent.ConnectionString)
            TargetSystemSettings.ScanRate = m_SystemSettings.ScanRate
            ' ScanTable holds a preset map ID, as CreateNewALEEntry sets it, so it is remapped
            ' through PresetMapHash rather than copied.
            TargetSystemSettings.ScanTable = CType(PresetMapHash.Item(m_SystemSettings.ScanTable), PresetMap).ID
            TargetSystemSettings.ActivityTimeout = m_SystemSettings.ActivityTimeout
            TargetSystemSettings.RetriesPerScanField = m_SystemSettings.RetriesPerScanField
            TargetSystemSettings.CallRetryLimit = m_SystemSettings.CallRetryLimit
            TargetSystemSettings.AutomaticTransmit = m_SystemSettings.AutomaticTransmit
            TargetSystemSettings.ListenTime = m_SystemSettings.ListenTime
            TargetSystemSettings.AcceptAnycall = m_SystemSettings.AcceptAnycall
            TargetSystemSettings.AcceptAllcall = m_SystemSettings.AcceptAllcall
            TargetSystemSettings.AcceptWildcardCall = m_SystemSettings.AcceptWildcardCall
            TargetSystemSettings.ScanningCallLength = m_SystemSettings.ScanningCallLength
            TargetSystemSettings.LQAExchange = m_SystemSettings.LQAExchange
            TargetSystemSettings.LQAExchangeMode = m_SystemSettings.LQAExchangeMode
            TargetSystemSettings.LQADecayRate = m_SystemSettings.LQADecayRate
            TargetSystemSettings.LQAAveraging = m_SystemSettings.LQAAveraging
            TargetSystemSettings.BERThreshold = m_SystemSettings.BERThreshold
            TargetSystemSettings.SinadThreshold = m_SystemSettings.SinadThreshold
            TargetSystemSettings.SINADVsBER = m_SystemSettings.SINADVsBER
            TargetSystemSettings.GlobalAutoResponse = m_SystemSettings.GlobalAutoResponse
            TargetSystemSettings.Save()
        Catch ex As Exception
            Throw New CopyALEException(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Thrown only by Copy, wrapping the message of whatever failed during the copy.
    ''' </summary>
    Public Class CopyALEException
        Inherits System.ApplicationException

        Public Sub New(ByRef message As String)
            MyBase.New(message)
        End Sub
    End Class
End Class
