Option Strict On
Option Explicit On
Imports DatabaseConfig
Imports System
Imports ADOX

''' <summary>
''' Builds the schema of a new Access database through ADOX. Every private method assumes m_catalog
''' is bound to the file created in CreateNewDatabase, so only that method drives them.
''' </summary>
Public Class ClientDatabaseSchema
#Region "class constants"
#Region "other table names"
    ''' <summary>
    ''' The Channel, ScanTable and ScanTableLabel constants also name columns below, so renaming one
    ''' of those constants renames the matching column too. A renamed table or column only reaches
    ''' files created afterwards.
    ''' </summary>
    Public Const TABLE_PROPERTIES As String = "Properties"
    Public Const TABLE_TRANSCEIVER As String = "Transceiver"
    Public Const TABLE_TRANSCEIVER_STATUS As String = "TransceiverStatus"
    Public Const TABLE_TRANSCEIVER_SETTINGS As String = "TransceiverSettings"
    Public Const TABLE_MENU_LOCK As String = "MenuLock"
    Public Const TABLE_SELFID As String = "SelfId"
    Public Const TABLE_CHANNEL As String = "Channel"
    Public Const TABLE_CHANNEL_LABEL As String = "ChannelLabel"
    Public Const TABLE_ID_BOOK_ENTRY As String = "IDBookEntry"
    Public Const TABLE_PHONE_BOOK_ENTRY As String = "PhoneBookEntry"
    Public Const TABLE_SCAN_TABLE As String = "ScanTable"
    Public Const TABLE_SCAN_TABLE_LABEL As String = "ScanTableLabel"
    Public Const TABLE_EXCLUSION_ZONE As String = "ExclusionZone"
#End Region
#Region "table names for ALE"
    ''' <summary>
    ''' Unlike the names above, the ALE table names are private, so code outside this class cannot
    ''' refer to them through this class.
    ''' </summary>
    Private Const TABLE_ALE_SYSTEM_SETTINGS As String = "SystemSettings"
    Private Const TABLE_ALE_SOUNDING_SETTINGS As String = "SoundingSettings"
    Private Const TABLE_ALE_PRESET_MESSAGES As String = "PresetMessages"
    Private Const TABLE_ALE_ADDRESSES As String = "Addresses"
    Private Const TABLE_ALE_PRESET_MAP As String = "PresetMap"
    Private Const TABLE_ALE_CHANNEL_PRESETS As String = "ChannelPresets"
    Private Const TABLE_ALE_PRESET_MAP_CHANNELS As String = "PresetMapChannels"
    Private Const TABLE_ALE_NETWORKS As String = "Networks"
    Private Const TABLE_ALE_NETWORK_ADDRESSES As String = "NetworkAddresses"
#End Region
#End Region
#Region "class vars"
    ''' <summary>
    ''' These hold the values of the last CreateNewDatabase call and are not cleared afterwards.
    ''' </summary>
    Private m_databasePath As String
    Private m_connStr As String
    ''' <summary>
    ''' Bound only while CreateNewDatabase runs. Every private method reads it and needs it attached
    ''' to the file made by Catalog.Create.
    ''' </summary>
    Private m_catalog As Catalog
#End Region

#Region "constuctor"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "public methods"
    ''' <summary>
    ''' Creates the database layout and sets the database back up with 
    ''' an initial connection string.  After the database is created
    ''' the connection string will then change, so it is very important
    ''' to check that the connection string here is the same connection
    ''' string that you will be using to open subsequent connections
    ''' to the database.
    ''' </summary>
    ''' <param name="path">
    ''' Full database path for the database.
    ''' </param>
    ''' <remarks></remarks>
    Public Sub CreateNewDatabase(ByVal path As String)
        ' Tables are created first, in any order, because none refers to another until the keys
        ' are added at the end. Only the creation of the file is guarded. An exception from a
        ' later step is not caught here and reaches the caller, and the tables already appended
        ' stay in the file.
        Dim e As Exception
        'save the database path name for later
        m_databasePath = path
        'setup a connection string...will be changed after creation
        m_connStr = CStr(Database.ConstructConnectionString(m_databasePath))
        'instance the catalog object
        m_catalog = New Catalog
        'create the database
        Try
            ' Catalog.Create makes the database file from the connection string and binds
            ' m_catalog to it, and every later Append writes into this file. It fails if the file
            ' already exists, which lands in the Catch below.
            m_catalog.Create(m_connStr)
        Catch e
            ' Five message boxes appear in turn, each waiting for the user before the next one
            ' shows.
            MsgBox(e.Message)
            MsgBox(e.HelpLink)
            MsgBox(e.InnerException)
            MsgBox(e.Source)
            MsgBox(e.StackTrace)
            ' Leaving here means no table has been created. The method returns normally, so the
            ' caller gets no exception for the failed file and must not assume the schema exists.
            Exit Sub
        End Try
        Try
        'create the new tables
        CreatePropertiesTable()
        CreateTransceiverTable()
        CreateTransceiverStatusTypeTable()
        CreateTransceiverSettingsTypeTable()
        CreateMenuLockTable()
        CreateSelfIDTable()
        CreateChannelTypeTable()
        CreateChannelLabelTypeTable()
        CreateIDBookEntryTypeTable()
        CreatePhoneBookEntryTypeTable()
        CreateExclusionZoneTable()
        CreateScanTable()
        CreateScanTableLabelTypeTable()
        CreateALESystemSettings()
        CreateALESoundingSettings()
        CreateALEPresetMessages()
        CreateALEAddressTable()
        CreateALEPresetMapTable()
        CreateALEPresetMapChannelsTable()
        CreateALEChannelPresetsTable()
        CreateALENetworks()
        CreateALENetworkAddresses()
        ' Relationships are added only after every table exists. CreateSingleRelationship looks
        ' the foreign table up in m_catalog.Tables by name, and each key names a related table
        ' that must already be in the catalog. Moving either call above a table creation call
        ' makes that lookup or append fail.
        CreateRelationships()
        CreateALERelationships()
        Finally
            ' Closing the connection that Catalog.Create opened releases the new file.
            CallByName(m_catalog.ActiveConnection, "Close", CallType.Method)
        End Try
        ' The next call to CreateNewDatabase builds a fresh catalog, so one instance can create
        ' several files one after another.
        m_catalog = Nothing
    End Sub
#End Region
#Region "private methods"
#Region "relationship methods"
    ''' <summary>
    ''' Creates the relationship of ale tables to other tables.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateALERelationships()
        ' Each call ties a foreign column to the primary key of the named table. That key, created
        ' with each table, gives Jet the unique index a related column needs. Relationship names
        ' must not repeat, so a new entry must not reuse a name used here or in
        ' CreateRelationships.
        CreateSingleRelationship(TABLE_ALE_SYSTEM_SETTINGS, "TransceiverAleSystemSettings", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_ALE_SOUNDING_SETTINGS, "TransceiverAleSoundingSettings", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        ' This key lets a delete in Addresses reach a sounding settings row, even though that row
        ' is keyed by TransceiverID. Deleting the address named in AddressID removes the whole
        ' sounding settings row of that transceiver.
        CreateSingleRelationship(TABLE_ALE_SOUNDING_SETTINGS, "AddressAleSoundingSettings", "AddressID", TABLE_ALE_ADDRESSES, "ID")
        CreateSingleRelationship(TABLE_ALE_PRESET_MESSAGES, "TransceiverAlePresetMessages", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_ALE_NETWORK_ADDRESSES, "Addresses_NetworkAddresses", "AddressID", TABLE_ALE_ADDRESSES, "ID")
        CreateSingleRelationship(TABLE_ALE_NETWORK_ADDRESSES, "Networks_NetworkAddresses", "NetworkID", TABLE_ALE_NETWORKS, "ID")
        CreateSingleRelationship(TABLE_ALE_PRESET_MAP_CHANNELS, "PresetMap_PresetMapChannels", "PresetMapID", TABLE_ALE_PRESET_MAP, "ID")
        CreateSingleRelationship(TABLE_ALE_PRESET_MAP_CHANNELS, "ChannelPresets_PresetMapChannels", "ChannelPresetID", TABLE_ALE_CHANNEL_PRESETS, "ID")
        CreateSingleRelationship(TABLE_ALE_CHANNEL_PRESETS, "Channel_ChannelPresets", "ChannelID", TABLE_CHANNEL, "ID")
        CreateSingleRelationship(TABLE_ALE_ADDRESSES, "PresetMap_Addresses", "PresetMapID", TABLE_ALE_PRESET_MAP, "ID")
        CreateSingleRelationship(TABLE_ALE_NETWORKS, "PresetMap_Networks", "PresetMapID", TABLE_ALE_PRESET_MAP, "ID")
        CreateSingleRelationship(TABLE_ALE_CHANNEL_PRESETS, "TransceiverChannelPresets", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_ALE_PRESET_MAP, "TransceiverPresetMap", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_ALE_NETWORKS, "TransceiverNetworks", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_ALE_ADDRESSES, "TransceiverAddresses", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
    End Sub
    ''' <summary>
    ''' Create any relationships not associated with ale.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateRelationships()
        'create foreign keys and relationships
        CreateSingleRelationship(TABLE_ID_BOOK_ENTRY, "TransceiverIDBookEntry", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        ' TransceiverStatus, TransceiverSettings and MenuLock use TransceiverID as their own
        ' primary key. These keys make each one a one-to-one extension of Transceiver: at most one
        ' row per transceiver, and only for an existing transceiver.
        CreateSingleRelationship(TABLE_TRANSCEIVER_STATUS, "TransceiverTransStatus", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_CHANNEL_LABEL, "TransceiverChannelLabel", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_PHONE_BOOK_ENTRY, "TransceiverPhoneBookEntry", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_EXCLUSION_ZONE, "TransceiverExclusionZone", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_SELFID, "TransceiverSelfID", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_CHANNEL, "TransceiverChannel", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_SCAN_TABLE, "TransceiverScanTable", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        ' ScanTable rows depend on both a transceiver and a channel, and deleting either one
        ' removes the row. A null ChannelID or TransceiverID is not checked, because both columns
        ' are created nullable.
        CreateSingleRelationship(TABLE_SCAN_TABLE, "ChannelScanTable", "ChannelID", TABLE_CHANNEL, "ID")
        CreateSingleRelationship(TABLE_TRANSCEIVER_SETTINGS, "Transceiver_TransceiverSettings", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_MENU_LOCK, "Transceiver_MenuLock", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
        CreateSingleRelationship(TABLE_SCAN_TABLE_LABEL, "TransceiverScanTableLabel", "TransceiverID", TABLE_TRANSCEIVER, "TransceiverID")
    End Sub
    ''' <summary>
    ''' universal create relationship function
    ''' </summary>
    Private Sub CreateSingleRelationship(ByVal strForeignTbl As String, ByVal strRelName As String, ByVal strFTKey As String, ByVal strRelatedTbl As String, ByVal strRTKey As String)
        ' Adds a cascading foreign key from strFTKey in strForeignTbl to strRTKey in
        ' strRelatedTbl. Both tables must already be in m_catalog, and strRTKey must be the
        ' primary key column of strRelatedTbl.
        Dim tblForeignTbl As Table
        Dim keyRel As Key
        'setup key object
        keyRel = New Key
        With keyRel
            'name it
            .Name = strRelName
            'set the table
            .RelatedTable = strRelatedTbl
            'set the key type to foreign
            .Type = KeyTypeEnum.adKeyForeign
            'add the related columns
            .Columns.Append(strFTKey, DataTypeEnum.adVarWChar)
            .Columns(strFTKey).RelatedColumn = strRTKey
            'set the update and delete rules
            .DeleteRule = RuleEnum.adRICascade
            .UpdateRule = RuleEnum.adRICascade
        End With
        'create the table object
        tblForeignTbl = New Table
        'assign the foreign key table
        tblForeignTbl = m_catalog.Tables(strForeignTbl)
        'and appending the key to the key collection 
        '  of the foreign key table
        With tblForeignTbl
            ' Appending the key writes the relationship into the file. Jet refuses it if existing
            ' rows break it, but every table is still empty at this point.
            .Keys.Append(keyRel)
        End With
        'destroy key object, if you want you can save the relationship
        'as a public var.
        keyRel = Nothing
        'destroy the table object
        tblForeignTbl = Nothing
    End Sub
#End Region

#Region "table creations ale"
    ''' <summary>
    ''' Creates the network addresses join table for ale.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateALENetworkAddresses()
        ' Join table between Addresses and Networks. The composite key lets an address be in many
        ' networks and a network hold many addresses, but each pair only once. For example, (A,
        ' N1) and (A, N2) can both exist, while a second (A, N1) is rejected.
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name the table
            .Name = TABLE_ALE_NETWORK_ADDRESSES
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called AddressID
        clm = New Column
        With clm
            .Name = "AddressID"
            .Type = DataTypeEnum.adGUID
            ' ParentCatalog binds the column to this database before it is appended, in the same
            ' way as the other key columns in this class.
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_ALE_NETWORK_ADDRESSES).Columns.Append(clm)
        clm = Nothing
        'add a column called NetworkID
        clm = New Column
        With clm
            .Name = "NetworkID"
            .Type = DataTypeEnum.adGUID
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_ALE_NETWORK_ADDRESSES).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key, the primary key is a composite of the
        'address id network id
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_ALE_NETWORK_ADDRESSES
            'add the two fields to this key
            .Columns.Append("AddressID")
            .Columns.Append("NetworkID")
        End With
        'and append the primary key to the network addresses table
        m_catalog.Tables(TABLE_ALE_NETWORK_ADDRESSES).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'now that we have equipped it with a primary key, we will save it
        pk = Nothing
        'now, lets add the correct columns
        CreateTableColumn(tbl, "SlotPosition", DataTypeEnum.adInteger, True)
        'finish off the table object
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' Creates the networks table for ale.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateALENetworks()
        ' PresetMapID and TransceiverID tie each network to a preset map and a transceiver through
        ' CreateALERelationships. Deleting either one removes the network and, through
        ' NetworkAddresses, all of its memberships.
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name the table
            .Name = TABLE_ALE_NETWORKS
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called ID
        clm = New Column
        With clm
            .Name = "ID"
            ' This GUID primary key has no AutoIncrement. The same holds in Addresses, PresetMap,
            ' ChannelPresets and PresetMessages, so nothing in this schema assigns ID and every
            ' insert must supply it.
            .Type = DataTypeEnum.adGUID
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_ALE_NETWORKS).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_ALE_NETWORKS
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the networks table
        m_catalog.Tables(TABLE_ALE_NETWORKS).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'now that we have equipped it with a primary key, we will save it
        pk = Nothing
        'now, lets add the correct columns
        CreateTableColumn(tbl, "Alias", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "Address", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "NetworkSlotPad", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "PresetMapID", DataTypeEnum.adGUID, True)
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, True)
        'finish off our table object
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' Creates the channel presets table for ale.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateALEChannelPresetsTable()
        ' ChannelID is an Integer to match Channel.ID, its related column. A channel preset is
        ' removed when its channel or its transceiver is deleted, and its PresetMapChannels rows
        ' go with it.
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name the table
            .Name = TABLE_ALE_CHANNEL_PRESETS
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called ID
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adGUID
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_ALE_CHANNEL_PRESETS).Columns.Append(clm)
        clm = Nothing
        'create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_ALE_CHANNEL_PRESETS
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the presets channel table
        m_catalog.Tables(TABLE_ALE_CHANNEL_PRESETS).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'now that we have equipped it with a primary key, we will save it
        pk = Nothing
        'now, lets add the correct columns
        CreateTableColumn(tbl, "ChannelID", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AddressID", DataTypeEnum.adGUID, True)
        CreateTableColumn(tbl, "Sounding", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SoundingInterval", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "NextSound", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AutomaticResponse", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, True)
        'finish off our table object
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' Creates the preset map channels table for ale.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateALEPresetMapChannelsTable()
        ' The composite key means a channel preset appears at most once in a given preset map.
        ' Deleting the map or the preset removes the pairing.
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name the table
            .Name = TABLE_ALE_PRESET_MAP_CHANNELS
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called preset map id
        clm = New Column
        With clm
            .Name = "PresetMapID"
            .Type = DataTypeEnum.adGUID
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_ALE_PRESET_MAP_CHANNELS).Columns.Append(clm)
        clm = Nothing
        'add a column called channel preset id
        clm = New Column
        With clm
            .Name = "ChannelPresetID"
            .Type = DataTypeEnum.adGUID
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_ALE_PRESET_MAP_CHANNELS).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key, the primary key is a composite of the
        'preset map id and the channel preset id
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_ALE_PRESET_MAP_CHANNELS
            'add the two fields to this key
            .Columns.Append("PresetMapID")
            .Columns.Append("ChannelPresetID")
        End With
        'and append the primary key to the preset map channels table
        m_catalog.Tables(TABLE_ALE_PRESET_MAP_CHANNELS).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'now that we have equipped it with a primary key, we will save it
        pk = Nothing
        'this table does not require any additional columns
        'so set the object to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' Creates the preset map table for ale.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateALEPresetMapTable()
        ' Addresses, Networks and PresetMapChannels all refer to this table, so deleting a preset
        ' map cascades to all three.
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it
            .Name = TABLE_ALE_PRESET_MAP
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called id
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adGUID
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_ALE_PRESET_MAP).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_ALE_PRESET_MAP
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the preset map table
        m_catalog.Tables(TABLE_ALE_PRESET_MAP).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'now that we have equipped it with a primary key, we will save it
        pk = Nothing
        'now, lets add the correct columns
        CreateTableColumn(tbl, "Alias", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, True)
        'we are done with the table object set it to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' Creates the preset messages table for ale.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateALEPresetMessages()
        ' TransceiverID is required here, unlike the other ALE tables that carry it as a plain
        ' column. Every message must therefore belong to a transceiver.
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it
            .Name = TABLE_ALE_PRESET_MESSAGES
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called id
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adGUID
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_ALE_PRESET_MESSAGES).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_ALE_PRESET_MESSAGES
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the preset messages table
        m_catalog.Tables(TABLE_ALE_PRESET_MESSAGES).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'now that we have equipped it with a primary key, we will save it
        pk = Nothing
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, False)
        CreateTableColumn(tbl, "Message", DataTypeEnum.adVarWChar, True)
        'finish off the table object
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' Creates the address table.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateALEAddressTable()
        ' A delete in Transceiver or PresetMap reaches an address row. Deleting the address then
        ' removes its NetworkAddresses rows and any SoundingSettings row that names it.
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it
            .Name = TABLE_ALE_ADDRESSES
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called id
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adGUID
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_ALE_ADDRESSES).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_ALE_ADDRESSES
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the addresses table
        m_catalog.Tables(TABLE_ALE_ADDRESSES).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'now that we have equipped it with a primary key, we will save it
        pk = Nothing
        'now, lets add the correct columns
        CreateTableColumn(tbl, "Alias", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "Address", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "AddressTypeID", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "TuneTime", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "WaitForReplyTime", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "PresetMapID", DataTypeEnum.adGUID, True)
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, True)
        'finish off the table
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' Creates the system settings table for ALE, which includes most instrinsic
    ''' data needed for an ale radio.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateALESystemSettings()
        ' TransceiverID is the primary key, so a transceiver has at most one row here. The key
        ' from CreateALERelationships means that row can only exist for an existing transceiver.
        ' The value is not generated here; it has to match a Transceiver row.
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it
            .Name = TABLE_ALE_SYSTEM_SETTINGS
        End With
        m_catalog.Tables.Append(tbl)
        'create the unique key...this table is a one to one
        'relationship with the transceiver table
        clm = New Column
        With clm
            .Name = "TransceiverID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_ALE_SYSTEM_SETTINGS).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_ALE_SYSTEM_SETTINGS
            'add the field to this key
            .Columns.Append("TransceiverID")
        End With
        'and append the primary key to the system settings table
        m_catalog.Tables(TABLE_ALE_SYSTEM_SETTINGS).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'now that we have equipped it with a primary key, we will save it
        pk = Nothing
        'now, lets add the correct columns
        CreateTableColumn(tbl, "ScanRate", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ActivityTimeout", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "RetriesPerScanField", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "CallRetryLimit", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AutomaticTransmit", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ListenTime", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AcceptAnyCall", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AcceptAllCall", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AcceptWildcardCall", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ScanningCallLength", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "LQAExchange", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "LQAExchangeMode", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "LQADecayRate", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "LQAAveraging", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SinadVsBER", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SinadThreshold", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "BERThreshold", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "GlobalAutomaticResponse", DataTypeEnum.adInteger, True)
        ' This column takes its name from TABLE_SCAN_TABLE, so it is called ScanTable, and it
        ' holds a GUID.
        CreateTableColumn(tbl, TABLE_SCAN_TABLE, DataTypeEnum.adGUID, True)
        'finish off the table
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' Creates the sounding settings table for ale.  The sounding settings contain
    ''' information that the transceiver holds onto while it soundings.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateALESoundingSettings()
        ' TransceiverID is the primary key, so each transceiver has at most one sounding settings
        ' row. That row is removed when either its transceiver or the address in AddressID is
        ' deleted.
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it
            .Name = TABLE_ALE_SOUNDING_SETTINGS
        End With
        m_catalog.Tables.Append(tbl)
        'create the unique key...this table is a one to one
        'relationship with the transceiver table
        clm = New Column
        With clm
            .Name = "TransceiverID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_ALE_SOUNDING_SETTINGS).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_ALE_SOUNDING_SETTINGS
            'add the field to this key
            .Columns.Append("TransceiverID")
        End With
        'and append the primary key to the sounding settings table
        m_catalog.Tables(TABLE_ALE_SOUNDING_SETTINGS).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'now that we have equipped it with a primary key, we will save it
        pk = Nothing
        'now, lets add the correct columns
        CreateTableColumn(tbl, "SoundingControl", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "TxSoundLength", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AddressID", DataTypeEnum.adGUID, True)
        CreateTableColumn(tbl, "SoundingInterval", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "NextSound", DataTypeEnum.adInteger, True)
        'finish off the table object
        tbl = Nothing
    End Sub
#End Region

#Region "create other tables non ale"
    ''' <summary>
    ''' Properties has no relationships, so no cascade from the transceiver data ever touches it.
    ''' </summary>
    Private Sub CreatePropertiesTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_PROPERTIES
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called ID which is of data type integer
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
            ' Properties holds provider-specific settings and can only be reached once
            ' ParentCatalog is set on the line above; without it this line fails. AutoIncrement
            ' makes Jet assign ID on insert, so callers need not supply it.
            .Properties("AutoIncrement").Value = True
        End With
        m_catalog.Tables(TABLE_PROPERTIES).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_PROPERTIES
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the properties table
        m_catalog.Tables(TABLE_PROPERTIES).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our properties table
        CreateTableColumn(tbl, "Version", DataTypeEnum.adDouble, True)
        'you're finished with the table object, set it to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' Root of the schema. Every other table except Properties refers to TransceiverID, either
    ''' directly or through another table. Deleting a transceiver therefore removes all rows tied to
    ''' it across the file.
    ''' </summary>
    Private Sub CreateTransceiverTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_TRANSCEIVER
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called TransceiverID which is of data type integer
        clm = New Column
        With clm
            .Name = "TransceiverID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
            ' Jet assigns TransceiverID on insert. The one-to-one tables reuse this value as their
            ' own key instead of generating one.
            .Properties("AutoIncrement").Value = True
        End With
        m_catalog.Tables(TABLE_TRANSCEIVER).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_TRANSCEIVER
            'add the field to this key
            .Columns.Append("TransceiverID")
        End With
        'and append the primary key to the transceiver table
        m_catalog.Tables(TABLE_TRANSCEIVER).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our transceiver table
        CreateTableColumn(tbl, "ClientName", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "ContactName", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "EmailAddress", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "PhoneNumber", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "FaxNumber", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "ProductionSerialNumber", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "KillPassword", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "TransceiverModel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelfIDINT4", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelfIDINT6", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelfIDOEM4", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelfIDOEM6", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "OEMPrivacyKey", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "MMSI_ID", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "TransceiverLocked", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "ScramblerCode", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "HoppingCode", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "PowerOnPin", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ServiceEntryPin", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "DateCreated", DataTypeEnum.adDate, True)
        CreateTableColumn(tbl, "DateModified", DataTypeEnum.adDate, True)
        'you're finished with the table object, set it to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' TransceiverID is nullable here, so a label row may exist without a transceiver. When it is
    ''' set, it must match an existing one.
    ''' </summary>
    Private Sub CreateScanTableLabelTypeTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_SCAN_TABLE_LABEL
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called ID which is of data type integer
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
            .Properties("AutoIncrement").Value = True
        End With
        m_catalog.Tables(TABLE_SCAN_TABLE_LABEL).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_SCAN_TABLE_LABEL
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the scan table label table
        m_catalog.Tables(TABLE_SCAN_TABLE_LABEL).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our scan table label table
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ScanTableNumber", DataTypeEnum.adInteger, True)
        ' This column takes its name from TABLE_SCAN_TABLE_LABEL, the same as its table, so
        ' renaming that constant renames both.
        CreateTableColumn(tbl, TABLE_SCAN_TABLE_LABEL, DataTypeEnum.adVarWChar, True)
        'you're finished with the table object, set it to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' TransceiverID is the primary key and is not generated here, so each transceiver has at most
    ''' one status row, and its key value comes from Transceiver.
    ''' </summary>
    Private Sub CreateTransceiverStatusTypeTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_TRANSCEIVER_STATUS
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called TransceiverID which is of data type integer
        clm = New Column
        With clm
            .Name = "TransceiverID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_TRANSCEIVER_STATUS).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_TRANSCEIVER_STATUS
            'add the field to this key
            .Columns.Append("TransceiverID")
        End With
        'and append the primary key to the transceiver status table
        m_catalog.Tables(TABLE_TRANSCEIVER_STATUS).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our transceiver status table
        CreateTableColumn(tbl, TABLE_CHANNEL, DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "Volume", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "LastSelcall_ID", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "DebugMode", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "PinLockStartTime", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "PinRetry", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ProgrammedChannels", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ProgrammedLabels", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ProgrammedIDs", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ProgrammedPhoneNumbers", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "UnreadSelcalls", DataTypeEnum.adBoolean, False)
        'you're finished with the table object, set it to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' TransceiverID is the primary key, so each transceiver has at most one menu lock row; its
    ''' value has to match a Transceiver row.
    ''' </summary>
    Private Sub CreateMenuLockTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_MENU_LOCK
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called TransceiverID which is of data type integer
        clm = New Column
        With clm
            .Name = "TransceiverID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_MENU_LOCK).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_MENU_LOCK
            'add the field to this key
            .Columns.Append("TransceiverID")
        End With
        'and append the primary key to the menu lock table
        m_catalog.Tables(TABLE_MENU_LOCK).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our menu lock table
        CreateTableColumn(tbl, "MenuLock_ProgramMenu_RxFreq", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProgramMenu_TxFreq", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProgramMenu_ChannelLabel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProgramMenu_OperatingMode", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProgramMenu_PowerSetting", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProgramMenu_AntennaSocket", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProgramMenu_SelcallFormat", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_StandardMenu_DisplayOptions", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_StandardMenu_CallHistory", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_StandardMenu_AddressBooks", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_General_MicKeys", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_General_TxOverBeep", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_General_TransmitTimeout", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_General_ChannelLabels", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_General_BiteTest", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_General_OptionInstallation", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_General_HoppingPin", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_General_UploadPack", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanTables_Table1", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanTables_Table2", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanTables_Table3", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanTables_Table4", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanTables_Table5", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanTables_Table6", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanTables_Table7", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanTables_Table8", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanTables_AddEntry", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanTables_ChangeLabel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanSettings_ScanRate", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanSettings_ScanDwell", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanSettings_ScanResumeTime", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_ScanSettings_ScanSelect", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_SelcallSettings_SelcallID1", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_SelcallSettings_SelcallID2", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_SelcallSettings_SixDigitID", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_SelcallSettings_MMSI", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_SelcallSettings_Alarm", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_SelcallSettings_SelAudioInTx", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_SelcallSettings_Preamble", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_SelcallSettings_TxcvrLock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_SelcallSettings_OEMPrivacyKey", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_AudioSettings_ScramblerCode", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_AudioSettings_AudioBandwidth", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_AudioSettings_BeepLevel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_AudioSettings_RxConfig", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_AudioSettings_TxConfig", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_AudioSettings_LineAudio", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_AudioSettings_NoiseReduction", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_MuteSettings_SyllabicMuteSensitivityLevel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_MuteSettings_SignalStrengthMuteLevel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_RfSettings_OptionalIfFilter", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_RfSettings_RxPreamp", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_RfSettings_ClarifyRange", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_RfSettings_NoiseBlanker", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_RfSettings_PowerLevel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_IOSettings_RS232Out", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_IOSettings_ExtAlarmType", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_IOSettings_AntennaType", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_IOSettings_GPS", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_IOSettings_LineOutLevel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MenuLock_ProtectedMenu_IOSettings_LineInLevel", DataTypeEnum.adInteger, True)
        'you're finished with the table object, set it to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' TransceiverID is the primary key, so each transceiver has at most one settings row; its
    ''' value has to match a Transceiver row.
    ''' </summary>
    Private Sub CreateTransceiverSettingsTypeTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_TRANSCEIVER_SETTINGS
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called TransceiverID which is of data type integer
        clm = New Column
        With clm
            .Name = "TransceiverID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
        End With
        m_catalog.Tables(TABLE_TRANSCEIVER_SETTINGS).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_TRANSCEIVER_SETTINGS
            'add the field to this key
            .Columns.Append("TransceiverID")
        End With
        'and append the primary key to the transceiver settings table
        m_catalog.Tables(TABLE_TRANSCEIVER_SETTINGS).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our transceiver settings table
        CreateTableColumn(tbl, "SecureMode", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "AudioMute", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SSLMute", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MuteState", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelAudioInTx", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AudioBW", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "LineOutLevel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "LineInLevel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "TXPower", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "NoiseBlanker", DataTypeEnum.adInteger, False)
        CreateTableColumn(tbl, "SpecialModes", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "Scanning", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "SCallAll", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "SCallGroup", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "SCallSubgroup", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "NarrowFilter", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "NFilterState", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "Preamp", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "BackLightLevel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "BacklightTimeout", DataTypeEnum.adInteger, True)
        ' This Integer column takes its name from TABLE_SCAN_TABLE, so renaming that constant
        ' renames this column.
        CreateTableColumn(tbl, TABLE_SCAN_TABLE, DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AFSKMode", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "PTTOverNoise", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "ALEEnabled", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "Antenna2", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "Emergency", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "OEMPrivacyKey", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "MicFunction", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "RS232Out", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "BeepState", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "GPSState", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "GPSEnabled", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "PTT_Timeout", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "RxConfiguration", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "TxConfiguration", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "TXProgramming", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "PreProgrammed", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "AntennaType", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ClarifyLimit", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelcallType", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ExternalAlarm", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "ExtAlarmType", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "RS232Control", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "USBLock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "LSBLock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AMLock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "CWLock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "FSKLock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SSLMuteLock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AudMuteLock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelMuteLock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelHistInPtr", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelHistOutPtr", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ScanRate", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ScanDwell", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "LastMMSIID", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelcallPreamble", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ScanResume", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "PinEnabled", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "LineAudioFollowsMute", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "NoiseReductionLevel", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "NoiseReductionEnabled", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "FreqScrollUpper", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "FreqScrollLower", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "FreqScrollStep", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "FreqScrollRate", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ChanKeylock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ModeKeylock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "MuteKeylock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ScanKeylock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AlarmKeylock", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "RxScrollLock", DataTypeEnum.adInteger, True)
        'you're finished with the table object, set it to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' TransceiverID is required, so a self ID row cannot exist without a transceiver. The key in
    ''' CreateRelationships removes the row when that transceiver is deleted.
    ''' </summary>
    Private Sub CreateSelfIDTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_SELFID
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called ID which is of data type integer
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
            .Properties("AutoIncrement").Value = True
        End With
        m_catalog.Tables(TABLE_SELFID).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_SELFID
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the self id table
        m_catalog.Tables(TABLE_SELFID).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our self id table
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, False)
        CreateTableColumn(tbl, "SelcallID", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "Label", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "SelcallType", DataTypeEnum.adInteger, True)
        'you're finished with the table object, set it to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' Channel is itself a parent, because ScanTable and ChannelPresets refer to its ID. Deleting a
    ''' channel cascades to both, and from ChannelPresets on to PresetMapChannels.
    ''' </summary>
    Private Sub CreateChannelTypeTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_CHANNEL
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called ID which is of data type integer
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
            .Properties("AutoIncrement").Value = True
        End With
        m_catalog.Tables(TABLE_CHANNEL).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_CHANNEL
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the channel table
        m_catalog.Tables(TABLE_CHANNEL).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'add the columns necessary for our Channel table
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, False)
        CreateTableColumn(tbl, "ChannelNumber", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "RXFrequency", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "TXFrequency", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "Mode", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelcallType", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "PowerSelect", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "AntennaSelect", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "EmergencyChannel", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "ModeOverride", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "TxInhibit", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "ChannelValid", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "DuplexChannel", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "PreprogrammedChannel", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "ChannelLabelNumber", DataTypeEnum.adInteger, True)
        'you're finished with the table object, set it to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' TransceiverID is required, so every label belongs to a transceiver and is removed along with
    ''' it.
    ''' </summary>
    Private Sub CreateChannelLabelTypeTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_CHANNEL_LABEL
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called ID which is of data type integer
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
            .Properties("AutoIncrement").Value = True
        End With
        m_catalog.Tables(TABLE_CHANNEL_LABEL).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_CHANNEL_LABEL
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the channel label table
        m_catalog.Tables(TABLE_CHANNEL_LABEL).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our channel label table
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, False)
        CreateTableColumn(tbl, "Label", DataTypeEnum.adVarWChar, True)
        'reached the end of the table object set it to null
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' TransceiverID and SelfID are both required, so every insert must supply both values.
    ''' </summary>
    Private Sub CreateIDBookEntryTypeTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_ID_BOOK_ENTRY
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called ID which is of data type integer
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
            .Properties("AutoIncrement").Value = True
        End With
        m_catalog.Tables(TABLE_ID_BOOK_ENTRY).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_ID_BOOK_ENTRY
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the id book entry table
        m_catalog.Tables(TABLE_ID_BOOK_ENTRY).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our id book entry table
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, False)
        CreateTableColumn(tbl, "Label", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "SelcallID", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "SelfID", DataTypeEnum.adInteger, False)
        CreateTableColumn(tbl, "Fixed", DataTypeEnum.adBoolean, False)
        CreateTableColumn(tbl, "PredialledSelcall", DataTypeEnum.adBoolean, False)
        'you are finished with the table object set it to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' TransceiverID is required, so every phone book entry belongs to a transceiver and is removed
    ''' along with it.
    ''' </summary>
    Private Sub CreatePhoneBookEntryTypeTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_PHONE_BOOK_ENTRY
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called ID which is of data type integer
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
            .Properties("AutoIncrement").Value = True
        End With
        m_catalog.Tables(TABLE_PHONE_BOOK_ENTRY).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_PHONE_BOOK_ENTRY
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the phone book entry table
        m_catalog.Tables(TABLE_PHONE_BOOK_ENTRY).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our phone book entry table
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, False)
        CreateTableColumn(tbl, "Label", DataTypeEnum.adVarWChar, True)
        CreateTableColumn(tbl, "PhoneNumber", DataTypeEnum.adVarWChar, True)
        'you are finished with the table object set it to nothing
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' TransceiverID is nullable, so a zone row may exist without a transceiver. When it is set, it
    ''' must match an existing transceiver.
    ''' </summary>
    Private Sub CreateExclusionZoneTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_EXCLUSION_ZONE
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called ID which is of data type integer
        clm = New Column
        With clm
            .Name = "ID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
            .Properties("AutoIncrement").Value = True
        End With
        m_catalog.Tables(TABLE_EXCLUSION_ZONE).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_EXCLUSION_ZONE
            'add the field to this key
            .Columns.Append("ID")
        End With
        'and append the primary key to the exclusion zone table
        m_catalog.Tables(TABLE_EXCLUSION_ZONE).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our exclusion zone table
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "Low", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "High", DataTypeEnum.adInteger, True)
        'you are finished with the table object set it to nothing
        tbl = Nothing
    End Sub
    Private Sub CreateScanTable()
        Dim tbl As Table
        Dim clm As Column
        Dim pk As Key
        'create the table object still need the database
        tbl = New Table
        With tbl
            'name it 
            .Name = TABLE_SCAN_TABLE
        End With
        m_catalog.Tables.Append(tbl)
        'add a column called ScanTableID which is of data type integer
        clm = New Column
        With clm
            .Name = "ScanTableID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = m_catalog
            ' The key column here is ScanTableID rather than ID. No key in this class refers to
            ' it, because both relationships on this table start from its ChannelID and
            ' TransceiverID columns.
            .Properties("AutoIncrement").Value = True
        End With
        m_catalog.Tables(TABLE_SCAN_TABLE).Columns.Append(clm)
        clm = Nothing
        'need to create a primary key
        pk = New Key
        With pk
            'name the key
            .Name = "PrimaryKey"
            'make it the primary key
            .Type = KeyTypeEnum.adKeyPrimary
            'attach it to the table
            .RelatedTable = TABLE_SCAN_TABLE
            'add the field to this key
            .Columns.Append("ScanTableID")
        End With
        'and append the primary key to the scan table
        m_catalog.Tables(TABLE_SCAN_TABLE).Keys.Append(pk, KeyTypeEnum.adKeyPrimary)
        'done with the primary key object
        pk = Nothing
        'now add the columns necessary for our scan table
        CreateTableColumn(tbl, "TransceiverID", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ScanTableNumber", DataTypeEnum.adInteger, True)
        CreateTableColumn(tbl, "ChannelID", DataTypeEnum.adInteger, True)
        'you are finished with the table object set it to nothing
        tbl = Nothing
    End Sub
#End Region

#Region "private methods table columns"
    ''' <summary>
    ''' Helper method used to simplify and clean up the table creation code.
    ''' </summary>
    ''' <param name="tbl">
    ''' The table object to which you are adding the column.
    ''' </param>
    ''' <param name="colName">
    ''' The column's name.
    ''' </param>
    ''' <param name="dataType">
    ''' The column's data type.
    ''' </param>
    ''' <param name="nullable">
    ''' true if the column allows nulls, false otherwise.
    ''' </param>
    ''' <remarks></remarks>
    Private Sub CreateTableColumn(ByVal tbl As Table, _
                                  ByVal colName As String, _
                                  ByVal dataType As DataTypeEnum, _
                                  ByVal nullable As Boolean)
        ' Columns added through here get no explicit size or precision, so the provider defaults
        ' apply.
        Dim clm As Column
        'create the new column
        clm = New Column
        With clm
            .Name = colName
            .Type = dataType
            If nullable Then
                .Attributes = ColumnAttributesEnum.adColNullable
            Else
                ' adColFixed leaves out adColNullable, so the column is required and every insert
                ' must give it a value. Jet Yes/No columns hold no null, and every Boolean column
                ' in this class is passed False to match.
                .Attributes = ColumnAttributesEnum.adColFixed
            End If
        End With
        'append the column to the table
        tbl.Columns.Append(clm)
        'get rid of the temp col variable
        clm = Nothing
    End Sub
#End Region
#End Region
End Class
