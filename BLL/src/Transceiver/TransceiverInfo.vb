' Wraps one transceiver record held in a DataRow, exposing its columns as typed properties and
' loading its child collections (self IDs, channels, labels, ID and phone books, scan tables,
' settings, menu locks, exclusion zones) on request. Every property setter writes straight into
' the row and raises its own change event plus TransceiverChanged, which the constructor wires to
' notify the owning TransceiverInfoCollection. Copy duplicates the transceiver and all its
' children into another TransceiverInfo, remapping self-ID, channel-label and channel IDs to the
' target's new rows, and reports progress through CurrentOperation and PercentCompleted. Deleting
' a self ID triggers cleanup of every reference to it held by the transceiver and its ID book.
Imports TranProgDataAccess.SystemDB

Namespace BLL.Transceiver
    ''' <summary>
    ''' Business object for one transceiver row; it keeps no copy of the column values, so reads and
    ''' writes always go through m_Row and stay in step with the DataTable the container saves.
    ''' </summary>
    Public Class TransceiverInfo
        Implements System.ComponentModel.IEditableObject
        Implements System.ComponentModel.IDataErrorInfo

#Region " Member Variables "
        ''' <summary>
        ''' Fixed length of the OEM privacy key: OEMPrivacyKey pads shorter keys by repetition and
        ''' truncates longer ones to this many characters.
        ''' </summary>
        Public Const SIZE_OEM_PRIVACY_KEY As Integer = 8
        ''' <summary>
        ''' Marker for "no self ID selected"; the four self-ID properties store it as DBNull in the
        ''' row and return it when the column is DBNull.
        ''' </summary>
        Public Const SELF_ID_NA As Integer = -1
        ''' <summary>
        ''' The child collections below stay Nothing until their Get... method runs, and Copy resets
        ''' them to Nothing when it finishes, so callers must load a collection before reading it.
        ''' </summary>
        Private m_IdBookEntryInfoCollection As BLL.IdBookEntry.IdBookEntryInfoCollection
        Private m_PhoneBookEntryInfoCollection As BLL.PhoneBookEntry.PhoneBookEntryInfoCollection
        Private m_ExclusionZoneInfoCollection As BLL.ExclusionZoneEntry.ExclusionZoneEntryInfoCollection
        Private m_TransceiverSettingsInfoCollection As BLL.TransceiverSettings.TransceiverSettingsInfoCollection
        Private m_ScanTableLabelCollection As BLL.ScanTableLabel.ScanTableLabelInfoCollection
        Private m_ScanTableCollection As ScanTable.ScanTableInfoCollection
        ''' <summary>
        ''' Declared WithEvents, so assigning a new collection (as GetSelfIdEntries does) hooks
        ''' m_SelfIdCollection_ListChanged to it, and assigning Nothing unhooks it.
        ''' </summary>
        Private WithEvents m_SelfIdCollection As BLL.SelfId.SelfIdInfoCollection
        Private m_ChannelCollection As BLL.Channel.ChannelInfoCollection
        Private m_ChannelLabelCollection As BLL.ChannelLabel.ChannelLabelInfoCollection
        Private m_MenuLockCollection As BLL.MenuLock.MenuLockInfoCollection
        ''' <summary>
        ''' The owning collection; OnTransceiverChanged and Delete call into it, and child loads
        ''' take their connection string from it through Parent.
        ''' </summary>
        Private m_Container As TransceiverInfoCollection
        ''' <summary>
        ''' Backing row for every scalar property; nothing is cached outside it.
        ''' </summary>
        Private m_Row As DataRow
#End Region

#Region " Events "
        ''' <summary>
        ''' Progress text and percentage are raised only during Copy and CopyTransceiverAttributes,
        ''' at fixed steps from 10 to 90.
        ''' </summary>
        Public Event CurrentOperation(ByVal Operation As String)
        Public Event PercentCompleted(ByVal PercentDone As Integer)

        Public Event TransceiverIDChanged As EventHandler
        Public Event ClientNameChanged As EventHandler
        Public Event ContactNameChanged As EventHandler
        Public Event EmailAddressChanged As EventHandler
        Public Event PhoneNumberChanged As EventHandler
        Public Event FaxNumberChanged As EventHandler
        Public Event KillPasswordChanged As EventHandler
        Public Event TransceiverModelChanged As EventHandler
        Public Event SerialNumberChanged As EventHandler
        Public Event SelfIDINT4Changed As EventHandler
        Public Event SelfIDINT6Changed As EventHandler
        Public Event SelfIDOEM4Changed As EventHandler
        Public Event SelfIDOEM6Changed As EventHandler
        Public Event OEMPrivacyKeyChanged As EventHandler
        Public Event MMSI_IDChanged As EventHandler
        Public Event TransceiverLockedChanged As EventHandler
        Public Event ScramblerCodeChanged As EventHandler
        Public Event HoppingCodeChanged As EventHandler
        Public Event PowerOnPinChanged As EventHandler
        Public Event ServiceEntryPinChanged As EventHandler
        Public Event DateCreatedChanged As EventHandler
        Public Event DateModifiedChanged As EventHandler
        ''' <summary>
        ''' Raised by every property setter after that property's own event; the constructor routes
        ''' it to the container.
        ''' </summary>
        Public Event TransceiverChanged As EventHandler
#End Region

#Region " Constants "
        ''' <summary>
        ''' Column names in the transceiver DataTable; the four self-ID columns are addressed with
        ''' string literals in their properties instead.
        ''' </summary>
        Private Const COL_TRANSCEIVER_ID As String = "TransceiverID"
        Private Const COL_CLIENT_NAME As String = "ClientName"
        Private Const COL_CONTACT_NAME As String = "ContactName"
        Private Const COL_EMAIL_ADDRESS As String = "EmailAddress"
        Private Const COL_PHONE_NUMBER As String = "PhoneNumber"
        Private Const COL_FAX_NUMBER As String = "FaxNumber"
        Private Const COL_KILL_PASSWORD As String = "KillPassword"
        Private Const COL_TRANSCEIVER_MODEL As String = "TransceiverModel"
        Private Const COL_SERIAL_NUMBER As String = "ProductionSerialNumber"
        Public Const COL_SELCALL_ID1 As String = "Selcall_ID1"
        Public Const COL_SELCALL_ID2 As String = "Selcall_ID2"
        Public Const COL_SELCALL_ID6 As String = "Selcall_SixDigit_ID"
        Private Const COL_OEM_PRIVACY_KEY As String = "OEMPrivacyKey"
        Private Const COL_MMSI_ID As String = "MMSI_ID"
        Private Const COL_TRANSCEIVER_LOCKED As String = "TransceiverLocked"
        Private Const COL_SCRAMBLER_CODE As String = "ScramblerCode"
        Private Const COL_HOPPING_CODE As String = "HoppingCode"
        Private Const COL_POWER_ON_PIN As String = "PowerOnPin"
        Private Const COL_SERVICE_ENTRY_PIN As String = "ServiceEntryPin"
        Private Const COL_DATE_CREATED As String = "DateCreated"
        Private Const COL_DATE_MODIFIED As String = "DateModified"
#End Region

#Region " Constructors "
        ''' <summary>
        ''' Builds the wrapper around an existing or newly added row and immediately loads its self
        ''' IDs.
        ''' </summary>
        Public Sub New(ByVal Parent As TransceiverInfoCollection, ByVal TransceiverDataRow As DataRow)
            ' Must come before GetSelfIdEntries, which reads Parent.ConnectionString.
            m_Container = Parent
            m_Row = TransceiverDataRow
            ' A row counts as new while it is Added or Detached; CancelEdit uses this to decide
            ' whether to raise RemoveMe.
            mIsNew = (TransceiverDataRow.RowState = DataRowState.Added OrElse TransceiverDataRow.RowState = DataRowState.Detached)
            ' Self IDs are loaded at once, unlike the other children, so the ...AsString
            ' properties can resolve IDs to selcall numbers right after construction.
            GetSelfIdEntries()
            ' Routes every property change to the container through OnTransceiverChanged.
            AddHandler TransceiverChanged, AddressOf OnTransceiverChanged
        End Sub
#End Region

#Region " Child Functions "
        ''' <summary>
        ''' Each loader replaces its collection with a new one and reads rows for the current
        ''' TransceiverID, dropping the reference to any earlier collection. The ID book collection
        ''' receives this object rather than a connection string.
        ''' </summary>
        Public Sub GetIdBookEntries()
            m_IdBookEntryInfoCollection = New BLL.IdBookEntry.IdBookEntryInfoCollection(Me)
            m_IdBookEntryInfoCollection.GetIdBookEntries(TransceiverID)
        End Sub

        Public Sub GetPhoneBookEntries()
            ' These collections are built from the container's connection string, so Parent must
            ' be set before calling the loaders.
            m_PhoneBookEntryInfoCollection = New BLL.PhoneBookEntry.PhoneBookEntryInfoCollection(Parent.ConnectionString)
            m_PhoneBookEntryInfoCollection.GetPhoneBookEntries(TransceiverID)
        End Sub

        Public Sub GetExclusionZoneEnries()
            m_ExclusionZoneInfoCollection = New BLL.ExclusionZoneEntry.ExclusionZoneEntryInfoCollection(Parent.ConnectionString)
            m_ExclusionZoneInfoCollection.GetExclusionZoneEntries(TransceiverID)
        End Sub

        Public Sub GetTransceiverSettings()
            m_TransceiverSettingsInfoCollection = New BLL.TransceiverSettings.TransceiverSettingsInfoCollection(Parent.ConnectionString)
            m_TransceiverSettingsInfoCollection.GetTransceiverSettingEntry(TransceiverID)
        End Sub

        Public Sub GetMenuLockSettings()
            m_MenuLockCollection = New BLL.MenuLock.MenuLockInfoCollection(Parent.ConnectionString)
            m_MenuLockCollection.GetMenuLockEntry(TransceiverID)
        End Sub

        Public Sub GetScanTableLabelEntries()
            m_ScanTableLabelCollection = New BLL.ScanTableLabel.ScanTableLabelInfoCollection(Parent.ConnectionString)
            m_ScanTableLabelCollection.GetScanTableLabelEntries(TransceiverID)
        End Sub

        Public Sub GetScanTableEntries()
            ' Loads only once: a second call keeps the existing collection, unlike the other
            ' loaders. Copy's Finally sets ScanTables to Nothing, so the next call after a copy
            ' reads fresh rows.
            If m_ScanTableCollection Is Nothing Then
                m_ScanTableCollection = New BLL.ScanTable.ScanTableInfoCollection(Me)
                m_ScanTableCollection.GetScanTables(TransceiverID)
            End If
        End Sub

        ''' <summary>
        ''' Reassigning m_SelfIdCollection moves the WithEvents ListChanged hook to the new
        ''' collection; this collection gets this object and the connection string, not a
        ''' TransceiverID.
        ''' </summary>
        Public Function GetSelfIdEntries() As BLL.SelfId.SelfIdInfoCollection
            m_SelfIdCollection = New BLL.SelfId.SelfIdInfoCollection(Me)
            m_SelfIdCollection.GetSelfIDEntries(Parent.ConnectionString)
            Return m_SelfIdCollection
        End Function

        Public Sub GetChannelEntries()
            m_ChannelCollection = New BLL.Channel.ChannelInfoCollection(Me)
            m_ChannelCollection.GetChannelEntries(Parent.ConnectionString)
        End Sub

        Public Sub GetChannelLabelEntries()
            m_ChannelLabelCollection = New BLL.ChannelLabel.ChannelLabelInfoCollection(Parent.ConnectionString)
            ' The label collection receives the connection string twice: once to construct it and
            ' once to load it.
            m_ChannelLabelCollection.GetChannelLabelEntries(TransceiverID, Parent.ConnectionString)
        End Sub

        ''' <summary>
        ''' Handles this object's own TransceiverChanged event, so any property set lets the
        ''' container react to the change in this item.
        ''' </summary>
        Private Sub OnTransceiverChanged(ByVal sender As Object, ByVal e As EventArgs)
            m_Container.TransceiverChanged(Me)
        End Sub

        ''' <summary>
        ''' Marks the row deleted in its DataTable, then removes this wrapper from the container.
        ''' After this, the row's current values are unavailable, so the properties should not be
        ''' read.
        ''' </summary>
        Public Sub Delete()
            m_Row.Delete()
            m_Container.Remove(Me)
        End Sub

        ''' <summary>
        ''' Setting Parent redirects both the change notifications and the connection string used by
        ''' later child loads.
        ''' </summary>
        Public Property Parent() As TransceiverInfoCollection
            Get
                Return m_Container
            End Get
            Set(ByVal Value As TransceiverInfoCollection)
                m_Container = Value
            End Set
        End Property

        ''' <summary>
        ''' Exposes the row's RowState, for example Modified after a setter runs on a previously
        ''' saved row.
        ''' </summary>
        Public ReadOnly Property RowStatus() As DataRowState
            Get
                Return m_Row.RowState
            End Get
        End Property

#End Region

#Region " Copy Functions "
        ''' <summary>
        ''' Copies this transceiver's scalar fields and all child data into TargetTransceiver, saves
        ''' them, and returns a map from each source channel ID to the target's new ChannelInfo,
        ''' built by CopyTransceiverAttributes. The target must already belong to a
        ''' TransceiverInfoCollection, because its Parent.Update saves the row. Any failure is
        ''' rethrown as CopyTransceiverException carrying only the original message.
        ''' </summary>
        Public Function Copy(ByVal TargetTransceiver As TransceiverInfo) As Hashtable
            'First, make sure we have all the child entries loaded in up
            Me.GetSelfIdEntries()
            ' Reloading everything gives fresh collections even if some were already loaded;
            ' GetScanTableEntries is the exception and keeps an existing collection.
            Me.GetChannelEntries()
            Me.GetChannelLabelEntries()
            Me.GetIdBookEntries()
            Me.GetPhoneBookEntries()
            Me.GetScanTableEntries()
            Me.GetScanTableLabelEntries()
            Me.GetTransceiverSettings()
            Me.GetMenuLockSettings()
            Me.GetExclusionZoneEnries()

            'Start copying stuff over
            RaiseEvent CurrentOperation("Copying Transceiver Entry")
            RaiseEvent PercentCompleted(10)

            'Copy over general stuff
            TargetTransceiver.ClientName = ClientName
            TargetTransceiver.EmailAddress = EmailAddress
            TargetTransceiver.PhoneNumber = PhoneNumber
            TargetTransceiver.FaxNumber = FaxNumber
            TargetTransceiver.KillPassword = KillPassword
            ' PowerOnPin, ServiceEntryPin and ScramblerCode are read in decoded form and
            ' re-encoded by the target's setters.
            TargetTransceiver.PowerOnPin = PowerOnPin
            TargetTransceiver.ServiceEntryPin = ServiceEntryPin
            TargetTransceiver.HoppingCode = HoppingCode
            TargetTransceiver.ScramblerCode = ScramblerCode
            ' Self IDs start cleared because the source's self-ID rows have not been copied yet;
            ' CopyTransceiverAttributes later points them at the copies.
            TargetTransceiver.SelfIDINT4 = BLL.Transceiver.TransceiverInfo.SELF_ID_NA
            TargetTransceiver.SelfIDINT6 = BLL.Transceiver.TransceiverInfo.SELF_ID_NA
            TargetTransceiver.SelfIDOEM4 = BLL.Transceiver.TransceiverInfo.SELF_ID_NA
            TargetTransceiver.SelfIDOEM6 = BLL.Transceiver.TransceiverInfo.SELF_ID_NA
            ' The target's setter applies the padding and truncation rule again, which leaves an
            ' 8-character key unchanged.
            TargetTransceiver.OEMPrivacyKey = OEMPrivacyKey
            ' Both timestamps are set to now, so the copy is dated as newly created instead of
            ' inheriting the source's dates.
            TargetTransceiver.DateModified = DateTime.Now
            TargetTransceiver.DateCreated = DateTime.Now
            Try
                ' The target row is saved first; the child rows created below are stamped with
                ' TargetTransceiver.TransceiverID, which is read after this save.
                TargetTransceiver.Parent.Update()

                ' A target with no loaded settings gets its settings collection loaded plus one
                ' new settings row, so the Item(0) read in CopyTransceiverAttributes has a row to
                ' fill. If the collection is already loaded, nothing is created here.
                If TargetTransceiver.TransceiverSettings Is Nothing Then
                    TargetTransceiver.GetTransceiverSettings()

                    Dim NewTransceiverSettings As BLL.TransceiverSettings.TransceiverSettingsInfo = TargetTransceiver.TransceiverSettings.Create()
                    NewTransceiverSettings.TransceiverID = TargetTransceiver.TransceiverID
                End If

                ' Same step for the menu-lock row that CopyTransceiverAttributes later reads as
                ' Item(0).
                If TargetTransceiver.MenuLockSettings Is Nothing Then
                    TargetTransceiver.GetMenuLockSettings()

                    Dim NewMenuLockSettings As BLL.MenuLock.MenuLockInfo = TargetTransceiver.MenuLockSettings.Create()
                    NewMenuLockSettings.TransceiverID = TargetTransceiver.TransceiverID
                End If

                ' Saves the settings and menu-lock rows now, so CopyTransceiverAttributes, which
                ' reloads every target collection, reads them back.
                TargetTransceiver.TransceiverSettings.Update()
                TargetTransceiver.MenuLockSettings.Update()

                ' The returned map's values are the ChannelInfo objects created there; they remain
                ' referenced after the target's Channels property is reset.
                Return CopyTransceiverAttributes(TargetTransceiver)
            Catch ex As Exception
                ' Only the message is kept; the original exception type and stack trace are not
                ' attached.
                Throw (New CopyTransceiverException(ex.Message))
            Finally
                ' Clears every source child collection whether or not the copy succeeded, so
                ' callers must reload them before use. Clearing SelfIDs also unhooks the
                ' ListChanged handler, and the ...AsString properties return "N/A" until
                ' GetSelfIdEntries runs again.
                Me.SelfIDs = Nothing
                Me.Channels = Nothing
                Me.ChannelLabels = Nothing
                Me.IdBookEntries = Nothing
                Me.PhoneBookEntries = Nothing
                Me.ScanTables = Nothing
                Me.ScanTableLabels = Nothing
                Me.TransceiverSettings = Nothing
                Me.MenuLockSettings = Nothing
                Me.ExclusionZoneEntries = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Wraps any failure during Copy or CopyTransceiverAttributes. Because the inner method
        ''' already throws this type and Copy catches every exception, a failure there is wrapped
        ''' twice with the same message.
        ''' </summary>
        Public Class CopyTransceiverException
            Inherits ApplicationException
            Public Sub New(ByRef message As String)
                MyBase.New(message)
            End Sub
        End Class

        ''' <summary>
        ''' Performs the row-level copy after Copy has saved the target. It reloads every target
        ''' collection, then copies children in dependency order, saving each group before its IDs
        ''' are needed: self IDs before the ID book entries that refer to them, channel labels
        ''' before channels, channels before scan tables. Returns a Hashtable from each source
        ''' channel ID to the new target ChannelInfo.
        ''' </summary>
        Private Function CopyTransceiverAttributes(ByVal TargetTransceiver As TransceiverInfo) As Hashtable
            Dim ChannelHashTable As New Hashtable
            Dim ChannelLabelTable As Hashtable
            Dim NewChannelLabelID As Hashtable
            Dim i, j, k, l, m, intscantablenumber As Integer
            Dim newself As BLL.SelfId.SelfIdInfo
            Dim newIDBookEntry As BLL.IdBookEntry.IdBookEntryInfo
            Dim newPhoneBookEntry As BLL.PhoneBookEntry.PhoneBookEntryInfo
            Dim newExclusionZoneEntry As BLL.ExclusionZoneEntry.ExclusionZoneEntryInfo
            Dim newScanTableLabel As BLL.ScanTableLabel.ScanTableLabelInfo
            Dim newChannelLabel As BLL.ChannelLabel.ChannelLabelInfo
            Dim updateChannel, sourceChannel As BLL.Channel.ChannelInfo
            Dim strChannelLabel As String
            Dim newScanTable As BLL.ScanTable.ScanTableInfo
            Dim q As Integer

            Try
                ' Fresh target collections replace anything loaded earlier, including the settings
                ' and menu-lock collections Copy just added rows to; those rows were saved, so
                ' they come back here. Scan tables stay as they are if the target already had them
                ' loaded.
                TargetTransceiver.GetSelfIdEntries()
                TargetTransceiver.GetChannelEntries()
                TargetTransceiver.GetChannelLabelEntries()
                TargetTransceiver.GetIdBookEntries()
                TargetTransceiver.GetPhoneBookEntries()
                TargetTransceiver.GetScanTableEntries()
                TargetTransceiver.GetScanTableLabelEntries()
                TargetTransceiver.GetTransceiverSettings()
                TargetTransceiver.GetMenuLockSettings()
                TargetTransceiver.GetExclusionZoneEnries()
                ' Cleared and saved again. Once the self ID rows are copied below, the target
                ' selects the copies of the rows the source selects.
                TargetTransceiver.SelfIDINT4 = SELF_ID_NA
                TargetTransceiver.SelfIDINT6 = SELF_ID_NA
                TargetTransceiver.SelfIDOEM4 = SELF_ID_NA
                TargetTransceiver.SelfIDOEM6 = SELF_ID_NA
                TargetTransceiver.Parent.Update()

                'First, copy the self id book entries over
                RaiseEvent CurrentOperation("Copying Self ID Book Entries")
                RaiseEvent PercentCompleted(10)
                ' Maps each source self-ID row ID to the new target SelfIdInfo object; the new
                ' row's ID is read from that object only after it has been saved.
                Dim OldSelfIDToNewSelfIDTable As New Hashtable

                For i = 0 To Me.SelfIDs.Count - 1
                    newself = TargetTransceiver.SelfIDs.Create
                    newself.TransceiverID = TargetTransceiver.TransceiverID
                    newself.Label = Me.SelfIDs.Item(i).Label
                    newself.SelcallID = Me.SelfIDs.Item(i).SelcallID
                    newself.SelcallType = Me.SelfIDs.Item(i).SelcallType
                    OldSelfIDToNewSelfIDTable.Add(SelfIDs.Item(i).ID, newself)
                    ' Saves once per self ID, inside the loop, so every new self-ID row has been
                    ' written before the mapping below reads its ID.
                    TargetTransceiver.SelfIDs.Update()
                Next
                ' Example: if the source's SelfIDINT4 is 15 and self ID 15 was copied as a new row
                ' with ID 88, the target's SelfIDINT4 becomes 88. A source selection that is not
                ' among the keys, such as SELF_ID_NA, leaves the target cleared.
                If OldSelfIDToNewSelfIDTable.ContainsKey(SelfIDINT4) Then TargetTransceiver.SelfIDINT4 = OldSelfIDToNewSelfIDTable(SelfIDINT4).ID
                If OldSelfIDToNewSelfIDTable.ContainsKey(SelfIDINT6) Then TargetTransceiver.SelfIDINT6 = OldSelfIDToNewSelfIDTable(SelfIDINT6).ID
                If OldSelfIDToNewSelfIDTable.ContainsKey(SelfIDOEM4) Then TargetTransceiver.SelfIDOEM4 = OldSelfIDToNewSelfIDTable(SelfIDOEM4).ID
                If OldSelfIDToNewSelfIDTable.ContainsKey(SelfIDOEM6) Then TargetTransceiver.SelfIDOEM6 = OldSelfIDToNewSelfIDTable(SelfIDOEM6).ID

                ' Saves the remapped self-ID selections on the target row.
                TargetTransceiver.Parent.Update()

                'Second, update the ID Book entries
                RaiseEvent CurrentOperation("Copying ID Book Entries")
                RaiseEvent PercentCompleted(20)
                ' ID book entries are created in memory and saved together by the single Update
                ' after the loop, unlike self IDs.
                For j = 0 To Me.IdBookEntries.Count - 1
                    newIDBookEntry = TargetTransceiver.IdBookEntries.Create
                    newIDBookEntry.TransceiverID = TargetTransceiver.TransceiverID
                    newIDBookEntry.Label = Me.IdBookEntries.Item(j).Label
                    newIDBookEntry.SelcallID = Me.IdBookEntries.Item(j).SelcallID
                    ' The entry links to the copy of the source entry's self ID, or to none.
                    newIDBookEntry.SelfID = SELF_ID_NA
                    ' Example: a source entry tied to self ID 15, copied as 88, is tied to 88 in
                    ' the target; an entry whose self ID was not copied keeps SELF_ID_NA.
                    If OldSelfIDToNewSelfIDTable.ContainsKey(Me.IdBookEntries.Item(j).SelfID) Then newIDBookEntry.SelfID = OldSelfIDToNewSelfIDTable(Me.IdBookEntries.Item(j).SelfID).ID
                    newIDBookEntry.Fixed = Me.IdBookEntries.Item(j).Fixed
                    newIDBookEntry.PredialledSelcall = Me.IdBookEntries.Item(j).PredialledSelcall
                Next j
                TargetTransceiver.IdBookEntries.Update()

                'copy the phone book entries over
                RaiseEvent CurrentOperation("Copying Phone Book Entries")
                RaiseEvent PercentCompleted(25)
                ' Phone book and exclusion zone entries hold no references to other copied rows,
                ' so they are copied field by field and saved with one Update each.
                For k = 0 To Me.PhoneBookEntries.Count() - 1
                    newPhoneBookEntry = TargetTransceiver.PhoneBookEntries.Create()
                    newPhoneBookEntry.TransceiverID = TargetTransceiver.TransceiverID
                    newPhoneBookEntry.Label = Me.PhoneBookEntries.Item(k).Label
                    newPhoneBookEntry.PhoneNumber = Me.PhoneBookEntries.Item(k).PhoneNumber
                Next
                TargetTransceiver.PhoneBookEntries.Update()

                'copy the exclusion zone entries over
                RaiseEvent CurrentOperation("Copying Exclusion Zone Entries")
                RaiseEvent PercentCompleted(30)
                For q = 0 To Me.ExclusionZoneEntries.Count() - 1
                    newExclusionZoneEntry = TargetTransceiver.ExclusionZoneEntries.Create()
                    newExclusionZoneEntry.TransceiverID = TargetTransceiver.TransceiverID
                    newExclusionZoneEntry.Low = Me.ExclusionZoneEntries.Item(q).Low
                    newExclusionZoneEntry.High = Me.ExclusionZoneEntries.Item(q).High
                Next
                TargetTransceiver.ExclusionZoneEntries.Update()

                'copy the scan table labels over
                RaiseEvent CurrentOperation("Copying Scan Table Labels")
                RaiseEvent PercentCompleted(40)
                ' Scan table labels are keyed by table number, which is copied unchanged, so they
                ' need no ID remapping.
                For l = 0 To Me.ScanTableLabels.Count() - 1
                    newScanTableLabel = TargetTransceiver.ScanTableLabels.Create()
                    newScanTableLabel.TransceiverID = TargetTransceiver.TransceiverID
                    newScanTableLabel.ScanTableNumber = Me.ScanTableLabels.Item(l).ScanTableNumber
                    newScanTableLabel.ScanTableLabel = Me.ScanTableLabels.Item(l).ScanTableLabel
                Next
                TargetTransceiver.ScanTableLabels.Update()

                'Begin copying over the Channels now
                'First, copy over channel labels
                RaiseEvent CurrentOperation("Copying Channel Labels")
                RaiseEvent PercentCompleted(50)
                ' Maps each source channel-label ID to its label text; channels are later matched
                ' to target labels through this text.
                ChannelLabelTable = New Hashtable
                For m = 0 To Me.ChannelLabels.Count - 1
                    newChannelLabel = TargetTransceiver.ChannelLabels.Create()
                    newChannelLabel.TransceiverID = TargetTransceiver.TransceiverID
                    newChannelLabel.ChannelLabel = Me.ChannelLabels.Item(m).ChannelLabel
                    ChannelLabelTable.Add(Me.ChannelLabels.Item(m).ID, Me.ChannelLabels.Item(m).ChannelLabel)
                Next
                TargetTransceiver.ChannelLabels.Update()

                'Next, begin copying the channels
                'First, get the new channel IDs for the labels copied earlier
                NewChannelLabelID = New Hashtable
                ' Maps target label text to target label ID, read after ChannelLabels.Update. It
                ' covers every target label, including any the target had before the copy, so two
                ' target labels with the same text make Add throw and the copy fails with a
                ' CopyTransceiverException.
                For i = 0 To TargetTransceiver.ChannelLabels.Count - 1
                    NewChannelLabelID.Add(TargetTransceiver.ChannelLabels.Item(i).ChannelLabel, TargetTransceiver.ChannelLabels.Item(i).ID)
                Next

                'Now, add in the channels
                For i = 0 To Me.Channels.Count - 1
                    RaiseEvent CurrentOperation(String.Format("Copying Channels ({0}/{1})", i + 1, Me.Channels.Count))
                    ' PercentCompleted stays at 60 for every channel; only the CurrentOperation
                    ' text, for example "Copying Channels (3/40)", shows progress within this
                    ' step.
                    RaiseEvent PercentCompleted(60)
                    updateChannel = TargetTransceiver.Channels.Create
                    updateChannel.TransceiverID = TargetTransceiver.TransceiverID
                    updateChannel.ChannelNumber = Channels.Item(i).ChannelNumber
                    updateChannel.RXFrequency = Channels.Item(i).RXFrequency
                    updateChannel.TXFrequency = Channels.Item(i).TXFrequency
                    updateChannel.Mode = Channels.Item(i).Mode
                    updateChannel.SelcallType = Channels.Item(i).SelcallType
                    updateChannel.PowerSelect = Channels.Item(i).PowerSelect
                    updateChannel.IsAntenna2 = Channels.Item(i).IsAntenna2
                    updateChannel.IsEmergencyChannel = Channels.Item(i).IsEmergencyChannel
                    updateChannel.IsModeOverride = Channels.Item(i).IsModeOverride
                    updateChannel.IsPreprogrammedChannel = Channels.Item(i).IsPreprogrammedChannel
                    ' Example: a source channel with ChannelLabelNumber 7, where source label 7
                    ' reads "Base" and the copied "Base" label received ID 42 in the target, ends
                    ' up with ChannelLabelNumber 42.
                    strChannelLabel = CStr(ChannelLabelTable.Item(Channels.Item(i).ChannelLabelNumber))
                    ' A label number not among the source labels yields Nothing from the
                    ' Hashtable, so the channel gets -1 for "no label". In VB this comparison is
                    ' also true for an empty label text, so such a label is treated as none.
                    If strChannelLabel = Nothing Then
                        updateChannel.ChannelLabelNumber = -1
                    Else
                        updateChannel.ChannelLabelNumber = CInt(NewChannelLabelID.Item(strChannelLabel))
                    End If

                    ' Records source channel ID to new target ChannelInfo; both the scan-table
                    ' step and Copy's caller read the new IDs from these objects after
                    ' Channels.Update.
                    ChannelHashTable.Add(Channels.Item(i).ID, updateChannel)

                Next
                RaiseEvent CurrentOperation("Updating Channels. Please Wait")
                RaiseEvent PercentCompleted(65)
                ' All new channels are saved in one Update, after which the scan-table loop can
                ' read their IDs.
                TargetTransceiver.Channels.Update()

                'update the scan tables
                RaiseEvent CurrentOperation("Copying Scan Tables")
                RaiseEvent PercentCompleted(70)
                ' Scan-table membership comes from each source channel's InScanTable for tables 1
                ' to 8, not from the source ScanTables collection. A channel in tables 2 and 5
                ' yields two target scan-table rows.
                For i = 0 To Me.Channels.Count - 1
                    sourceChannel = Me.Channels.Item(i)
                    For intscantablenumber = 1 To 8
                        If sourceChannel.InScanTable(intscantablenumber) Then
                            newScanTable = TargetTransceiver.ScanTables.Create
                            newScanTable.TransceiverID = TargetTransceiver.TransceiverID
                            newScanTable.ScanTableNumber = intscantablenumber
                            ' The row links to the copy of the source channel, saved above.
                            newScanTable.ChannelID = CType(ChannelHashTable(sourceChannel.ID), BLL.Channel.ChannelInfo).ID
                        End If
                    Next intscantablenumber
                Next i

                TargetTransceiver.ScanTables.Update()

                RaiseEvent CurrentOperation("Copying Transceiver Settings")
                RaiseEvent PercentCompleted(80)
                Dim newtranssettings, oldtranssettings As BLL.TransceiverSettings.TransceiverSettingsInfo
                ' Reads the first settings row of each side. If the source has no settings row,
                ' the index fails and the copy is reported as a CopyTransceiverException.
                newtranssettings = TargetTransceiver.TransceiverSettings.Item(0)
                oldtranssettings = Me.TransceiverSettings.Item(0)
                ' Every settings field is assigned one by one, so a field added to
                ' TransceiverSettingsInfo is not copied unless it is also added here.
                newtranssettings.TransceiverID = TargetTransceiver.TransceiverID
                newtranssettings.IsSecureModeEnabled = oldtranssettings.IsSecureModeEnabled
                newtranssettings.IsPinEnabled = oldtranssettings.IsPinEnabled
                newtranssettings.IsRS232OutEnabled = oldtranssettings.IsRS232OutEnabled
                newtranssettings.IsGPSEnabled = oldtranssettings.IsGPSEnabled
                newtranssettings.IsPreProgrammedEnabled = oldtranssettings.IsPreProgrammedEnabled
                newtranssettings.NoiseBlanker = oldtranssettings.NoiseBlanker
                newtranssettings.IsOptionalIfFilterFitted = oldtranssettings.IsOptionalIfFilterFitted
                newtranssettings.IsOptionalIfFilterWide = oldtranssettings.IsOptionalIfFilterWide
                newtranssettings.IsPreampEnabled = oldtranssettings.IsPreampEnabled
                newtranssettings.IsALEEnabled = oldtranssettings.IsALEEnabled
                newtranssettings.SSLMuteLockState = oldtranssettings.SSLMuteLockState
                newtranssettings.SSLMute = oldtranssettings.SSLMute
                newtranssettings.AudioMuteLockState = oldtranssettings.AudioMuteLockState
                newtranssettings.AudioMute = oldtranssettings.AudioMute
                newtranssettings.SelcallMuteLockState = oldtranssettings.SelcallMuteLockState
                newtranssettings.MuteState = oldtranssettings.MuteState
                newtranssettings.IsAntenna2Enabled = oldtranssettings.IsAntenna2Enabled
                newtranssettings.AntennaType = oldtranssettings.AntennaType
                newtranssettings.IsEmergencySelcallsEnabled = oldtranssettings.IsEmergencySelcallsEnabled
                newtranssettings.IsOEMPrivacyKeyEnabled = oldtranssettings.IsOEMPrivacyKeyEnabled
                newtranssettings.SelcallPreamble = oldtranssettings.SelcallPreamble
                newtranssettings.IsSelcallSubGroupLockEnabled = oldtranssettings.IsSelcallSubGroupLockEnabled
                newtranssettings.IsSelcallGroupLockEnabled = oldtranssettings.IsSelcallGroupLockEnabled
                newtranssettings.IsSelcallAllLockEnabled = oldtranssettings.IsSelcallAllLockEnabled

                newtranssettings.MicFunction = oldtranssettings.MicFunction
                newtranssettings.BeepState = oldtranssettings.BeepState
                'Audio
                newtranssettings.SelAudioInTx = oldtranssettings.SelAudioInTx
                newtranssettings.RxConfiguration = oldtranssettings.RxConfiguration
                newtranssettings.TxConfiguration = oldtranssettings.TxConfiguration
                newtranssettings.AudioBW = oldtranssettings.AudioBW
                newtranssettings.LineOutLevel = oldtranssettings.LineOutLevel
                newtranssettings.LineInLevel = oldtranssettings.LineInLevel

                'Scanning
                newtranssettings.IsScanningEnabled = oldtranssettings.IsScanningEnabled
                newtranssettings.ScanTable = oldtranssettings.ScanTable
                newtranssettings.ScanRate = oldtranssettings.ScanRate
                newtranssettings.ScanDwell = oldtranssettings.ScanDwell
                newtranssettings.ScanResume = oldtranssettings.ScanResume

                'power 
                newtranssettings.TXPower = oldtranssettings.TXPower

                'PTT over noise
                newtranssettings.IsPTTOverNoiseEnabled = oldtranssettings.IsPTTOverNoiseEnabled
                newtranssettings.PTT_Timeout = oldtranssettings.PTT_Timeout

                'backlight
                newtranssettings.BackLightLevel = oldtranssettings.BackLightLevel
                newtranssettings.BackLightTimeout = oldtranssettings.BackLightTimeout

                'External Alarm
                newtranssettings.IsExternalAlarmEnabled = oldtranssettings.IsExternalAlarmEnabled
                newtranssettings.ExternalAlarmType = oldtranssettings.ExternalAlarmType

                'Noise reduction
                newtranssettings.IsNoiseReductionEnabled = oldtranssettings.IsNoiseReductionEnabled
                newtranssettings.NoiseReductionLevel = oldtranssettings.NoiseReductionLevel

                'other
                newtranssettings.IsLineAudioFollowsMute = oldtranssettings.IsLineAudioFollowsMute
                newtranssettings.ClarifyLimit = oldtranssettings.ClarifyLimit
                newtranssettings.SecurityLevel = oldtranssettings.SecurityLevel

                RaiseEvent CurrentOperation("Copying Menu Locks")
                RaiseEvent PercentCompleted(90)
                Dim oldmenulocks, newmenulocks As BLL.MenuLock.MenuLockInfo
                ' Same single-row pattern as the settings: index 0 on both sides, with the target
                ' row guaranteed by Copy.
                oldmenulocks = Me.MenuLockSettings.Item(0)
                newmenulocks = TargetTransceiver.MenuLockSettings.Item(0)
                newmenulocks.TransceiverID = TargetTransceiver.TransceiverID

                'program menu
                newmenulocks.ProgramMenuRxFreqLockState = oldmenulocks.ProgramMenuRxFreqLockState
                newmenulocks.ProgramMenuTxFreqLockState = oldmenulocks.ProgramMenuTxFreqLockState
                newmenulocks.ProgramMenuChannelLabelLockState = oldmenulocks.ProgramMenuChannelLabelLockState
                newmenulocks.ProgramMenuOperatingModeLockState = oldmenulocks.ProgramMenuOperatingModeLockState
                newmenulocks.ProgramMenuPowerSettingLockState = oldmenulocks.ProgramMenuPowerSettingLockState
                newmenulocks.ProgramMenuAntennaSocketLockState = oldmenulocks.ProgramMenuAntennaSocketLockState
                newmenulocks.ProgramMenuSelcallFormatLockState = oldmenulocks.ProgramMenuSelcallFormatLockState

                'standard menu
                newmenulocks.StandardMenuDisplayOptionsLockState = oldmenulocks.StandardMenuDisplayOptionsLockState
                newmenulocks.StandardMenuCallHistoryLockState = oldmenulocks.StandardMenuCallHistoryLockState
                newmenulocks.StandardMenuAddressBooksLockState = oldmenulocks.StandardMenuAddressBooksLockState

                'protected menu
                newmenulocks.ProtectedMenu_General_MicKeysLockState = oldmenulocks.ProtectedMenu_General_MicKeysLockState
                newmenulocks.ProtectedMenu_General_TxOverBeepLockState = oldmenulocks.ProtectedMenu_General_TxOverBeepLockState
                newmenulocks.ProtectedMenu_General_TransmitTimeoutLockState = oldmenulocks.ProtectedMenu_General_TransmitTimeoutLockState
                newmenulocks.ProtectedMenu_General_ChannelLabelsLockState = oldmenulocks.ProtectedMenu_General_ChannelLabelsLockState
                newmenulocks.ProtectedMenu_General_BiteTestLockState = oldmenulocks.ProtectedMenu_General_BiteTestLockState
                newmenulocks.ProtectedMenu_General_OptionInstallationLockState = oldmenulocks.ProtectedMenu_General_OptionInstallationLockState
                newmenulocks.ProtectedMenu_General_HoppingPinLockState = oldmenulocks.ProtectedMenu_General_HoppingPinLockState
                newmenulocks.ProtectedMenu_General_UploadPackLockState = oldmenulocks.ProtectedMenu_General_UploadPackLockState

                'scan tables
                newmenulocks.ProtectedMenu_ScanTables_Table1LockState = oldmenulocks.ProtectedMenu_ScanTables_Table1LockState
                newmenulocks.ProtectedMenu_ScanTables_Table2LockState = oldmenulocks.ProtectedMenu_ScanTables_Table2LockState
                newmenulocks.ProtectedMenu_ScanTables_Table3LockState = oldmenulocks.ProtectedMenu_ScanTables_Table3LockState
                newmenulocks.ProtectedMenu_ScanTables_Table4LockState = oldmenulocks.ProtectedMenu_ScanTables_Table4LockState
                newmenulocks.ProtectedMenu_ScanTables_Table5LockState = oldmenulocks.ProtectedMenu_ScanTables_Table5LockState
                newmenulocks.ProtectedMenu_ScanTables_Table6LockState = oldmenulocks.ProtectedMenu_ScanTables_Table6LockState
                newmenulocks.ProtectedMenu_ScanTables_Table7LockState = oldmenulocks.ProtectedMenu_ScanTables_Table7LockState
                newmenulocks.ProtectedMenu_ScanTables_Table8LockState = oldmenulocks.ProtectedMenu_ScanTables_Table8LockState
                newmenulocks.ProtectedMenu_ScanTables_AddEntryLockState = oldmenulocks.ProtectedMenu_ScanTables_AddEntryLockState
                newmenulocks.ProtectedMenu_ScanTables_ChangedLabelLockState = oldmenulocks.ProtectedMenu_ScanTables_ChangedLabelLockState

                'scan settings
                newmenulocks.ProtectedMenu_ScanSettings_ScanRateLockState = oldmenulocks.ProtectedMenu_ScanSettings_ScanRateLockState
                newmenulocks.ProtectedMenu_ScanSettings_ScanDwellLockState = oldmenulocks.ProtectedMenu_ScanSettings_ScanDwellLockState
                newmenulocks.ProtectedMenu_ScanSettings_ScanResumeLockState = oldmenulocks.ProtectedMenu_ScanSettings_ScanResumeLockState
                newmenulocks.ProtectedMenu_ScanSettings_ScanSelectLockState = oldmenulocks.ProtectedMenu_ScanSettings_ScanSelectLockState

                'mute settings
                newmenulocks.ProtectedMenu_MuteSettings_SMSLockState = oldmenulocks.ProtectedMenu_MuteSettings_SMSLockState
                newmenulocks.ProtectedMenu_MuteSettings_SSMLLockState = oldmenulocks.ProtectedMenu_MuteSettings_SSMLLockState

                'selcall settings
                newmenulocks.ProtectedMenu_SelcallSettings_MMSILockState = oldmenulocks.ProtectedMenu_SelcallSettings_MMSILockState
                newmenulocks.ProtectedMenu_SelcallSettings_AlarmLockState = oldmenulocks.ProtectedMenu_SelcallSettings_AlarmLockState
                newmenulocks.ProtectedMenu_SelcallSettings_SelAudioInTxLockState = oldmenulocks.ProtectedMenu_SelcallSettings_SelAudioInTxLockState
                newmenulocks.ProtectedMenu_SelcallSettings_PreambleLockState = oldmenulocks.ProtectedMenu_SelcallSettings_PreambleLockState
                newmenulocks.ProtectedMenu_SelcallSettings_TxcvrLockState = oldmenulocks.ProtectedMenu_SelcallSettings_TxcvrLockState
                newmenulocks.ProtectedMenu_SelcallSettings_OEMPrivacyKeyState = oldmenulocks.ProtectedMenu_SelcallSettings_OEMPrivacyKeyState

                'audio settings
                newmenulocks.ProtectedMenu_AudioSettings_ScramblerCodeLockState = oldmenulocks.ProtectedMenu_AudioSettings_ScramblerCodeLockState
                newmenulocks.ProtectedMenu_AudioSettings_AudioBandwidthLockState = oldmenulocks.ProtectedMenu_AudioSettings_AudioBandwidthLockState
                newmenulocks.ProtectedMenu_AudioSettings_BeepLevelLockState = oldmenulocks.ProtectedMenu_AudioSettings_BeepLevelLockState
                newmenulocks.ProtectedMenu_AudioSettings_RxConfigLockState = oldmenulocks.ProtectedMenu_AudioSettings_RxConfigLockState
                newmenulocks.ProtectedMenu_AudioSettings_TxConfigLockState = oldmenulocks.ProtectedMenu_AudioSettings_TxConfigLockState
                newmenulocks.ProtectedMenu_AudioSettings_LineAudioLockState = oldmenulocks.ProtectedMenu_AudioSettings_LineAudioLockState
                newmenulocks.ProtectedMenu_AudioSettings_NoiseReductionLockState = oldmenulocks.ProtectedMenu_AudioSettings_NoiseReductionLockState

                'RF settings
                newmenulocks.ProtectedMenu_RFSettings_OptionalIfFilterLockState = oldmenulocks.ProtectedMenu_RFSettings_OptionalIfFilterLockState
                newmenulocks.ProtectedMenu_RFSettings_RxPreampLockState = oldmenulocks.ProtectedMenu_RFSettings_RxPreampLockState
                newmenulocks.ProtectedMenu_RFSettings_ClarifyRangeLockState = oldmenulocks.ProtectedMenu_RFSettings_ClarifyRangeLockState
                newmenulocks.ProtectedMenu_RFSettings_NoiseBlankerLockState = oldmenulocks.ProtectedMenu_RFSettings_NoiseBlankerLockState
                newmenulocks.ProtectedMenu_RFSettings_PowerLevelLockState = oldmenulocks.ProtectedMenu_RFSettings_PowerLevelLockState

                'IO settings
                newmenulocks.ProtectedMenu_IOSettings_RS232OutLockState = oldmenulocks.ProtectedMenu_IOSettings_RS232OutLockState
                newmenulocks.ProtectedMenu_IOSettings_ExtAlarmTypeLockState = oldmenulocks.ProtectedMenu_IOSettings_ExtAlarmTypeLockState
                newmenulocks.ProtectedMenu_IOSettings_AntennaTypeLockState = oldmenulocks.ProtectedMenu_IOSettings_AntennaTypeLockState
                newmenulocks.ProtectedMenu_IOSettings_GpsLockState = oldmenulocks.ProtectedMenu_IOSettings_GpsLockState
                newmenulocks.ProtectedMenu_IOSettings_LineOutLevelLockState = oldmenulocks.ProtectedMenu_IOSettings_LineOutLevelLockState
                newmenulocks.ProtectedMenu_IOSettings_LineInLevelLockState = oldmenulocks.ProtectedMenu_IOSettings_LineInLevelLockState

                'User settings
                newtranssettings.ChannelKeyLockState = oldtranssettings.ChannelKeyLockState
                newtranssettings.ModeKeyLockState = oldtranssettings.ModeKeyLockState
                newtranssettings.MuteKeyLockState = oldtranssettings.MuteKeyLockState
                newtranssettings.ScanKeyLockState = oldtranssettings.ScanKeyLockState
                newtranssettings.AlarmKeyLockState = oldtranssettings.AlarmKeyLockState
                newtranssettings.RxScrollLockState = oldtranssettings.RxScrollLockState

                'side mic lockouts
                newtranssettings.USBLockState = oldtranssettings.USBLockState
                newtranssettings.LSBLockState = oldtranssettings.LSBLockState
                newtranssettings.AMLockState = oldtranssettings.AMLockState
                newtranssettings.CWLockState = oldtranssettings.CWLockState
                newtranssettings.FSKLockState = oldtranssettings.FSKLockState

                ' Saves through each object's own Parent collection, which are the target
                ' collections loaded above; the settings and menu-lock changes are written only by
                ' these two calls.
                newtranssettings.Parent.Update()
                newmenulocks.Parent.Update()

            Catch ex As Exception
                Throw (New CopyTransceiverException(ex.Message))
            Finally
                ' Resets the target's child collections whether or not the copy succeeded. SelfIDs
                ' is left loaded, so the target's ...AsString properties and self-ID cleanup keep
                ' working.
                TargetTransceiver.Channels = Nothing
                TargetTransceiver.ChannelLabels = Nothing
                TargetTransceiver.IdBookEntries = Nothing
                TargetTransceiver.PhoneBookEntries = Nothing
                TargetTransceiver.ScanTables = Nothing
                TargetTransceiver.ScanTableLabels = Nothing
                TargetTransceiver.TransceiverSettings = Nothing
                TargetTransceiver.MenuLockSettings = Nothing
                TargetTransceiver.ExclusionZoneEntries = Nothing
            End Try
            ' Reached only on success, because the Catch rethrows.
            Return ChannelHashTable
        End Function
#End Region

#Region " Child Properties "
        ''' <summary>
        ''' Each child property returns whatever its loader last stored, or Nothing before the first
        ''' load and after Copy. Setting one replaces the collection without reading the database.
        ''' </summary>
        Public Property IdBookEntries() As BLL.IdBookEntry.IdBookEntryInfoCollection
            Get
                Return m_IdBookEntryInfoCollection
            End Get
            Set(ByVal Value As BLL.IdBookEntry.IdBookEntryInfoCollection)
                m_IdBookEntryInfoCollection = Value
            End Set
        End Property

        Public Property PhoneBookEntries() As BLL.PhoneBookEntry.PhoneBookEntryInfoCollection
            Get
                Return m_PhoneBookEntryInfoCollection
            End Get
            Set(ByVal Value As BLL.PhoneBookEntry.PhoneBookEntryInfoCollection)
                m_PhoneBookEntryInfoCollection = Value
            End Set
        End Property

        Public Property ExclusionZoneEntries() As BLL.ExclusionZoneEntry.ExclusionZoneEntryInfoCollection
            Get
                Return m_ExclusionZoneInfoCollection
            End Get
            Set(ByVal Value As BLL.ExclusionZoneEntry.ExclusionZoneEntryInfoCollection)
                m_ExclusionZoneInfoCollection = Value
            End Set
        End Property

        Public Property TransceiverSettings() As BLL.TransceiverSettings.TransceiverSettingsInfoCollection
            Get
                Return m_TransceiverSettingsInfoCollection
            End Get
            Set(ByVal Value As BLL.TransceiverSettings.TransceiverSettingsInfoCollection)
                m_TransceiverSettingsInfoCollection = Value
            End Set
        End Property

        Public Property MenuLockSettings() As BLL.MenuLock.MenuLockInfoCollection
            Get
                Return m_MenuLockCollection
            End Get
            Set(ByVal Value As BLL.MenuLock.MenuLockInfoCollection)
                m_MenuLockCollection = Value
            End Set
        End Property


        Public Property ScanTableLabels() As BLL.ScanTableLabel.ScanTableLabelInfoCollection
            Get
                Return m_ScanTableLabelCollection
            End Get
            Set(ByVal Value As BLL.ScanTableLabel.ScanTableLabelInfoCollection)
                m_ScanTableLabelCollection = Value
            End Set
        End Property

        Public Property ScanTables() As ScanTable.ScanTableInfoCollection
            Get
                Return m_ScanTableCollection
            End Get
            Set(ByVal Value As ScanTable.ScanTableInfoCollection)
                m_ScanTableCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' Setting SelfIDs also moves the WithEvents ListChanged hook to the new value.
        ''' </summary>
        Public Property SelfIDs() As BLL.SelfId.SelfIdInfoCollection
            Get
                Return m_SelfIdCollection
            End Get
            Set(ByVal Value As BLL.SelfId.SelfIdInfoCollection)
                m_SelfIdCollection = Value
            End Set
        End Property

        Public Property Channels() As BLL.Channel.ChannelInfoCollection
            Get
                Return m_ChannelCollection
            End Get
            Set(ByVal Value As BLL.Channel.ChannelInfoCollection)
                m_ChannelCollection = Value
            End Set
        End Property

        Public Property ChannelLabels() As BLL.ChannelLabel.ChannelLabelInfoCollection
            Get
                Return m_ChannelLabelCollection
            End Get
            Set(ByVal Value As BLL.ChannelLabel.ChannelLabelInfoCollection)
                m_ChannelLabelCollection = Value
            End Set
        End Property

#End Region

#Region " Transceiver Properties "
        ' Allows for transceiver entries to be saved
        Public Property TransceiverID() As Integer
            Get
                ' A null ID reads as -1; otherwise the value is converted through its string form.
                If m_Row(COL_TRANSCEIVER_ID) Is DBNull.Value Then
                    Return -1
                Else
                    Return CInt(m_Row(COL_TRANSCEIVER_ID).ToString())
                End If
            End Get
            Set(ByVal Value As Integer)
                m_Row(COL_TRANSCEIVER_ID) = Value
                RaiseEvent TransceiverIDChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the client name to be saved with a Tranceiver entry
        Public Property ClientName() As String
            Get
                ' DBNull reads as an empty string here and in the other text properties, so
                ' callers cannot tell a null column from an empty one.
                If m_Row(COL_CLIENT_NAME) Is DBNull.Value Then
                    Return String.Empty
                Else
                    Return m_Row(COL_CLIENT_NAME).ToString()
                End If
            End Get
            Set(ByVal Value As String)
                m_Row(COL_CLIENT_NAME) = Value
                RaiseEvent ClientNameChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the contact name to be saved with a Transceiver entry
        Public Property ContactName() As String
            Get
                If m_Row(COL_CONTACT_NAME) Is DBNull.Value Then
                    Return String.Empty
                Else
                    Return m_Row(COL_CONTACT_NAME).ToString()
                End If
            End Get
            Set(ByVal Value As String)
                m_Row(COL_CONTACT_NAME) = Value
                RaiseEvent ContactNameChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the email address to be saved with a Transceiver entry
        Public Property EmailAddress() As String
            Get
                If m_Row(COL_EMAIL_ADDRESS) Is DBNull.Value Then
                    Return String.Empty
                Else
                    Return m_Row(COL_EMAIL_ADDRESS).ToString()
                End If
            End Get
            Set(ByVal Value As String)
                m_Row(COL_EMAIL_ADDRESS) = Value
                RaiseEvent EmailAddressChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the phone number to be saved with a transceiver entry
        Public Property PhoneNumber() As String
            Get
                If m_Row(COL_PHONE_NUMBER) Is DBNull.Value Then
                    Return String.Empty
                Else
                    Return m_Row(COL_PHONE_NUMBER).ToString()
                End If
            End Get
            Set(ByVal Value As String)
                m_Row(COL_PHONE_NUMBER) = Value
                RaiseEvent PhoneNumberChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the Fax number to be saved with a transceiver entry
        Public Property FaxNumber() As String
            Get
                If m_Row(COL_FAX_NUMBER) Is DBNull.Value Then
                    Return String.Empty
                Else
                    Return m_Row(COL_FAX_NUMBER).ToString()
                End If
            End Get
            Set(ByVal Value As String)
                m_Row(COL_FAX_NUMBER) = Value
                RaiseEvent FaxNumberChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the kill password to be saved with a transceiver entry
        Public Property KillPassword() As Integer
            Get
                ' A null kill password reads as 0.
                If m_Row(COL_KILL_PASSWORD) Is DBNull.Value Then
                    Return 0
                Else
                    Return CInt(m_Row(COL_KILL_PASSWORD))
                End If
            End Get
            Set(ByVal Value As Integer)
                m_Row(COL_KILL_PASSWORD) = Value
                RaiseEvent KillPasswordChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for transceiver serial numbers to be saved with transceiver entries
        Public Property SerialNumber() As String
            Get
                If m_Row(COL_SERIAL_NUMBER) Is DBNull.Value Then
                    Return ""
                Else
                    Return CStr(m_Row(COL_SERIAL_NUMBER))
                End If
            End Get
            Set(ByVal Value As String)
                m_Row(COL_SERIAL_NUMBER) = Value
                RaiseEvent SerialNumberChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the 4 digit selcall ID to be saved with a transceiver entry
        Public Property SelfIDINT4() As Integer
            Get
                ' The column name is a literal both here and in the setter; a null column reads as
                ' SELF_ID_NA.
                If m_Row("SelfIDINT4") Is DBNull.Value Then
                    Return SELF_ID_NA
                Else
                    Return CInt(m_Row("SelfIDINT4"))
                End If
            End Get
            Set(ByVal Value As Integer)
                ' SELF_ID_NA is stored as DBNull rather than -1, so the column holds either a
                ' self-ID row ID or null; any other value is stored unchanged.
                If Value = SELF_ID_NA Then
                    m_Row("SelfIDINT4") = DBNull.Value
                Else
                    m_Row("SelfIDINT4") = Value
                End If
                RaiseEvent SelfIDINT4Changed(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ''' <summary>
        ''' Resolves the stored self-ID row ID to that row's SelcallID through the loaded self-ID
        ''' collection. Returns "N/A" when nothing is selected, when the collection is not loaded
        ''' (for example after Copy), or when GetItem finds no row.
        ''' </summary>
        Public ReadOnly Property SelfIDINT4AsString() As String
            Get
                Dim selfidvar As BLL.SelfId.SelfIdInfo
                If Not m_SelfIdCollection Is Nothing AndAlso Me.SelfIDINT4 <> SELF_ID_NA Then
                    selfidvar = m_SelfIdCollection.GetItem(Me.SelfIDINT4)
                End If
                If selfidvar Is Nothing Then
                    Return "N/A"
                Else
                    Return selfidvar.SelcallID
                End If
            End Get
        End Property

        ' Allows for the 6 digit selcall ID to be saved with a transceiver entry
        Public Property SelfIDINT6() As Integer
            Get
                If m_Row("SelfIDINT6") Is DBNull.Value Then
                    Return SELF_ID_NA
                Else
                    Return CInt(m_Row("SelfIDINT6"))
                End If
            End Get
            Set(ByVal Value As Integer)
                If Value = SELF_ID_NA Then
                    m_Row("SelfIDINT6") = DBNull.Value
                Else
                    m_Row("SelfIDINT6") = Value
                End If
                RaiseEvent SelfIDINT6Changed(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ''' <summary>
        ''' Same lookup as SelfIDINT4AsString, for the SelfIDINT6 column.
        ''' </summary>
        Public ReadOnly Property SelfIDINT6AsString() As String
            Get
                Dim selfidvar As BLL.SelfId.SelfIdInfo
                If Not m_SelfIdCollection Is Nothing AndAlso Me.SelfIDINT6 <> SELF_ID_NA Then
                    selfidvar = m_SelfIdCollection.GetItem(Me.SelfIDINT6)
                End If
                If selfidvar Is Nothing Then
                    Return "N/A"
                Else
                    Return selfidvar.SelcallID
                End If
            End Get
        End Property

        ' Allows for the 4 digit OEM self ID to be saved with the transceiver entry
        Public Property SelfIDOEM4() As Integer
            Get
                If m_Row("SelfIDOEM4") Is DBNull.Value Then
                    Return SELF_ID_NA
                Else
                    Return CInt(m_Row("SelfIDOEM4"))
                End If
            End Get
            Set(ByVal Value As Integer)
                If Value = SELF_ID_NA Then
                    m_Row("SelfIDOEM4") = DBNull.Value
                Else
                    m_Row("SelfIDOEM4") = Value
                End If

                RaiseEvent SelfIDOEM4Changed(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ''' <summary>
        ''' Same lookup, for the SelfIDOEM4 column.
        ''' </summary>
        Public ReadOnly Property SelfIDOEM4AsString() As String
            Get
                Dim selfidvar As BLL.SelfId.SelfIdInfo
                If Not m_SelfIdCollection Is Nothing AndAlso Me.SelfIDOEM4 <> SELF_ID_NA Then
                    selfidvar = m_SelfIdCollection.GetItem(Me.SelfIDOEM4)
                End If
                If selfidvar Is Nothing Then
                    Return "N/A"
                Else
                    Return selfidvar.SelcallID
                End If
            End Get
        End Property

        ' Allows for the 6 digit OEM self ID to be saved with a transceiver entry
        Public Property SelfIDOEM6() As Integer
            Get
                If m_Row("SelfIDOEM6") Is DBNull.Value Then
                    Return SELF_ID_NA
                Else
                    Return CInt(m_Row("SelfIDOEM6"))
                End If
            End Get
            Set(ByVal Value As Integer)
                If Value = SELF_ID_NA Then
                    m_Row("SelfIDOEM6") = DBNull.Value
                Else
                    m_Row("SelfIDOEM6") = Value
                End If
                RaiseEvent SelfIDOEM6Changed(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ''' <summary>
        ''' Same lookup, for the SelfIDOEM6 column.
        ''' </summary>
        Public ReadOnly Property SelfIDOEM6AsString() As String
            Get
                Dim selfidvar As BLL.SelfId.SelfIdInfo
                If Not m_SelfIdCollection Is Nothing AndAlso Me.SelfIDOEM6 <> SELF_ID_NA Then
                    selfidvar = m_SelfIdCollection.GetItem(Me.SelfIDOEM6)
                End If
                If selfidvar Is Nothing Then
                    Return "N/A"
                Else
                    Return selfidvar.SelcallID
                End If
            End Get
        End Property

        ' Allows for the OEM Privacy Key to be saved with a transceiver entry
        Public Property OEMPrivacyKey() As String
            Get
                ' A null column reads as an empty key.
                If m_Row(COL_OEM_PRIVACY_KEY) Is DBNull.Value Then
                    Return String.Empty
                End If
                If m_Row(COL_OEM_PRIVACY_KEY) = String.Empty Then
                    Return String.Empty
                End If
                ' A shorter key is repeated until it has at least 8 characters, then cut to 8:
                ' "ABC" builds "ABC", "ABCABC", "ABCABCABC" and returns "ABCABCAB". A longer key
                ' returns its first 8 characters, so the getter's result always has either 0 or 8
                ' characters.
                If CStr(m_Row(COL_OEM_PRIVACY_KEY)).Length < SIZE_OEM_PRIVACY_KEY Then
                    'efficient? no. Quickest hack for a single case statement here
                    Dim Temp As String = String.Empty
                    Do
                        Temp &= m_Row(COL_OEM_PRIVACY_KEY)
                    Loop Until Temp.Length >= SIZE_OEM_PRIVACY_KEY
                    Return Temp.Substring(0, SIZE_OEM_PRIVACY_KEY)
                ElseIf CStr(m_Row(COL_OEM_PRIVACY_KEY)).Length > SIZE_OEM_PRIVACY_KEY Then
                    Return m_Row(COL_OEM_PRIVACY_KEY).Substring(0, SIZE_OEM_PRIVACY_KEY)
                Else
                    Return m_Row(COL_OEM_PRIVACY_KEY).ToString()
                End If
            End Get
            Set(ByVal Value As String)
                ' The setter applies the same rule before storing, so a 10-character key is stored
                ' as its first 8 and an empty key is stored empty. Value must not be Nothing,
                ' because its Length is read first.
                If Value.Length <> 0 Then
                    If Value.Length < SIZE_OEM_PRIVACY_KEY Then
                        'efficient? no. Quickest hack for a single case statement here
                        Dim Temp As String = String.Empty
                        Do
                            Temp += Value
                        Loop Until Temp.Length >= SIZE_OEM_PRIVACY_KEY
                        Value = Temp.Substring(0, SIZE_OEM_PRIVACY_KEY)
                    ElseIf Value.Length > SIZE_OEM_PRIVACY_KEY Then
                        Value = Value.Substring(0, SIZE_OEM_PRIVACY_KEY)
                    End If
                End If

                m_Row(COL_OEM_PRIVACY_KEY) = Value
                RaiseEvent OEMPrivacyKeyChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the MMSI ID to be saved with a transceiver entry
        Public Property MMSI_ID() As String
            Get
                ' A null MMSI reads as an empty string; the setter stores the given text
                ' unchanged.
                If m_Row(COL_MMSI_ID) Is DBNull.Value Then
                    Return String.Empty
                End If
                Return m_Row(COL_MMSI_ID).ToString()
            End Get
            Set(ByVal Value As String)
                m_Row(COL_MMSI_ID) = Value
                RaiseEvent MMSI_IDChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the transceiver lock status to be saved with a transceiver entry
        Public Property TransceiverLocked() As Boolean
            Get
                ' A null lock column reads as unlocked.
                If m_Row(COL_TRANSCEIVER_LOCKED) Is DBNull.Value Then
                    Return False
                End If
                Return CBool(m_Row(COL_TRANSCEIVER_LOCKED))
            End Get
            Set(ByVal Value As Boolean)
                m_Row(COL_TRANSCEIVER_LOCKED) = Value
                RaiseEvent TransceiverLockedChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the scrambler code to be saved with a tranceiver entry
        Public Property ScramblerCode() As Integer
            Get
                ' The row stores the scrambler code in packed-BCD form: the getter decodes with
                ' NumberConversion.PackedBcdToLong and the setter encodes with LongToPackedBcd, so
                ' callers always work with the decoded integer. A null column is decoded from 0.
                Dim ScrambleCodeEncoded As Integer
                If m_Row(COL_SCRAMBLER_CODE) Is DBNull.Value Then
                    ScrambleCodeEncoded = 0
                Else
                    ScrambleCodeEncoded = CInt(m_Row(COL_SCRAMBLER_CODE))
                End If

                Return CInt(NumberConversion.PackedBcdToLong(ScrambleCodeEncoded))
            End Get
            Set(ByVal Value As Integer)
                m_Row(COL_SCRAMBLER_CODE) = CInt(NumberConversion.LongToPackedBcd(Value))
                RaiseEvent ScramblerCodeChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the hopping code to be saved with a tranceiver entry
        Public Property HoppingCode() As Integer
            Get
                ' Unlike the scrambler code and the PINs, the hopping code is stored and returned
                ' without BCD conversion.
                If m_Row(COL_HOPPING_CODE) Is DBNull.Value Then
                    Return 0
                Else
                    Return CInt(m_Row(COL_HOPPING_CODE))
                End If
            End Get
            Set(ByVal value As Integer)
                m_Row(COL_HOPPING_CODE) = value
                RaiseEvent HoppingCodeChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the power on pin to be saved with a tranceiver entry
        Public Property PowerOnPin() As Integer
            Get
                ' Same packed-BCD storage as ScramblerCode; a null column is decoded from 0.
                Dim PowerOnPinEncoded As Integer
                If m_Row(COL_POWER_ON_PIN) Is DBNull.Value Then
                    PowerOnPinEncoded = 0
                Else
                    PowerOnPinEncoded = CInt(m_Row(COL_POWER_ON_PIN))
                End If

                Return CInt(NumberConversion.PackedBcdToLong(PowerOnPinEncoded))
            End Get
            Set(ByVal Value As Integer)
                m_Row(COL_POWER_ON_PIN) = CInt(NumberConversion.LongToPackedBcd(Value))
                RaiseEvent PowerOnPinChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the service entry pin to be saved with a tranceiver entry
        Public Property ServiceEntryPin() As Integer
            Get
                ' Same packed-BCD storage as ScramblerCode; a null column is decoded from 0.
                Dim ServiceEntryPinEncoded As Integer
                If m_Row(COL_SERVICE_ENTRY_PIN) Is DBNull.Value Then
                    ServiceEntryPinEncoded = 0
                Else
                    ServiceEntryPinEncoded = CInt(m_Row(COL_SERVICE_ENTRY_PIN))
                End If

                Return CInt(NumberConversion.PackedBcdToLong(ServiceEntryPinEncoded))
            End Get
            Set(ByVal Value As Integer)
                m_Row(COL_SERVICE_ENTRY_PIN) = CInt(NumberConversion.LongToPackedBcd(Value))
                RaiseEvent ServiceEntryPinChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the creation date to be saved with a tranceiver entry
        Public Property DateCreated() As DateTime
            Get
                ' A null creation date reads as the current time, so the value can differ between
                ' reads until a date is stored.
                If m_Row(COL_DATE_CREATED) Is DBNull.Value Then
                    Return DateTime.Now
                End If
                Return CDate(m_Row(COL_DATE_CREATED))
            End Get
            Set(ByVal Value As DateTime)
                m_Row(COL_DATE_CREATED) = Value
                RaiseEvent DateCreatedChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

        ' Allows for the modified date to be saved with a tranceiver entry
        Public Property DateModified() As DateTime
            Get
                ' A null modified date also reads as the current time, changing from one read to
                ' the next.
                If m_Row(COL_DATE_MODIFIED) Is DBNull.Value Then
                    Return DateTime.Now
                End If
                Return CDate(m_Row(COL_DATE_MODIFIED))
            End Get
            Set(ByVal Value As DateTime)
                m_Row(COL_DATE_MODIFIED) = Value
                RaiseEvent DateModifiedChanged(Me, New EventArgs)
                RaiseEvent TransceiverChanged(Me, New EventArgs)
            End Set
        End Property

#End Region

#Region " IEditableObject "
        ''' <summary>
        ''' Raised by CancelEdit for a new item, so a listener can remove it.
        ''' </summary>
        Friend Event RemoveMe(ByVal LineItem As TransceiverInfo)
        Private mEditing As Boolean
        ''' <summary>
        ''' Overwritten by the constructor from the row state, and cleared by the first EndEdit or
        ''' CancelEdit.
        ''' </summary>
        Private mIsNew As Boolean = True
        Private mOldProduct As String
        Private mOldPrice As Double
        Private mOldQuantity As Integer

        ''' <summary>
        ''' Only a flag is set. Setters write straight into the row, so CancelEdit restores nothing,
        ''' and values already written stay.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not (mEditing) Then
                mEditing = True
            End If
        End Sub

        ''' <summary>
        ''' For a new item, the first CancelEdit raises RemoveMe and clears mIsNew, so later cancels
        ''' do not raise it again.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            mEditing = False
            If mIsNew Then
                mIsNew = False
                RaiseEvent RemoveMe(Me)
            End If
        End Sub

        ''' <summary>
        ''' Clears both flags; after this, CancelEdit no longer raises RemoveMe.
        ''' </summary>
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            mEditing = False
            mIsNew = False
        End Sub

#End Region

#Region " IDataErrorInfo "
        ''' <summary>
        ''' Always reports no error, so data binding shows no validation messages for this object.
        ''' </summary>
        Private ReadOnly Property [Error]() As String Implements System.ComponentModel.IDataErrorInfo.Error
            Get
                Return ""
            End Get
        End Property

        Private ReadOnly Property IDataErrorInfo_Item(ByVal columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
            Get
                Return ""
            End Get
        End Property

#End Region

        ''' <summary>
        ''' After a self ID is deleted from the loaded collection, clears each of the four self-ID
        ''' selections whose row GetItem no longer finds. It then loads the ID book if needed,
        ''' resets entries whose self ID is gone (also turning off Fixed and PredialledSelcall), and
        ''' saves the ID book. Each cleared selection raises TransceiverChanged, so the container is
        ''' notified too.
        ''' </summary>
        Private Sub m_SelfIdCollection_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles m_SelfIdCollection.ListChanged
            If e.ListChangedType = ComponentModel.ListChangedType.ItemDeleted Then
                'self id fell off, so if it is being used, make it empty
                If SelfIDINT4 <> SELF_ID_NA Then
                    If m_SelfIdCollection.GetItem(SelfIDINT4) Is Nothing Then
                        SelfIDINT4 = SELF_ID_NA
                    End If
                End If
                If SelfIDINT6 <> SELF_ID_NA Then
                    If m_SelfIdCollection.GetItem(SelfIDINT6) Is Nothing Then
                        SelfIDINT6 = SELF_ID_NA
                    End If
                End If
                If SelfIDOEM4 <> SELF_ID_NA Then
                    If m_SelfIdCollection.GetItem(SelfIDOEM4) Is Nothing Then
                        SelfIDOEM4 = SELF_ID_NA
                    End If
                End If
                If SelfIDOEM6 <> SELF_ID_NA Then
                    If m_SelfIdCollection.GetItem(SelfIDOEM6) Is Nothing Then
                        SelfIDOEM6 = SELF_ID_NA
                    End If
                End If

                If m_IdBookEntryInfoCollection Is Nothing Then
                    GetIdBookEntries()
                End If
                ' Checks every entry through GetItem; any entry whose SelfID the collection cannot
                ' find is reset, not only entries that pointed at the deleted row.
                For Each idbookitem As BLL.IdBookEntry.IdBookEntryInfo In m_IdBookEntryInfoCollection
                    If m_SelfIdCollection.GetItem(idbookitem.SelfID) Is Nothing Then
                        idbookitem.SelfID = SELF_ID_NA
                        idbookitem.Fixed = False
                        idbookitem.PredialledSelcall = False
                    End If
                Next

                ' The ID book is saved here even when no entry changed.
                m_IdBookEntryInfoCollection.Update()
            End If
        End Sub
    End Class
End Namespace
