' Reads a transceiver's memory over a serial link and turns it into database rows under a newly
' created transceiver record. Start pulls the whole E2 image, hands it to DllDeclarations to be
' parsed, then walks each memory region in turn: PINs, labels, channels, scan tables, self IDs,
' phone and ID books, exclusion zones, settings and menu locks. The order is required. Labels are
' saved before channels, channels before scan tables and ALE presets, and self IDs before the ID
' book, because later rows look up records saved earlier through hashtables keyed by memory slot
' index. When the radio reports ALE as enabled, ReceiveALE reads a second data block and builds
' the ALE tables in the same dependency order; otherwise default ALE rows are created. Progress
' goes to the IController, and the transport's events feed it percent and status text while data
' is being transferred.
Imports Comms
Imports BLL
Imports BLL.NumberConversion
Imports Background
Imports ALEFillObjects
Imports Series2000.ALEFillControl.Methods
Imports Series2000.ALEFillControl.Exceptions
Imports SharedConstants.Constants

Namespace Gui.WorkerThread

    ''' <summary>
    ''' IWorker lifecycle: the constructor only stores its arguments, Initialize must run before
    ''' Start because Start reports through m_Controller from its first line, and Start ends by
    ''' calling exactly one of Completed or Failed on the controller.
    ''' </summary>
    Public Class ReceiveTransceiverPackWorker
        Implements IWorker

        'This WorkerThread Receives channel data from the transceiver and places it in the database

        Private m_Controller As IController
        ''' <summary>
        ''' Created in Start only for a serial device. WithEvents lets its PercentCompleted and
        ''' CurrentOperation events reach the handlers at the end of the class while ReadEntireE2
        ''' and ReceiveALECommands run; the Finally block in Start destroys it.
        ''' </summary>
        Private WithEvents m_comTransport As ITransceiverTransport
        ''' <summary>
        ''' Declared WithEvents so that a DataConstraintError raised while populateWithData runs in
        ''' ReceiveALE is routed to the DataConstraintError handler below.
        ''' </summary>
        Private WithEvents SoundingSettings As New SoundingSettings
        ''' <summary>
        ''' Filled in ReceiveALE from the extracted system settings; its DataConstraintError event
        ''' shares the same handler as SoundingSettings.
        ''' </summary>
        Private WithEvents SystemSettings As New SystemSettings

        ''' <summary>
        ''' Target collection for the new record; Create adds the transceiver to it and the record's
        ''' Parent.Update calls persist it.
        ''' </summary>
        Private m_TransceiverCollection As Transceiver.TransceiverInfoCollection
        Private m_CommDevice As ComDevice

        ''' <summary>
        ''' Last operation text reported by the transport, kept so that a later percent update can
        ''' redisplay it alongside the new percentage.
        ''' </summary>
        Private m_Operation As String = String.Empty

        ''' <summary>
        ''' Does no I/O; the device and collection are used only when Start runs.
        ''' </summary>
        Public Sub New(ByVal transceiverCollection As Transceiver.TransceiverInfoCollection, ByVal commDevice As ComDevice)
            m_TransceiverCollection = transceiverCollection
            m_CommDevice = commDevice
        End Sub

        ''' <summary>
        ''' Must be called before Start, which dereferences m_Controller without a check.
        ''' </summary>
        Public Sub Initialize(ByVal Controller As IController) Implements IWorker.Initialize
            m_Controller = Controller
        End Sub

        ''' <summary>
        ''' Performs the whole receive synchronously: transfer, parse, then one database stage after
        ''' another with a fixed progress percentage per stage. Any exception, from the transport,
        ''' the DLL or the data layer, ends the run through Failed; rows saved by earlier Update
        ''' calls stay in the database.
        ''' </summary>
        Public Sub Start() Implements IWorker.Start
            Try
                m_Controller.Display("Initialising")
                m_Controller.SetPercent(0)

                ' Only a serial transport is supported. Unknown and any other device type raise the
                ' same error, which the Catch passes to Failed.
                If m_CommDevice.DeviceType = ComDeviceType.Unknown Then
                    ' Thrown before m_comTransport is set, so the Finally block runs with no
                    ' transport to destroy.
                    Throw New Exception("Error - Communication Transport Not Specified")
                ElseIf m_CommDevice.DeviceType = ComDeviceType.SERIAL Then
                    ' From here on, the transport's progress events reach the controller through
                    ' the handlers at the end of the class.
                    m_comTransport = New SerialTransceiverTransport(m_CommDevice.ComPort)
                Else
                    Throw New Exception("Error - Communication Transport Not Specified")
                End If

                ' Read before the memory dump; this flag, not the ALEEnabled setting parsed from
                ' memory later, chooses between ReceiveALE and the default ALE rows at the end.
                Dim ALEEnabled As Boolean = m_comTransport.IsALEEnabled()
                ' The entire transceiver memory image comes back as one string; every value below
                ' is read from it, not from the radio.
                Dim TxcvrSettingsE2 As String = m_comTransport.ReadEntireE2()

                ' Loads the image into the DLL. The three Read calls that follow parse the PIN,
                ' settings and status regions, and every later Get…Member call reads from what
                ' they parsed, so this sequence has to come first.
                DllDeclarations.SetE2MemoryMap(TxcvrSettingsE2)
                DllDeclarations.ReadTxcvrPins()
                DllDeclarations.ReadTxcvrSettings()
                DllDeclarations.ReadTxcvrStatus()

                ' The transfer can take a while, so the run is checked here, before any row is
                ' created. If the controller is no longer running, it is told Completed(True) and
                ' the method returns; the Finally block still destroys the transport.
                If Not m_Controller.Running Then
                    m_Controller.Completed(True)
                    Return
                End If

                m_Controller.SetPercent(10)
                m_Controller.Display("Creating Transceiver")

                ' Create adds a new record to the collection given to the constructor; all rows
                ' written below hang off its TransceiverID.
                Dim Transceiver As Transceiver.TransceiverInfo = m_TransceiverCollection.Create

                ' Buffer of ConstOEMPRIVACYKEYDIGITS bytes; passing element 0 by reference lets
                ' the DLL fill the buffer starting at its first byte.
                Dim AsciiArray(ConstOEMPRIVACYKEYDIGITS - 1) As Byte
                DllDeclarations.GetTxcvrPinsMember("OEMPrivacyKey", AsciiArray(0))
                ' A first byte of 255 is taken to mean that no key is programmed, so the record
                ' stores an empty key instead of converting the bytes.
                If AsciiArray(0) = 255 Then
                    Transceiver.OEMPrivacyKey = String.Empty
                Else
                    ' ByteArrayToString stops at the first zero byte or at the end of the buffer,
                    ' whichever comes first.
                    Transceiver.OEMPrivacyKey = ByteArrayToString(AsciiArray)
                End If

                ' KillPassword is stored as returned, while the four codes below each go through
                ' PackedBcdToLong first.
                Transceiver.KillPassword = DllDeclarations.FuncGetTxcvrPinsMember("KillPassword")
                Transceiver.ServiceEntryPin = PackedBcdToLong(DllDeclarations.FuncGetTxcvrPinsMember("ServiceEntryPin"))
                Transceiver.PowerOnPin = PackedBcdToLong(DllDeclarations.FuncGetTxcvrPinsMember("PowerOnPin"))
                Transceiver.ScramblerCode = PackedBcdToLong(DllDeclarations.FuncGetTxcvrPinsMember("ScramblerCode"))
                Transceiver.HoppingCode = PackedBcdToLong(DllDeclarations.FuncGetTxcvrPinsMember("HoppingCode"))

                ' -1 means no self ID assigned. These stay -1 unless the slot lookups after the
                ' self ID book is stored find a matching entry.
                Transceiver.SelfIDINT4 = -1
                Transceiver.SelfIDINT6 = -1
                Transceiver.SelfIDOEM4 = -1
                Transceiver.SelfIDOEM6 = -1

                ' Both timestamps come from the local clock at receive time, not from the radio.
                Transceiver.DateCreated = DateTime.Now
                Transceiver.DateModified = DateTime.Now
                ' Persists the transceiver record before any child rows that refer to its
                ' TransceiverID are written.
                Transceiver.Parent.Update()

                m_Controller.SetPercent(20)
                m_Controller.Display("Creating Scan Table Labels")
                ' Loads the child collection before Create is called on it. The same sequence of
                ' Get…Entries, Create for each used slot, then Update repeats for every child
                ' table below.
                Transceiver.GetScanTableLabelEntries()
                ' Scan table numbers are stored 1-based, and a label row is created for every
                ' table, including tables whose label is blank.
                For a As Integer = 1 To ConstSCANTABLE_NUMBER
                    Dim newScanTableLabel As ScanTableLabel.ScanTableLabelInfo = Transceiver.ScanTableLabels.Create
                    newScanTableLabel.TransceiverID = Transceiver.TransceiverID
                    newScanTableLabel.ScanTableNumber = a
                    ' VB array bounds are inclusive, so this buffer holds ConstSCANLABEL_LENGTH +
                    ' 1 bytes, all zero at the start; ByteArrayToString stops at the first zero.
                    Dim ScanTableLabel(ConstSCANLABEL_LENGTH) As Byte
                    ' The member name is built from the table number; for a = 3 the DLL is asked
                    ' for "ScanTable3Label".
                    DllDeclarations.GetTxcvrSettingsMember("ScanTable" & a & "Label", ScanTableLabel(0))
                    newScanTableLabel.ScanTableLabel = ByteArrayToString(ScanTableLabel)
                Next
                Transceiver.ScanTableLabels.Update()

                ' Maps a label's memory slot index, as a string, to its text. Channels store only
                ' that slot index, and this table turns the index back into text for the ID lookup
                ' below.
                Dim Labels As New Hashtable
                Transceiver.GetChannelLabelEntries()
                ' Label slots are 0-based. Each ReadChannelLabel call makes that slot current, and
                ' GetChannelLabel then copies out its bytes.
                For a As Integer = 0 To ConstLABEL_NUMBER - 1
                    DllDeclarations.ReadChannelLabel(a)
                    Dim ChannelLabel(ConstLABEL_LENGTH) As Byte
                    DllDeclarations.GetChannelLabel(ChannelLabel(0))
                    ' A first byte of &HFF marks an unused label slot. Such slots get no row and
                    ' no entry in Labels.
                    If ChannelLabel(0) <> &HFF Then
                        Dim newChannelLabel As ChannelLabel.ChannelLabelInfo = _
                        Transceiver.ChannelLabels.Create
                        newChannelLabel.TransceiverID = Transceiver.TransceiverID
                        newChannelLabel.ChannelLabel = ByteArrayToString(ChannelLabel)
                        ' Keyed by slot index as a string, for example "5", because the lookup
                        ' below builds its key with ToString on the channel's label number.
                        Labels.Add(a.ToString, ByteArrayToString(ChannelLabel))
                    End If
                Next
                ' Label rows are saved here, before channels are processed, because
                ' GetChannelLabelID searches ChannelLabels for each channel's label.
                Transceiver.ChannelLabels.Update()

                m_Controller.SetPercent(30)
                m_Controller.Display("Creating Channels")

                Transceiver.GetChannelEntries()
                Transceiver.GetScanTableEntries()
                ' Used only in the progress messages. The loop below does its own scan of every
                ' slot.
                Dim NumberOfChannels As Integer = GetNumberOfChannels()

                ' Channels and ChannelSlots are parallel lists: the entry at index i in each
                ' refers to the same channel and the memory slot it came from. The scan table pass
                ' matches on ChannelSlots.
                Dim Channels As New ArrayList
                Dim ChannelSlots As New ArrayList
                ' Maps the channel's memory slot index, as a string, to its record. ReceiveALE
                ' uses it to link channel presets to channels.
                Dim ChannelHash As New Hashtable
                Dim ChannelNumber As Integer
                ' Every slot is visited and unused ones are skipped individually, so channels
                ' after an empty slot are still received.
                For t As Integer = 0 To ConstCHANNEL_NUMBER - 1
                    DllDeclarations.ReadChannel(t)
                    DllDeclarations.GetChannelMember("ChannelNumber", ChannelNumber)
                    ' A channel number of 65535 marks an unused slot.
                    If ChannelNumber <> 65535 Then
                        m_Controller.Display("Creating Channels (" & t + 1 & " / " & _
                                             NumberOfChannels & ")")
                        ' The record is added to Channels and its slot to ChannelSlots in the same
                        ' step, which keeps the two lists aligned.
                        Dim TXCVRChannel As Channel.ChannelInfo = Transceiver.Channels.Create
                        Channels.Add(TXCVRChannel)
                        ChannelSlots.Add(t)
                        TXCVRChannel.TransceiverID = Transceiver.TransceiverID
                        TXCVRChannel.ChannelNumber = PackedBcdToLong(ChannelNumber)
                        TXCVRChannel.RXFrequency = PackedBcdToLong(DllDeclarations.GetFuncChannelMember("RXFrequency"))
                        TXCVRChannel.TXFrequency = PackedBcdToLong(DllDeclarations.GetFuncChannelMember("TXFrequency"))
                        TXCVRChannel.Mode = DllDeclarations.GetFuncChannelMember("Mode")
                        TXCVRChannel.SelcallType = DllDeclarations.GetFuncChannelMember("SelcallType")
                        TXCVRChannel.PowerSelect = DllDeclarations.GetFuncChannelMember("PowerSelect")
                        ' The DLL returns these flags as integers; any nonzero value is treated as
                        ' True.
                        TXCVRChannel.IsAntenna2 = DllDeclarations.GetFuncChannelMember("AntennaSelect") <> 0
                        TXCVRChannel.IsEmergencyChannel = DllDeclarations.GetFuncChannelMember("EmergencyChannel") <> 0
                        TXCVRChannel.IsModeOverride = DllDeclarations.GetFuncChannelMember("ModeOverride") <> 0
                        TXCVRChannel.IsPreprogrammedChannel = DllDeclarations.GetFuncChannelMember("PreprogrammedChannel") <> 0

                        ' The channel holds a label slot index. Labels turns that index into label
                        ' text, and GetChannelLabelID turns the text into the saved label's ID,
                        ' returning -1 when no saved label has that text. If two labels share the
                        ' same text, the first match in the collection wins.
                        TXCVRChannel.ChannelLabelNumber = GetChannelLabelID(Labels(DllDeclarations.GetFuncChannelMember("ChannelLabel").ToString), Transceiver.ChannelLabels)
                        ' Keyed by memory slot t as a string, the same key form ReceiveALE builds
                        ' from ChannelPresetNumber.
                        ChannelHash.Add(t.ToString, TXCVRChannel)
                    End If
                Next

                ' The label text map is not needed past this point.
                Labels = Nothing

                Dim ProgressMessage As String = String.Empty
                ' Chooses singular wording for a count of 1; for example, a count of 12 gives
                ' "Committing 12 Channels. Please Wait".
                If NumberOfChannels = 1 Then
                    ProgressMessage = String.Format("Committing 1 Channel. Please Wait")
                Else
                    ProgressMessage = String.Format("Committing {0} Channels. Please Wait", NumberOfChannels)
                End If
                m_Controller.Display(ProgressMessage)

                ' Scan table rows and ALE channel presets read each channel's ID after this save,
                ' so it must come before them.
                Transceiver.Channels.Update()

                m_Controller.SetPercent(40)
                m_Controller.Display("Creating Scan Tables")
                ' ChannelIndex is compared with the memory slot index t recorded for the channel
                ' at position itemA in the Channels list. One channel listed in several slots of a
                ' table gets one row per slot.
                For itemA As Integer = 0 To Channels.Count - 1
                    ' The loops below re-read every scan table for every channel, so the DLL is
                    ' called about Channels.Count × ConstSCANTABLE_NUMBER × ConstSCANTABLESLOTS
                    ' times.
                    Dim currentChannel As Channel.ChannelInfo = Channels.Item(itemA)
                    For itemB As Integer = 0 To ConstSCANTABLE_NUMBER - 1
                        ' Makes table itemB current, so the following GetScanTableMember calls
                        ' read its slots.
                        DllDeclarations.ReadScanTable(itemB)
                        Dim ChannelIndex As Integer
                        For itemC As Integer = 0 To ConstSCANTABLESLOTS - 1
                            DllDeclarations.GetScanTableMember(itemC, ChannelIndex)
                            If ChannelIndex = CInt(ChannelSlots.Item(itemA)) Then
                                Dim newScanTable As ScanTable.ScanTableInfo = _
                                Transceiver.ScanTables.Create

                                newScanTable.TransceiverID = Transceiver.TransceiverID
                                newScanTable.ChannelID = currentChannel.ID
                                ' itemB is 0-based while stored table numbers are 1-based; a match
                                ' in table index 2 is saved as ScanTableNumber 3, which lines up
                                ' with the label rows above.
                                newScanTable.ScanTableNumber = itemB + 1
                            End If
                        Next
                    Next
                Next

                ' Only the list is released; the records stay in Transceiver.Channels and
                ' ChannelHash.
                Channels = Nothing

                ' Persists every scan table membership row created in the nested loops.
                Transceiver.ScanTables.Update()

                m_Controller.SetPercent(45)
                m_Controller.Display("Creating Self ID Entries")

                ' Keyed by the Integer slot number itself rather than a string, unlike the other
                ' lookup tables, so lookups into it must pass an Integer-valued key.
                Dim SelfIDHash As New Hashtable

                Transceiver.GetSelfIdEntries()

                For SelfIDNumber As Integer = 0 To ConstSELFIDLIST_NUMBER - 1
                    ' Inclusive bound gives ConstADDRESS_LABELSIZE + 1 zero-filled bytes, so the
                    ' label ends with a zero byte even when the DLL fills the full label size.
                    Dim ID_Label(ConstADDRESS_LABELSIZE) As Byte
                    ' Makes this self ID book slot current; the three Get calls after it read that
                    ' slot's members.
                    DllDeclarations.ReadSelfIDBookEntry(SelfIDNumber)
                    DllDeclarations.GetSelfIDBookEntryMember("Label", ID_Label(0))
                    Dim SelcallID, SelcallType As Integer
                    DllDeclarations.GetSelfIDBookEntryMember("SelcallID", SelcallID)
                    DllDeclarations.GetSelfIDBookEntryMember("SelcallType", SelcallType)

                    ' A SelcallID of -1 marks an unused self ID slot; such slots get no row and no
                    ' entry in SelfIDHash.
                    If SelcallID <> -1 Then
                        Dim IdLabelString As String = ByteArrayToString(ID_Label)
                        Dim newSelfID As SelfId.SelfIdInfo = Transceiver.SelfIDs.Create
                        newSelfID.TransceiverID = Transceiver.TransceiverID
                        newSelfID.Label = IdLabelString
                        ' The raw value from memory is converted with DecodeSelcallID before it is
                        ' stored; the ID book entries below use the same conversion.
                        newSelfID.SelcallID = IdBookEntry.IdBookEntryInfo.DecodeSelcallID(SelcallID)
                        newSelfID.SelcallType = SelcallType

                        SelfIDHash.Add(SelfIDNumber, newSelfID)
                    End If
                Next

                ' Self ID rows are saved before the lookups below read their IDs.
                Transceiver.SelfIDs.Update()

                Dim selfID_Item As SelfId.SelfIdInfo

                ' The PIN region stores, for each self ID role, the slot number of the self ID to
                ' use. Hashtable indexing returns Nothing for an absent key, so the TypeOf test
                ' fails and the -1 set earlier is kept.
                selfID_Item = SelfIDHash.Item(DllDeclarations.FuncGetTxcvrPinsMember("SelfIDSlotINT4"))
                If TypeOf selfID_Item Is SelfId.SelfIdInfo Then
                    Transceiver.SelfIDINT4 = selfID_Item.ID
                End If

                selfID_Item = SelfIDHash.Item(DllDeclarations.FuncGetTxcvrPinsMember("SelfIDSlotINT6"))
                If TypeOf selfID_Item Is SelfId.SelfIdInfo Then
                    Transceiver.SelfIDINT6 = selfID_Item.ID
                End If

                selfID_Item = SelfIDHash.Item(DllDeclarations.FuncGetTxcvrPinsMember("SelfIDSlotOEM4"))
                If TypeOf selfID_Item Is SelfId.SelfIdInfo Then
                    Transceiver.SelfIDOEM4 = selfID_Item.ID
                End If

                selfID_Item = SelfIDHash.Item(DllDeclarations.FuncGetTxcvrPinsMember("SelfIDSlotOEM6"))
                If TypeOf selfID_Item Is SelfId.SelfIdInfo Then
                    Transceiver.SelfIDOEM6 = selfID_Item.ID
                End If

                ' Second save of the transceiver record, this time with the four resolved self ID
                ' references.
                Transceiver.Parent.Update()

                m_Controller.SetPercent(50)
                m_Controller.Display("Creating Phone Book Entries")

                Transceiver.GetPhoneBookEntries()

                For PhoneNumber As Integer = 0 To ConstPHONELIST_NUMBER - 1
                    Dim PB_Label(ConstADDRESS_LABELSIZE) As Byte
                    ' Both buffers use inclusive bounds, giving one spare zero byte each for
                    ' ByteArrayToString to stop on.
                    Dim PB_Number(ConstPHONENUMBER_DIGITS) As Byte

                    ' Makes the phone book slot current for the two Get calls that follow it.
                    DllDeclarations.ReadPhoneBookEntry(PhoneNumber)
                    DllDeclarations.GetPhoneBookEntryMember("Label", PB_Label(0))
                    DllDeclarations.GetPhoneBookEntryMember("Number", PB_Number(0))

                    ' Only the first byte of the number is tested: &HFF there marks an unused
                    ' entry. An entry with a number but a blank label is still stored.
                    If PB_Number(0) <> &HFF Then
                        Dim LabelString As String = ByteArrayToString(PB_Label)
                        Dim PhoneNumberString As String = ByteArrayToString(PB_Number)

                        Dim newPhoneBookEntry As PhoneBookEntry.PhoneBookEntryInfo = _
                        Transceiver.PhoneBookEntries.Create

                        newPhoneBookEntry.TransceiverID = Transceiver.TransceiverID
                        newPhoneBookEntry.Label = LabelString
                        newPhoneBookEntry.PhoneNumber = PhoneNumberString
                    End If
                Next

                ' Persists the phone book rows created in the loop.
                Transceiver.PhoneBookEntries.Update()

                m_Controller.SetPercent(60)
                m_Controller.Display("Creating ID Book Entries")

                Transceiver.GetIdBookEntries()

                ' Same pattern as the self ID book, except that each used entry also reads its
                ' link record to find which self ID it belongs to.
                For idNumber As Integer = 0 To ConstIDLIST_NUMBER - 1
                    Dim ID_Label(ConstADDRESS_LABELSIZE) As Byte
                    DllDeclarations.ReadIDBookEntry(idNumber)
                    DllDeclarations.GetIDBookEntryMember("Label", ID_Label(0))
                    Dim SelcallID As Integer
                    DllDeclarations.GetIDBookEntryMember("SelcallID", SelcallID)

                    ' A SelcallID of -1 marks an unused entry; its link record is not read.
                    If SelcallID <> -1 Then
                        Dim SelfID_Slot As Integer
                        ' The link record shares the ID book entry's index; its Slot member is a
                        ' self ID book slot number, looked up in SelfIDHash below.
                        DllDeclarations.ReadLinkToSelfID(idNumber)
                        DllDeclarations.GetLinkToSelfIDMember("Slot", SelfID_Slot)

                        Dim idLabelString As String = ByteArrayToString(ID_Label)

                        Dim newIdBookEntry As IdBookEntry.IdBookEntryInfo = _
                        Transceiver.IdBookEntries.Create

                        newIdBookEntry.TransceiverID = Transceiver.TransceiverID
                        newIdBookEntry.Label = idLabelString
                        newIdBookEntry.SelcallID = IdBookEntry.IdBookEntryInfo.DecodeSelcallID(SelcallID)

                        ' If the linked slot held no stored self ID, the entry is detached: SelfID
                        ' -1, and both flags False.
                        selfID_Item = SelfIDHash.Item(SelfID_Slot)
                        If selfID_Item Is Nothing Then
                            newIdBookEntry.SelfID = -1
                            newIdBookEntry.Fixed = False
                            newIdBookEntry.PredialledSelcall = False
                        Else
                            Dim PredialledSelcall As Integer
                            ' Otherwise the entry points at the saved self ID row, and the flags
                            ' come from the same link record that is still current in the DLL.
                            newIdBookEntry.SelfID = selfID_Item.ID
                            DllDeclarations.GetLinkToSelfIDMember("Fixed", newIdBookEntry.Fixed)
                            DllDeclarations.GetLinkToSelfIDMember("PredialledSelcall", PredialledSelcall)
                            DllDeclarations.GetLinkToSelfIDMember("PredialledSelcall", newIdBookEntry.PredialledSelcall)
                        End If
                    End If
                Next

                ' Persists the ID book rows created in the loop.
                Transceiver.IdBookEntries.Update()

                m_Controller.SetPercent(65)
                m_Controller.Display("Creating Exclusion Zone Entries")

                Transceiver.GetExclusionZoneEnries()

                For ExclusionNumber As Integer = 0 To ConstEXCLUSION_ZONE_NUMBER - 1
                    Dim ExclusionHigh As Integer
                    Dim ExclusionLow As Integer

                    ' Element 0 of each zone is its low bound and element 1 its high bound.
                    DllDeclarations.GetExclusionZoneElement(ExclusionNumber, 0, ExclusionLow)
                    DllDeclarations.GetExclusionZoneElement(ExclusionNumber, 1, ExclusionHigh)

                    ' Not binds more loosely than =, so this reads (Low <> -1) And (High <> -1). A
                    ' row is created only when both bounds are set.
                    If Not ExclusionLow = -1 And Not ExclusionHigh = -1 Then
                        Dim newExclusionZoneEntry As ExclusionZoneEntry.ExclusionZoneEntryInfo = _
                        Transceiver.ExclusionZoneEntries.Create

                        newExclusionZoneEntry.TransceiverID = Transceiver.TransceiverID
                        newExclusionZoneEntry.Low = ExclusionLow
                        newExclusionZoneEntry.High = ExclusionHigh
                    End If
                Next

                ' Persists the exclusion zone rows created in the loop.
                Transceiver.ExclusionZoneEntries.Update()

                m_Controller.SetPercent(70)
                m_Controller.Display("Creating Transceiver Settings")

                ' A settings row is created only when the transceiver has none yet. After Get…,
                ' the collection exists, and index 0 below is assumed to be this transceiver's
                ' row.
                If Transceiver.TransceiverSettings Is Nothing Then
                    Transceiver.GetTransceiverSettings()
                    Dim newTxcvrSettings As TransceiverSettings.TransceiverSettingsInfo = Transceiver.TransceiverSettings.Create
                    newTxcvrSettings.TransceiverID = Transceiver.TransceiverID
                End If

                ' Same create-if-absent rule for the menu lock row.
                If Transceiver.MenuLockSettings Is Nothing Then
                    Transceiver.GetMenuLockSettings()
                    Dim newMenuLock As MenuLock.MenuLockInfo = Transceiver.MenuLockSettings.Create
                    newMenuLock.TransceiverID = Transceiver.TransceiverID
                End If

                ' Both rows are saved empty first. They are then filled field by field and saved
                ' again through Parent.Update.
                Transceiver.TransceiverSettings.Update()
                Transceiver.MenuLockSettings.Update()

                Dim txcvrsettings As TransceiverSettings.TransceiverSettingsInfo = Transceiver.TransceiverSettings(0)

                ' The boolean settings are stored in memory as integers, and any nonzero value
                ' maps to True.
                txcvrsettings.IsSecureModeEnabled = (DllDeclarations.FuncGetTxcvrSettingsMember("SecureMode") <> 0)
                txcvrsettings.IsPinEnabled = (DllDeclarations.FuncGetTxcvrSettingsMember("PinEnabled") <> 0)
                txcvrsettings.IsRS232OutEnabled = (DllDeclarations.FuncGetTxcvrSettingsMember("RS232Out") <> 0)
                txcvrsettings.IsGPSEnabled = (DllDeclarations.FuncGetTxcvrSettingsMember("GPSEnabled") <> 0)
                txcvrsettings.IsPreProgrammedEnabled = (DllDeclarations.FuncGetTxcvrSettingsMember("PreProgrammed") <> 0)
                txcvrsettings.NoiseBlanker = (DllDeclarations.FuncGetTxcvrSettingsMember("NoiseBlanker") <> 0)
                txcvrsettings.IsOptionalIfFilterFitted = (DllDeclarations.FuncGetTxcvrSettingsMember("OptionalFilter") <> 0)
                txcvrsettings.IsOptionalIfFilterWide = (DllDeclarations.FuncGetTxcvrSettingsMember("FilterType") <> 0)
                txcvrsettings.IsPreampEnabled = (DllDeclarations.FuncGetTxcvrSettingsMember("Preamp") <> 0)
                txcvrsettings.IsALEEnabled = (DllDeclarations.FuncGetTxcvrSettingsMember("ALEEnabled") <> 0)
                txcvrsettings.SSLMuteLockState = DllDeclarations.FuncGetTxcvrSettingsMember("SSLMuteLock")
                ' Only 0, 1 and 2 are mapped. Any other value leaves SSLMute as it was on the
                ' record.
                Select Case DllDeclarations.FuncGetTxcvrSettingsMember("SSLMute")
                    Case 0
                        txcvrsettings.SSLMute = TransceiverSettings.SSLMuteEnum.Low
                    Case 1
                        txcvrsettings.SSLMute = TransceiverSettings.SSLMuteEnum.Medium
                    Case 2
                        txcvrsettings.SSLMute = TransceiverSettings.SSLMuteEnum.High
                End Select

                txcvrsettings.AudioMuteLockState = DllDeclarations.FuncGetTxcvrSettingsMember("AudMuteLock")
                ' Same 0 to 2 mapping as SSLMute; other values leave AudioMute as it was.
                Select Case DllDeclarations.FuncGetTxcvrSettingsMember("AudioMute")
                    Case 0
                        txcvrsettings.AudioMute = TransceiverSettings.AudioMuteEnum.Low
                    Case 1
                        txcvrsettings.AudioMute = TransceiverSettings.AudioMuteEnum.Medium
                    Case 2
                        txcvrsettings.AudioMute = TransceiverSettings.AudioMuteEnum.High
                End Select

                txcvrsettings.SelcallMuteLockState = DllDeclarations.FuncGetTxcvrSettingsMember("SelMuteLock")

                ' Values 0 to 3 map to the four mute states; any other value leaves MuteState
                ' unchanged.
                Select Case DllDeclarations.FuncGetTxcvrSettingsMember("MuteState")
                    Case 0
                        txcvrsettings.MuteState = TransceiverSettings.MuteStateEnum.MuteOff
                    Case 1
                        txcvrsettings.MuteState = TransceiverSettings.MuteStateEnum.SSLMuteOn
                    Case 2
                        txcvrsettings.MuteState = TransceiverSettings.MuteStateEnum.AudioMuteOn
                    Case 3
                        txcvrsettings.MuteState = TransceiverSettings.MuteStateEnum.SelcallMuteOn
                End Select

                txcvrsettings.IsAntenna2Enabled = DllDeclarations.FuncGetTxcvrSettingsMember("Antenna2") <> 0
                txcvrsettings.AntennaType = DllDeclarations.FuncGetTxcvrSettingsMember("AntennaType")
                txcvrsettings.IsEmergencySelcallsEnabled = DllDeclarations.FuncGetTxcvrSettingsMember("Emergency") <> 0
                txcvrsettings.IsOEMPrivacyKeyEnabled = DllDeclarations.FuncGetTxcvrSettingsMember("OEMPrivacyKey") <> 0
                txcvrsettings.SelcallPreamble = DllDeclarations.FuncGetTxcvrSettingsMember("SelcallPreamble")
                txcvrsettings.IsSelcallSubGroupLockEnabled = DllDeclarations.FuncGetTxcvrSettingsMember("SCallSubgroup") <> 0
                txcvrsettings.IsSelcallGroupLockEnabled = DllDeclarations.FuncGetTxcvrSettingsMember("SCallGroup") <> 0
                txcvrsettings.IsSelcallAllLockEnabled = DllDeclarations.FuncGetTxcvrSettingsMember("SCallAll") <> 0
                txcvrsettings.MicFunction = DllDeclarations.FuncGetTxcvrSettingsMember("MicFunction")
                txcvrsettings.BeepState = DllDeclarations.FuncGetTxcvrSettingsMember("BeepState")
                txcvrsettings.SelAudioInTx = DllDeclarations.FuncGetTxcvrSettingsMember("SelAudioInTx")
                txcvrsettings.RxConfiguration = DllDeclarations.FuncGetTxcvrSettingsMember("RxConfiguration")
                txcvrsettings.TxConfiguration = DllDeclarations.FuncGetTxcvrSettingsMember("TxConfiguration")
                txcvrsettings.AudioBW = DllDeclarations.FuncGetTxcvrSettingsMember("AudioBW")
                txcvrsettings.LineOutLevel = DllDeclarations.FuncGetTxcvrSettingsMember("LineOutLevel")
                txcvrsettings.LineInLevel = DllDeclarations.FuncGetTxcvrSettingsMember("LineInLevel")
                txcvrsettings.IsScanningEnabled = DllDeclarations.FuncGetTxcvrSettingsMember("Scanning") <> 0
                ' The radio stores the selected scan table 0-based and the record stores it
                ' 1-based, matching the scan table numbers above: 0 is saved as 1.
                txcvrsettings.ScanTable = DllDeclarations.FuncGetTxcvrSettingsMember("ScanTable") + 1
                txcvrsettings.ScanRate = DllDeclarations.FuncGetTxcvrSettingsMember("ScanRate")
                txcvrsettings.ScanDwell = DllDeclarations.FuncGetTxcvrSettingsMember("ScanDwell")
                txcvrsettings.ScanResume = DllDeclarations.FuncGetTxcvrSettingsMember("ScanResume")
                txcvrsettings.TXPower = DllDeclarations.FuncGetTxcvrSettingsMember("TXPower")
                txcvrsettings.IsPTTOverNoiseEnabled = DllDeclarations.FuncGetTxcvrSettingsMember("PTTOverNoise") <> 0
                txcvrsettings.PTT_Timeout = DllDeclarations.FuncGetTxcvrSettingsMember("PTT_Timeout")
                txcvrsettings.BackLightLevel = DllDeclarations.FuncGetTxcvrSettingsMember("BacklightLevel")
                txcvrsettings.BackLightTimeout = DllDeclarations.FuncGetTxcvrSettingsMember("BacklightTimeout")
                txcvrsettings.IsExternalAlarmEnabled = DllDeclarations.FuncGetTxcvrSettingsMember("ExternalAlarm") <> 0
                txcvrsettings.ExternalAlarmType = DllDeclarations.FuncGetTxcvrSettingsMember("ExtAlarmType")
                txcvrsettings.IsNoiseReductionEnabled = DllDeclarations.FuncGetTxcvrSettingsMember("NoiseReduction") <> 0
                txcvrsettings.NoiseReductionLevel = DllDeclarations.FuncGetTxcvrSettingsMember("NoiseReductionLevel")
                txcvrsettings.IsLineAudioFollowsMute = DllDeclarations.FuncGetTxcvrSettingsMember("LineAudio") <> 0
                txcvrsettings.ClarifyLimit = DllDeclarations.FuncGetTxcvrSettingsMember("ClarifyLimit")
                txcvrsettings.USBLockState = DllDeclarations.FuncGetTxcvrSettingsMember("USBLock")
                txcvrsettings.LSBLockState = DllDeclarations.FuncGetTxcvrSettingsMember("LSBLock")
                txcvrsettings.AMLockState = DllDeclarations.FuncGetTxcvrSettingsMember("AMLock")
                txcvrsettings.CWLockState = DllDeclarations.FuncGetTxcvrSettingsMember("CWLock")
                txcvrsettings.FSKLockState = DllDeclarations.FuncGetTxcvrSettingsMember("FSKLock")
                txcvrsettings.ChannelKeyLockState = DllDeclarations.FuncGetTxcvrSettingsMember("ChanKeyLock")
                txcvrsettings.ModeKeyLockState = DllDeclarations.FuncGetTxcvrSettingsMember("ModeKeyLock")
                txcvrsettings.MuteKeyLockState = DllDeclarations.FuncGetTxcvrSettingsMember("MuteKeyLock")
                txcvrsettings.ScanKeyLockState = DllDeclarations.FuncGetTxcvrSettingsMember("ScanKeyLock")
                txcvrsettings.AlarmKeyLockState = DllDeclarations.FuncGetTxcvrSettingsMember("AlarmKeyLock")
                txcvrsettings.RxScrollLockState = DllDeclarations.FuncGetTxcvrSettingsMember("RxScrollLock")
                txcvrsettings.SecurityLevel = DllDeclarations.FuncGetTxcvrSettingsMember("SecurityLevel")
                ' Saves the filled settings row. Parent is the collection the row belongs to.
                txcvrsettings.Parent.Update()

                m_Controller.SetPercent(80)
                m_Controller.Display("Creating Menu Locks")

                ' Index 0 is the row created, or found, in the settings stage above.
                Dim TxcvrMenuLockSettings As MenuLock.MenuLockInfo = Transceiver.MenuLockSettings(0)

                'ProgramMenu Locks
                TxcvrMenuLockSettings.ProgramMenuRxFreqLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProgramMenu.RxFrequency")
                ' Menu lock members are addressed by dotted paths of the form Menu.Section.Item;
                ' each returns a lock state that is stored as is.
                TxcvrMenuLockSettings.ProgramMenuTxFreqLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProgramMenu.TxFrequency")
                TxcvrMenuLockSettings.ProgramMenuChannelLabelLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProgramMenu.ChannelLabel")
                TxcvrMenuLockSettings.ProgramMenuOperatingModeLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProgramMenu.OperatingMode")
                TxcvrMenuLockSettings.ProgramMenuPowerSettingLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProgramMenu.PowerSetting")
                TxcvrMenuLockSettings.ProgramMenuAntennaSocketLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProgramMenu.AntennaSocket")
                TxcvrMenuLockSettings.ProgramMenuSelcallFormatLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProgramMenu.SelcallFormat")

                'StandardMenuLocks
                TxcvrMenuLockSettings.StandardMenuDisplayOptionsLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("StandardMenu.DisplayOptions")
                TxcvrMenuLockSettings.StandardMenuCallHistoryLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("StandardMenu.SelcallHistory")
                TxcvrMenuLockSettings.StandardMenuAddressBooksLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("StandardMenu.AddressBooks")

                'ProtectedMenu Locks
                TxcvrMenuLockSettings.ProtectedMenu_General_MicKeysLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.General.MicUpDownKeys")
                TxcvrMenuLockSettings.ProtectedMenu_General_TxOverBeepLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.General.TxOverBeep")
                TxcvrMenuLockSettings.ProtectedMenu_General_TransmitTimeoutLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.General.TransmitTimeout")
                TxcvrMenuLockSettings.ProtectedMenu_General_ChannelLabelsLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.General.ChannelLabels")
                TxcvrMenuLockSettings.ProtectedMenu_General_BiteTestLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.General.BITETest")
                TxcvrMenuLockSettings.ProtectedMenu_General_OptionInstallationLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.General.OptionInstallation")
                TxcvrMenuLockSettings.ProtectedMenu_General_HoppingPinLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.General.HoppingPin")
                TxcvrMenuLockSettings.ProtectedMenu_General_UploadPackLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.General.UploadPack")
                TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table1LockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table1")
                TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table2LockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table2")
                TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table3LockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table3")
                TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table4LockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table4")
                TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table5LockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table5")
                TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table6LockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table6")
                TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table7LockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table7")
                TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table8LockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table8")
                TxcvrMenuLockSettings.ProtectedMenu_ScanTables_AddEntryLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.AddEntry")
                TxcvrMenuLockSettings.ProtectedMenu_ScanTables_ChangedLabelLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.ChangeLabel")
                TxcvrMenuLockSettings.ProtectedMenu_ScanSettings_ScanRateLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanSettings.ScanRate")
                TxcvrMenuLockSettings.ProtectedMenu_ScanSettings_ScanDwellLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanSettings.ScanDwell")
                TxcvrMenuLockSettings.ProtectedMenu_ScanSettings_ScanResumeLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanSettings.ScanResumeTime")
                TxcvrMenuLockSettings.ProtectedMenu_ScanSettings_ScanSelectLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanSettings.ScanSelect")
                TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_MMSILockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.SelcallMMSI")
                TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_AlarmLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.Alarm")
                TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_SelAudioInTxLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.SelAudioInTx")
                TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_PreambleLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.Preamble")
                TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_TxcvrLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.TxcvrLock")
                TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_OEMPrivacyKeyState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.OEMPrivacy")
                TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_ScramblerCodeLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.General.ScramblerCode")
                TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_AudioBandwidthLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.AudioBandwidth")
                TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_BeepLevelLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.BeepLevel")
                TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_RxConfigLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.RxConfiguration")
                TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_TxConfigLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.TxConfiguration")
                TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_LineAudioLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.LineAudio")
                TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_NoiseReductionLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.NoiseReduction")
                TxcvrMenuLockSettings.ProtectedMenu_MuteSettings_SMSLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.MuteSettings.SMS")
                TxcvrMenuLockSettings.ProtectedMenu_MuteSettings_SSMLLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.MuteSettings.SSM")
                TxcvrMenuLockSettings.ProtectedMenu_RFSettings_OptionalIfFilterLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.RFSettings.OptionalFilter")
                TxcvrMenuLockSettings.ProtectedMenu_RFSettings_RxPreampLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.RFSettings.RxPreamp")
                TxcvrMenuLockSettings.ProtectedMenu_RFSettings_ClarifyRangeLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.RFSettings.ClarifyLimit")
                TxcvrMenuLockSettings.ProtectedMenu_RFSettings_NoiseBlankerLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.RFSettings.NoiseBlanker")
                TxcvrMenuLockSettings.ProtectedMenu_RFSettings_PowerLevelLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.RFSettings.PowerLevel")
                TxcvrMenuLockSettings.ProtectedMenu_IOSettings_RS232OutLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.RS232Out")
                TxcvrMenuLockSettings.ProtectedMenu_IOSettings_ExtAlarmTypeLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.ExtAlarmType")
                TxcvrMenuLockSettings.ProtectedMenu_IOSettings_AntennaTypeLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.AntennaType")
                TxcvrMenuLockSettings.ProtectedMenu_IOSettings_GpsLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.GPS")
                TxcvrMenuLockSettings.ProtectedMenu_IOSettings_LineOutLevelLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.LineOutLevel")
                TxcvrMenuLockSettings.ProtectedMenu_IOSettings_LineInLevelLockState = DllDeclarations.FuncGetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.LineInLevel")

                ' Saves all menu lock states in a single update.
                TxcvrMenuLockSettings.Parent.Update()

                ' Without ALE on the radio, the ALE tables are still filled with default entries
                ' for this transceiver; the additional defaults preset its first channel, so an
                ' erased transceiver (no channels) gets only the first ones.
                If ALEEnabled Then
                    ' ChannelHash is passed so that ALE channel presets can be linked to the
                    ' channel rows saved above.
                    ReceiveALE(Transceiver, ChannelHash)
                Else
                    m_Controller.Display("Creating ALE data")
                    ' The ALE library works on the same database as the transceiver record,
                    ' through its connection string.
                    Dim AleBLL As New ALE.Library.ALE(Transceiver.Parent.ConnectionString)
                    AleBLL.CreateNewALEEntry(Transceiver.TransceiverID)
                    If Transceiver.Channels.Count > 0 Then AleBLL.AdditionalDefaults()
                End If

                ' Reached only when every stage above finished without throwing.
                m_Controller.Completed(False)
            Catch ex As Exception
                ' Any failure ends up here, including the unsupported transport errors raised at
                ' the start; nothing saved before the failure is rolled back here.
                m_Controller.Failed(ex)
            Finally
                ' Errors from Destroy are swallowed so they cannot replace the outcome already
                ' reported. This also covers the case where no transport was ever created.
                Try
                    m_comTransport.Destroy()
                Catch ex As Exception
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Builds the ALE tables from a second data block. Each stage saves its rows and records
        ''' them in a hashtable keyed by source slot index, because later stages resolve their slot
        ''' references through those tables. The order of stages follows those dependencies:
        ''' messages, preset maps, networks, addresses, channel presets, preset map assignments,
        ''' system settings, then sounding settings. A slot that fails to extract with
        ''' ExtractDataException is treated as empty in every loop except the network loop.
        ''' </summary>
        Private Sub ReceiveALE(ByVal Transceiver As Transceiver.TransceiverInfo, ByVal ChannelHash As Hashtable)
            ' A separate read over the same transport, so the progress handlers fire again while
            ' it runs.
            Dim TxcvrAleSettings As String = m_comTransport.ReceiveALECommands

            'get the data and put it into te TxcvrSettingsALE array
            SetMemoryMap(TxcvrAleSettings)

            ' The message collection is filled in memory by Add and written once by Save after the
            ' loop.
            Dim PresetMessages As ALE.Library.PresetMessages = ALE.Library.PresetMessages.GetPresetMessages(Transceiver.TransceiverID, Transceiver.Parent.ConnectionString)

            For PresetMessageCount As Integer = 0 To ConstMESSAGE_PRESET_NUMBER - 1
                Try
                    ' Message slots are numbered from ConstMESSAGE_SLOT_PRESETS upward. If the sum
                    ' were above 255, the Byte conversion would raise OverflowException, which
                    ' this Catch does not handle.
                    Dim newPresetMessageByte As Byte = ConstMESSAGE_SLOT_PRESETS + PresetMessageCount
                    Dim myPresetMessage As New PresetMessage(extractPresetMessage(newPresetMessageByte))
                    ' Messages with empty text are not stored.
                    If Not myPresetMessage.Text.Equals(String.Empty) Then
                        Dim ALE_PresetMessage As ALE.Library.PresetMessage = PresetMessages.Add
                        ALE_PresetMessage.Message = myPresetMessage.Text
                    End If
                Catch ex As ExtractDataException
                    'Empty PresetMessage
                End Try
            Next

            PresetMessages.Save()

            ' Keyed by preset map slot index as a string. Networks, addresses, CallSettings and
            ' the assignment pass below all look maps up here.
            Dim PresetMapHashTable = New Hashtable

            For PresetMapCount As Integer = 0 To ConstPRESETMAP_NUMBER - 1
                Try
                    Dim myPresetMap As New PresetMap(extractPresetMap(PresetMapCount))
                    If Not myPresetMap.PresetMapAlias.Equals(String.Empty) Then
                        ' Each map is saved at once so that its ID can be assigned to networks and
                        ' addresses; its channel preset assignments are added in a later pass.
                        Dim ALE_PresetMap As ALE.Library.PresetMap = ALE.Library.PresetMap.NewPresetMap(Transceiver.TransceiverID, Transceiver.Parent.ConnectionString)
                        ALE_PresetMap.Alias = myPresetMap.PresetMapAlias
                        ALE_PresetMap.Save()
                        PresetMapHashTable.Add(PresetMapCount.ToString, ALE_PresetMap)
                    End If
                Catch ex As ExtractDataException
                    'Empty PresetMap
                End Try
            Next

            Dim NetworkHashtable As New Hashtable
            ' This loop has no Try, so an ExtractDataException from extractNetworkTable leaves
            ' ReceiveALE and ends the receive through Start's Catch.
            For NetworkCount As Integer = 0 To ConstNETWORKLIST_NUMBER - 1
                Dim newNetworkTable As New NetworkTable(extractNetworkTable(NetworkCount))
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' If Address and Alias are not set then ignore the Network. '
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If Not newNetworkTable.NetworkAlias.Equals(String.Empty) AndAlso _
                    Not newNetworkTable.Address.Equals(String.Empty) AndAlso _
                    Not PresetMapHashTable(newNetworkTable.PresetMap.ToString()) Is Nothing Then
                    ' Created only for networks with an alias, an address and a stored preset map.
                    Dim newNetwork As ALE.Library.Network = ALE.Library.Network.NewNetwork(Transceiver.TransceiverID, Transceiver.Parent.ConnectionString)

                    newNetwork.Alias = newNetworkTable.NetworkAlias
                    newNetwork.Address = newNetworkTable.Address
                    newNetwork.NetworkSlotPad = newNetworkTable.NetworkSlotPad
                    ' Networks whose preset map slot was not stored are skipped by the check above.
                    newNetwork.PresetMapID = DirectCast(PresetMapHashTable(newNetworkTable.PresetMap.ToString()), ALE.Library.PresetMap).ID

                    newNetwork.Save()
                    ' Keyed by network slot index as a string; the address loop uses it to resolve
                    ' network memberships.
                    NetworkHashtable.Add(NetworkCount.ToString, newNetwork)
                End If
            Next

            Dim ALEListHashtable As New Hashtable

            ' Address slots are 0-based; the slot index becomes the key the channel presets and
            ' sounding settings use.
            For ALECount As Integer = 0 To ConstALELIST_NUMBER - 1
                Try
                    Dim newAddressTable As New AddressTable(extractAddressTable(ALECount))
                    ' Only addresses of type Other or Self with both an address and an alias are
                    ' considered; other types are dropped.
                    If Not newAddressTable.Address.Equals(String.Empty) AndAlso _
                        Not newAddressTable.AddressAlias.Equals(String.Empty) AndAlso _
                        (newAddressTable.Type.Equals(AddressTable.e_Type.Other) Or newAddressTable.Type.Equals(AddressTable.e_Type.Self)) Then

                        ' An address whose preset map slot was not stored is dropped entirely.
                        If Not PresetMapHashTable(newAddressTable.PresetMap.ToString) Is Nothing Then
                            Dim newAddress As ALE.Library.Address = ALE.Library.Address.NewAddress(Transceiver.TransceiverID, Transceiver.Parent.ConnectionString)
                            newAddress.Alias = newAddressTable.AddressAlias
                            newAddress.Address = newAddressTable.Address
                            newAddress.AddressType = newAddressTable.Type
                            newAddress.TuneTime = newAddressTable.TuneTime
                            newAddress.WaitForReplyTime = newAddressTable.WaitForReplyTime
                            newAddress.PresetMapID = DirectCast(PresetMapHashTable(newAddressTable.PresetMap.ToString), ALE.Library.PresetMap).ID

                            For NetworkCount As Integer = 0 To ConstNETWORKLIST_NUMBER - 1
                                ' NetworkMap holds one value per network slot, and zero means not
                                ' a member. For example, NetworkMap(2) = 3 assigns the address to
                                ' the network from slot 2 with value 3, but only if that network
                                ' was stored.
                                Dim Assigned As Integer = newAddressTable.NetworkMap(NetworkCount)
                                If Not Assigned = 0 Then
                                    Dim myNetwork As ALE.Library.Network = DirectCast(NetworkHashtable(NetworkCount.ToString), ALE.Library.Network)
                                    If Not myNetwork Is Nothing Then newAddress.Assignments.Assign(myNetwork, Assigned)
                                End If
                            Next

                            ' Saved after its network assignments are attached.
                            newAddress.Save()

                            ' Only self addresses are kept for lookup. Other addresses are
                            ' saved but can never be picked as a sounding address below.
                            If newAddressTable.Type = AddressTable.e_Type.Self Then
                                ALEListHashtable.Add(ALECount.ToString, newAddress)
                            End If
                        End If
                    End If
                Catch ex As ExtractDataException
                    'Empty ALE Address
                End Try
            Next

            ' Keyed by channel preset slot index as a string; the preset map pass below looks
            ' presets up here by matrix position.
            Dim ChannelPresetHashtable As New Hashtable

            For PresetCount As Integer = 0 To ConstPRESET_NUMBER - 1
                Try
                    Dim myChannelPreset As New ChannelPreset(extractChannelPreset(PresetCount))
                    ' An RxFrequency of 0 marks an unused preset slot.
                    If Not myChannelPreset.RxFrequency = 0 Then
                        ' A preset is stored only when its sounding address slot holds a stored
                        ' Self address.
                        If Not ALEListHashtable(myChannelPreset.SoundingAddress.ToString) Is Nothing Then
                            ' ChannelPresetNumber is used as a channel memory slot index. A preset
                            ' that names slot 4 is linked to the channel read from slot 4, and
                            ' presets naming an unused or unread slot are dropped.
                            If Not ChannelHash(myChannelPreset.ChannelPresetNumber.ToString) Is Nothing Then
                                Dim newChannelPreset As ALE.Library.ChannelPreset = ALE.Library.ChannelPreset.NewChannelPreset(Transceiver.TransceiverID, Transceiver.Parent.ConnectionString)
                                newChannelPreset.ChannelID = DirectCast(ChannelHash(myChannelPreset.ChannelPresetNumber.ToString), Channel.ChannelInfo).ID
                                newChannelPreset.SoundingAddressID = DirectCast(ALEListHashtable(myChannelPreset.SoundingAddress.ToString), ALE.Library.Address).ID
                                newChannelPreset.Sounding = myChannelPreset.Sounding
                                newChannelPreset.SoundingInterval = myChannelPreset.SoundingInterval
                                newChannelPreset.NextSound = myChannelPreset.NextSound
                                newChannelPreset.AutomaticResponse = myChannelPreset.AutomaticResponse

                                newChannelPreset.Save()
                                ' Recorded under its preset slot, which is what the preset map
                                ' matrix positions refer to.
                                ChannelPresetHashtable.Add(PresetCount.ToString, newChannelPreset)
                            End If
                        End If
                    End If
                Catch ex As ExtractDataException
                    'Empty ChannelPreset
                End Try
            Next

            ' Recovers the slot numbers of the stored preset maps from the hashtable keys;
            ' Hashtable key order is unspecified, but each map is handled on its own.
            Dim PresetMapKeys As ICollection = PresetMapHashTable.Keys
            Dim KeyEnumerator As IEnumerator = PresetMapKeys.GetEnumerator
            KeyEnumerator.Reset()
            ' Sized to the number of stored maps. With none stored, the upper bound is -1, the
            ' array is empty and the loop below does nothing.
            Dim PresetMapNumbers(PresetMapKeys.Count - 1) As Integer
            Dim KeyCount As Integer = 0
            While KeyEnumerator.MoveNext
                ' Keys were stored as strings, so each is parsed back to the slot number it came
                ' from.
                PresetMapNumbers(KeyCount) = Integer.Parse(KeyEnumerator.Current)
                KeyCount += 1
            End While

            For PresetMapIndex As Integer = 0 To PresetMapNumbers.Length - 1
                Try
                    Dim myPresetMap As ALE.Library.PresetMap = DirectCast(PresetMapHashTable(PresetMapNumbers(PresetMapIndex).ToString), ALE.Library.PresetMap)
                    ' The map is extracted again because its channel presets did not exist when
                    ' the map was first saved. This second pass reads its matrix to attach them.
                    Dim newPresetMap As New PresetMap(extractPresetMap(PresetMapNumbers(PresetMapIndex)))
                    For MatrixCount As Integer = 0 To ConstPRESET_NUMBER - 1
                        ' Matrix(i) True means channel preset slot i belongs to this map. Presets
                        ' that were not stored are skipped.
                        If newPresetMap.Matrix(MatrixCount) Then
                            If Not ChannelPresetHashtable(MatrixCount.ToString) Is Nothing Then
                                myPresetMap.Assignments.Assign(DirectCast(ChannelPresetHashtable(MatrixCount.ToString), ALE.Library.ChannelPreset))
                            End If
                        End If
                    Next
                    ' Saves the map again, now with its preset assignments.
                    myPresetMap.Save()
                Catch ex As ExtractDataException
                    'Empty PresetMap
                End Try
            Next

            'Assign Data TxcvrSystemSettings variable.
            SystemSettings.populateWithData(extractSystemSettings())
            ' Only ScanListSelection from the call settings is used, to choose the scan table
            ' below.
            Dim CallSettings As New CallSettings(extractCallSettings())

            'Use Data to fill TxcvrSystem Table
            Dim newSystemSettings As ALE.Library.SystemSettings = ALE.Library.SystemSettings.NewSystemSettings(Transceiver.TransceiverID, Transceiver.Parent.ConnectionString)
            newSystemSettings.ScanRate = SystemSettings.ScanRate
            newSystemSettings.ActivityTimeout = SystemSettings.ActivityTimeout
            newSystemSettings.RetriesPerScanField = SystemSettings.RetriesPerScanField
            newSystemSettings.CallRetryLimit = SystemSettings.CallRetryLimit
            newSystemSettings.AutomaticTransmit = SystemSettings.AutomaticTransmit
            newSystemSettings.ListenTime = SystemSettings.ListenTime
            newSystemSettings.AcceptAnycall = SystemSettings.AcceptAnycall
            newSystemSettings.AcceptAllcall = SystemSettings.AcceptAllcall
            newSystemSettings.AcceptWildcardCall = SystemSettings.AcceptWildcardcall
            newSystemSettings.ScanningCallLength = SystemSettings.ScanningCallLength
            newSystemSettings.LQAExchange = SystemSettings.LQAExchange
            newSystemSettings.LQAExchangeMode = SystemSettings.LQAExchangeMode
            newSystemSettings.LQADecayRate = SystemSettings.LQADecayRate
            newSystemSettings.LQAAveraging = SystemSettings.LQAAveraging
            newSystemSettings.BERThreshold = SystemSettings.BERThreshold
            newSystemSettings.SinadThreshold = SystemSettings.SinadThreshold
            newSystemSettings.SINADVsBER = SystemSettings.SinadVsBER
            newSystemSettings.GlobalAutoResponse = SystemSettings.GlobalAutomaticResponse
            ' If CallSettings.ScanListSelection names a preset map that was not stored, ScanTable
            ' is left unset.
            If Not PresetMapHashTable(CallSettings.ScanListSelection.ToString) Is Nothing Then
                newSystemSettings.ScanTable = DirectCast(PresetMapHashTable(CallSettings.ScanListSelection.ToString), ALE.Library.PresetMap).ID
            End If
            ' Saved even when ScanTable could not be resolved.
            newSystemSettings.Save()

            'Assign Data TxcvrSoundingSettings variable.
            SoundingSettings.populateWithData(extractSoundingSettings())

            'Use Data to fill TxcvrSounding Table
            Dim newSoundingSettings As ALE.Library.SoundingSettings = ALE.Library.SoundingSettings.NewSoundingSettings(Transceiver.TransceiverID, Transceiver.Parent.ConnectionString)
            ' Filled from the SoundingSettings field, the same way as the system settings above.
            newSoundingSettings.SoundingControl = SoundingSettings.SoundingControl
            newSoundingSettings.TxSoundLength = SoundingSettings.TxSoundLength
            newSoundingSettings.SoundingInterval = SoundingSettings.SoundingInterval
            newSoundingSettings.NextSound = SoundingSettings.NextSound
            ' Uses the configured sounding address slot when it holds a stored Self address.
            ' Otherwise it falls back to the first value the hashtable enumerates, which need not
            ' be the lowest slot. With no Self addresses stored, SoundingAddressID is left unset.
            If Not ALEListHashtable(SoundingSettings.SoundingAddress.ToString) Is Nothing Then
                newSoundingSettings.SoundingAddressID = DirectCast(ALEListHashtable(SoundingSettings.SoundingAddress.ToString), ALE.Library.Address).ID
            ElseIf ALEListHashtable.Count > 0 Then
                Dim addressEnumerator As IEnumerator = ALEListHashtable.Values.GetEnumerator
                addressEnumerator.Reset()
                addressEnumerator.MoveNext()
                newSoundingSettings.SoundingAddressID = DirectCast(addressEnumerator.Current, ALE.Library.Address).ID
            End If
            ' Last ALE write; the sounding row depends on the addresses saved earlier.
            newSoundingSettings.Save()
        End Sub

        ''' <summary>
        ''' Counts consecutive used slots from slot 0 and stops at the first unused one. For
        ''' example, with slots 0 and 1 used, slot 2 empty and slot 3 used, it returns 2. It leaves
        ''' the DLL on the last slot read, which does no harm because Start reads each slot again.
        ''' </summary>
        Private Function GetNumberOfChannels() As Integer
            'Determine the number of channels in the memory of the transceiver
            Dim channelCount As Integer = 0
            Dim Finished As Boolean = False
            Dim a As Object = 0
            Do While a < ConstCHANNEL_NUMBER And Not Finished
                Dim ChannelNumber As Integer
                DllDeclarations.ReadChannel(a)
                DllDeclarations.GetChannelMember("ChannelNumber", ChannelNumber)

                ' Uses the same 65535 marker for an unused slot as the channel loop in Start.
                If ChannelNumber <> 65535 Then
                    channelCount += 1
                Else
                    Finished = True
                End If
                a += 1
            Loop

            Return channelCount
        End Function

        ''' <summary>
        ''' Converts bytes to characters until the first zero byte or the end of the array. For
        ''' example, {&amp;H41, &amp;H42, 0, &amp;H43} gives "AB", and an array that starts with
        ''' zero gives an empty string. Chr maps bytes above 127 through the system's default code
        ''' page.
        ''' </summary>
        Public Shared Function ByteArrayToString(ByVal myByteArray() As Byte)
            Dim AscStr As String = String.Empty
            Dim len As Integer = 0
            Do While len < myByteArray.Length AndAlso Not myByteArray(len) = &H0
                AscStr &= Chr(myByteArray(len))
                len += 1
            Loop
            Return AscStr
        End Function

        ''' <summary>
        ''' Linear search by label text. It returns the ID of the first label whose text is equal,
        ''' or -1 when none matches.
        ''' </summary>
        Private Shared Function GetChannelLabelID(ByVal label As String, ByVal channelLabels As ChannelLabel.ChannelLabelInfoCollection) As Integer
            For a As Integer = 0 To channelLabels.Count - 1
                Dim labelInfo As ChannelLabel.ChannelLabelInfo = channelLabels(a)
                If labelInfo.ChannelLabel = label Then Return labelInfo.ID
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Handles DataConstraintError from both settings objects. MsgBox is modal, so the code
        ''' that raised the event waits until the user closes the box.
        ''' </summary>
        Private Sub DataConstraintError(ByRef Data As String, ByRef Value As String, ByRef DefaultValue As String) Handles SoundingSettings.DataConstraintError, SystemSettings.DataConstraintError
            MsgBox(String.Format("Defaulting {0} to {1}", Data, DefaultValue), MsgBoxStyle.OkOnly, "Data Constraint Error")
        End Sub

        ''' <summary>
        ''' Forwards transport progress and redisplays the last operation text, so the status line
        ''' keeps its text while the percentage changes.
        ''' </summary>
        Private Sub RearComms_PercentCompleted(ByVal percent As Integer) Handles m_comTransport.PercentCompleted
            m_Controller.SetPercent(percent)
            m_Controller.Display(m_Operation)
        End Sub

        ''' <summary>
        ''' Caches the text for the percent handler and shows it at once.
        ''' </summary>
        Private Sub RearComms_CurrentOperation(ByVal operation As String) Handles m_comTransport.CurrentOperation
            m_Operation = operation
            m_Controller.Display(m_Operation)
        End Sub

    End Class

End Namespace
