Imports Comms
Imports BLL
Imports BLL.NumberConversion
Imports Background
Imports ALEFillObjects
Imports Series2000.ALEFillControl.Methods
Imports SharedConstants.Constants

Namespace Gui.WorkerThread

    ''' <summary>
    ''' Worker that writes a transceiver pack from the database into the transceiver over the
    ''' transport: the mirror of ReceiveTransceiverPackWorker. The pack's records are set into the
    ''' library's E2 map slot by slot (unused slots get the empty marks the receive path skips),
    ''' the image is sent whole, then the ALE pack when the transceiver reports ALE. Progress and
    ''' the outcome go through the controller. The rest of the class is in BackgroundWorkers.vb.
    ''' </summary>
    Partial Public Class SendTransceiverPackWorker

        ' The value a 1-byte slot number holds when it names no record (an erased byte).
        Private Const NO_SLOT As Integer = 255
        ' The channel number and scan table entry of an unused slot (an erased 2-byte value).
        Private Const EMPTY_CHANNEL As Integer = 65535

        ''' <summary>
        ''' Any exception is handed to Failed. Destroy runs on every path.
        ''' </summary>
        Public Sub Start() Implements IWorker.Start
            Try
                ' The Try covers every step down to the transfers, so an exception from any
                ' library call, database load or transport call skips all later steps and reaches
                ' the Catch. Progress is reported as a fixed percentage per stage, not per record,
                ' except for the per-channel text shown at the channel stage.
                m_Controller.Display("Initialising")
                m_Controller.SetPercent(0)

                ' Only a serial transport is supported, as in the receive worker.
                If m_CommDevice.DeviceType = ComDeviceType.Unknown Then
                    ' The Unknown branch and the Else branch throw the same message. No transport
                    ' object exists yet at either point, so the exception reaches Failed before
                    ' anything is sent or built.
                    Throw New Exception("Error - Communication Transport Not Specified")
                ElseIf m_CommDevice.DeviceType = ComDeviceType.Serial Then
                    ' m_comTransport is assigned here and used again only at the two final
                    ' transfers. SendALE also reaches it through the field.
                    m_comTransport = New SerialTransceiverTransport(m_CommDevice.ComPort)
                Else
                    Throw New Exception("Error - Communication Transport Not Specified")
                End If

                ' Asked first, as the receive worker does: it also finds out whether a
                ' transceiver answers before the pack is built.
                Dim ALEEnabled As Boolean = m_comTransport.IsALEEnabled()

                ' Every stage below reads the collections that these Get calls fill on
                ' m_Transceiver. They must run first, or the slots would be filled from whatever
                ' the lists held before. They run after the transport query, so a pack is only
                ' loaded once a transceiver has answered.
                m_Controller.SetPercent(5)
                m_Controller.Display("Loading Transceiver Pack")
                m_Transceiver.GetSelfIdEntries()
                m_Transceiver.GetChannelEntries()
                m_Transceiver.GetChannelLabelEntries()
                m_Transceiver.GetIdBookEntries()
                m_Transceiver.GetPhoneBookEntries()
                ' The method name is used exactly as the BLL declares it.
                m_Transceiver.GetExclusionZoneEnries()
                m_Transceiver.GetScanTableEntries()
                m_Transceiver.GetScanTableLabelEntries()
                m_Transceiver.GetTransceiverSettings()
                m_Transceiver.GetMenuLockSettings()

                ' The settings record is read here and written only once, at WriteTxcvrSettings.
                ' The scan table labels set in this stage stay pending in that record through the
                ' channel, self ID, phone book, ID book and exclusion zone stages.
                m_Controller.SetPercent(10)
                m_Controller.Display("Setting Scan Table Labels")
                ' The scan table labels, settings and menu locks share one record, written once
                ' all of them are set.
                DllDeclarations.ReadTxcvrSettings()
                ' Scan tables are numbered from 1 in the database, so a runs 1 to
                ' ConstSCANTABLE_NUMBER here. The index at the scan table stage runs from 0 and
                ' compares against itemB + 1.
                For a As Integer = 1 To ConstSCANTABLE_NUMBER
                    Dim LabelText As String = String.Empty
                    ' The loop does not stop at the first match. If two label records carry the
                    ' same table number, the one later in the list is the one sent.
                    For b As Integer = 0 To m_Transceiver.ScanTableLabels.Count - 1
                        If m_Transceiver.ScanTableLabels(b).ScanTableNumber = a Then
                            LabelText = m_Transceiver.ScanTableLabels(b).ScanTableLabel
                        End If
                    Next
                    ' When no record names table a, LabelText stays String.Empty. The table's
                    ' label member is still set, so every label member is written on each send.
                    Dim ScanTableLabel() As Byte = StringToByteArray(LabelText, ConstSCANLABEL_LENGTH)
                    ' The member name is built from the table number, for example
                    ' "ScanTable3Label" when a is 3. The byte array is handed over through its
                    ' first element, as every array is in the calls below.
                    DllDeclarations.SetTxcvrSettingsMember("ScanTable" & a & "Label", ScanTableLabel(0))
                Next

                m_Controller.SetPercent(20)
                m_Controller.Display("Setting Channel Labels")
                ' Label slot numbers by label ID, for the channels' ChannelLabel element.
                Dim LabelSlots As New Hashtable
                ' Label slots are given in list order from 0. Labels past ConstLABEL_NUMBER are
                ' neither sent nor entered in LabelSlots, so a channel naming one of them gets
                ' NO_SLOT as its label.
                For a As Integer = 0 To ConstLABEL_NUMBER - 1
                    Dim ChannelLabel() As Byte
                    If a < m_Transceiver.ChannelLabels.Count Then
                        ChannelLabel = StringToByteArray(m_Transceiver.ChannelLabels(a).ChannelLabel, ConstLABEL_LENGTH)
                        ' Hashtable.Add throws on a key it already holds. Two labels with the same
                        ' ID therefore end the whole send through Failed before anything is
                        ' transferred.
                        LabelSlots.Add(m_Transceiver.ChannelLabels(a).ID, a)
                    Else
                        ' &HFF in the first byte marks an unused label slot.
                        ReDim ChannelLabel(ConstLABEL_LENGTH)
                        ChannelLabel(0) = &HFF
                    End If
                    ' The library holds one staging label: set fills it and WriteChannelLabel(a)
                    ' stores it in slot a. The two calls must stay paired and in this order for
                    ' every slot.
                    DllDeclarations.SetChannelLabel(ChannelLabel(0))
                    DllDeclarations.WriteChannelLabel(a)
                Next

                m_Controller.SetPercent(30)
                m_Controller.Display("Setting Channels")
                ' Channels fill the slots from 0 in list order. ChannelSlots gives the slot by
                ' channel ID, as the scan tables and ALE channel presets name channels by slot.
                Dim ChannelSlots As New Hashtable
                ' Slot t holds the channel at list index t. SendALE relies on this when it looks a
                ' preset's channel up with m_Transceiver.Channels(slot). Channels past
                ' ConstCHANNEL_NUMBER get no slot, and any scan table entry or ALE preset naming
                ' them is dropped.
                For t As Integer = 0 To ConstCHANNEL_NUMBER - 1
                    If t < m_Transceiver.Channels.Count Then
                        Dim TXCVRChannel As Channel.ChannelInfo = m_Transceiver.Channels(t)
                        ' The count shown is 1-based. For t = 2 with 12 channels the text reads
                        ' "Setting Channels (3 / 12)".
                        m_Controller.Display("Setting Channels (" & t + 1 & " / " & m_Transceiver.Channels.Count & ")")
                        ' Channel number and frequencies go as packed BCD, one decimal digit per
                        ' nibble.
                        DllDeclarations.SetChannelMember("ChannelNumber", ToPackedBcd(TXCVRChannel.ChannelNumber))
                        DllDeclarations.SetChannelMember("RXFrequency", ToPackedBcd(TXCVRChannel.RXFrequency))
                        DllDeclarations.SetChannelMember("TXFrequency", ToPackedBcd(TXCVRChannel.TXFrequency))
                        ' Mode, selcall type and power go as the integer values of their enums.
                        ' The flags go through BoolToInt.
                        DllDeclarations.SetChannelMember("Mode", CInt(TXCVRChannel.Mode))
                        DllDeclarations.SetChannelMember("SelcallType", CInt(TXCVRChannel.SelcallType))
                        DllDeclarations.SetChannelMember("PowerSelect", CInt(TXCVRChannel.PowerSelect))
                        DllDeclarations.SetChannelMember("AntennaSelect", BoolToInt(TXCVRChannel.IsAntenna2))
                        DllDeclarations.SetChannelMember("EmergencyChannel", BoolToInt(TXCVRChannel.IsEmergencyChannel))
                        DllDeclarations.SetChannelMember("ModeOverride", BoolToInt(TXCVRChannel.IsModeOverride))
                        DllDeclarations.SetChannelMember("PreprogrammedChannel", BoolToInt(TXCVRChannel.IsPreprogrammedChannel))
                        ' ChannelLabelNumber is looked up among the label IDs collected above, not
                        ' among slot numbers. A label ID with no slot, including one past
                        ' ConstLABEL_NUMBER, is sent as NO_SLOT (255).
                        DllDeclarations.SetChannelMember("ChannelLabel", SlotOf(LabelSlots, TXCVRChannel.ChannelLabelNumber))
                        ' A duplicate channel ID makes Add throw, ending the send through Failed.
                        ChannelSlots.Add(TXCVRChannel.ID, t)
                    Else
                        ' For an unused slot only the channel number is set, to the EMPTY_CHANNEL
                        ' mark. The slot is still written below, so every slot up to
                        ' ConstCHANNEL_NUMBER - 1 is written on each send.
                        DllDeclarations.SetChannelMember("ChannelNumber", EMPTY_CHANNEL)
                    End If
                    ' The write comes after the If in both branches, so slot t is written whether
                    ' it was filled or marked empty.
                    DllDeclarations.WriteChannel(t)
                Next

                m_Controller.SetPercent(40)
                m_Controller.Display("Setting Scan Tables")
                ' Each table lists the slots of its channels, then unused entries.
                For itemB As Integer = 0 To ConstSCANTABLE_NUMBER - 1
                    ' itemC is reset for each table and counts the entries already set in it. It
                    ' is also the next entry position.
                    Dim itemC As Integer = 0
                    For a As Integer = 0 To m_Transceiver.ScanTables.Count - 1
                        Dim TXCVRScanTable As ScanTable.ScanTableInfo = m_Transceiver.ScanTables(a)
                        ' Rows are taken in list order. A row is skipped when its table is full or
                        ' when its channel got no slot. For example, a table whose rows name
                        ' channels in slots 4, a channel past the channel limit, and slot 7 gets
                        ' entries 4 and 7, then empty marks.
                        If TXCVRScanTable.ScanTableNumber = itemB + 1 AndAlso itemC < ConstSCANTABLESLOTS AndAlso _
                            ChannelSlots.ContainsKey(TXCVRScanTable.ChannelID) Then
                            DllDeclarations.SetScanTableMember(itemC, CInt(ChannelSlots(TXCVRScanTable.ChannelID)))
                            itemC += 1
                        End If
                    Next
                    ' The loop variable reuses itemC, so padding starts right after the last
                    ' filled entry. When the table is already full the loop does not run.
                    For itemC = itemC To ConstSCANTABLESLOTS - 1
                        DllDeclarations.SetScanTableMember(itemC, EMPTY_CHANNEL)
                    Next
                    ' Each table is written once, after all ConstSCANTABLESLOTS entries have been
                    ' set.
                    DllDeclarations.WriteScanTable(itemB)
                Next

                m_Controller.SetPercent(45)
                m_Controller.Display("Setting Self ID Entries")
                ' Self ID slot numbers by self ID, for the pins and the ID book's links.
                Dim SelfIDSlots As New Hashtable
                ' Self IDs fill slots in list order from 0. The slot map built here feeds the four
                ' pin selections and each ID book entry's self ID link.
                For SelfIDNumber As Integer = 0 To ConstSELFIDLIST_NUMBER - 1
                    If SelfIDNumber < m_Transceiver.SelfIDs.Count Then
                        Dim TXCVRSelfID As SelfId.SelfIdInfo = m_Transceiver.SelfIDs(SelfIDNumber)
                        Dim ID_Label() As Byte = StringToByteArray(TXCVRSelfID.Label, ConstADDRESS_LABELSIZE)
                        DllDeclarations.SetSelfIDBookEntryMember("Label", ID_Label(0))
                        ' Self IDs and ID book entries are encoded by the same shared
                        ' EncodeSelcallID, so both lists store the selcall ID in one form.
                        DllDeclarations.SetSelfIDBookEntryMember("SelcallID", CInt(IdBookEntry.IdBookEntryInfo.EncodeSelcallID(TXCVRSelfID.SelcallID)))
                        DllDeclarations.SetSelfIDBookEntryMember("SelcallType", CInt(TXCVRSelfID.SelcallType))
                        ' A duplicate self ID makes Add throw, ending the send through Failed.
                        SelfIDSlots.Add(TXCVRSelfID.ID, SelfIDNumber)
                    Else
                        ' A SelcallID of -1 marks an empty self ID slot.
                        Dim ID_Label(ConstADDRESS_LABELSIZE) As Byte
                        ' The label of an empty slot is all zero bytes.
                        DllDeclarations.SetSelfIDBookEntryMember("Label", ID_Label(0))
                        DllDeclarations.SetSelfIDBookEntryMember("SelcallID", -1)
                    End If
                    DllDeclarations.WriteSelfIDBookEntry(SelfIDNumber)
                Next

                ' Like the settings record, the pins record is read before any of its members are
                ' set, and written once at WriteTxcvrPins after all of them.
                DllDeclarations.ReadTxcvrPins()
                Dim AsciiArray() As Byte
                ' In Visual Basic, comparing a string with = String.Empty is also true when the
                ' string is Nothing. A key that was never loaded takes the unprogrammed branch.
                If m_Transceiver.OEMPrivacyKey = String.Empty Then
                    ' 255 in the first byte marks an unprogrammed key.
                    ReDim AsciiArray(ConstOEMPRIVACYKEYDIGITS)
                    AsciiArray(0) = 255
                Else
                    AsciiArray = StringToByteArray(m_Transceiver.OEMPrivacyKey, ConstOEMPRIVACYKEYDIGITS)
                End If
                DllDeclarations.SetTxcvrPinsMember("OEMPrivacyKey", AsciiArray(0))
                ' The kill password goes as a plain integer. The PINs, scrambler code and hopping
                ' code below go in packed BCD.
                DllDeclarations.SetTxcvrPinsMember("KillPassword", CInt(m_Transceiver.KillPassword))
                ' Each PIN or code passes through ToPackedBcd. A four-digit PIN of 1234, for
                ' example, is sent as &H1234.
                DllDeclarations.SetTxcvrPinsMember("ServiceEntryPin", ToPackedBcd(m_Transceiver.ServiceEntryPin))
                DllDeclarations.SetTxcvrPinsMember("PowerOnPin", ToPackedBcd(m_Transceiver.PowerOnPin))
                DllDeclarations.SetTxcvrPinsMember("ScramblerCode", ToPackedBcd(m_Transceiver.ScramblerCode))
                DllDeclarations.SetTxcvrPinsMember("HoppingCode", ToPackedBcd(m_Transceiver.HoppingCode))
                ' A selection of -1, or of a self ID that got no slot, names no slot.
                DllDeclarations.SetTxcvrPinsMember("SelfIDSlotINT4", SlotOf(SelfIDSlots, m_Transceiver.SelfIDINT4))
                DllDeclarations.SetTxcvrPinsMember("SelfIDSlotINT6", SlotOf(SelfIDSlots, m_Transceiver.SelfIDINT6))
                DllDeclarations.SetTxcvrPinsMember("SelfIDSlotOEM4", SlotOf(SelfIDSlots, m_Transceiver.SelfIDOEM4))
                DllDeclarations.SetTxcvrPinsMember("SelfIDSlotOEM6", SlotOf(SelfIDSlots, m_Transceiver.SelfIDOEM6))
                DllDeclarations.WriteTxcvrPins()

                m_Controller.SetPercent(50)
                m_Controller.Display("Setting Phone Book Entries")
                ' Phone book entries fill slots in list order. Entries past ConstPHONELIST_NUMBER
                ' are not sent.
                For PhoneNumber As Integer = 0 To ConstPHONELIST_NUMBER - 1
                    Dim PB_Label() As Byte
                    Dim PB_Number() As Byte
                    If PhoneNumber < m_Transceiver.PhoneBookEntries.Count Then
                        PB_Label = StringToByteArray(m_Transceiver.PhoneBookEntries(PhoneNumber).Label, ConstADDRESS_LABELSIZE)
                        ' The number goes as text of ConstPHONENUMBER_DIGITS length, not as packed
                        ' BCD.
                        PB_Number = StringToByteArray(m_Transceiver.PhoneBookEntries(PhoneNumber).PhoneNumber, ConstPHONENUMBER_DIGITS)
                    Else
                        ' &HFF in the first byte of the number marks an unused entry.
                        ReDim PB_Label(ConstADDRESS_LABELSIZE)
                        ReDim PB_Number(ConstPHONENUMBER_DIGITS)
                        PB_Number(0) = &HFF
                    End If
                    ' Label and number are set into the library's staging entry, then
                    ' WritePhoneBookEntry stores that entry in the slot. Both sets must come
                    ' before the write.
                    DllDeclarations.SetPhoneBookEntryMember("Label", PB_Label(0))
                    DllDeclarations.SetPhoneBookEntryMember("Number", PB_Number(0))
                    DllDeclarations.WritePhoneBookEntry(PhoneNumber)
                Next

                m_Controller.SetPercent(60)
                m_Controller.Display("Setting ID Book Entries")
                ' ID book entries fill slots in list order. Each slot gets two writes: the entry
                ' itself and its link record at the same index.
                For idNumber As Integer = 0 To ConstIDLIST_NUMBER - 1
                    If idNumber < m_Transceiver.IdBookEntries.Count Then
                        Dim TXCVRIdBookEntry As IdBookEntry.IdBookEntryInfo = m_Transceiver.IdBookEntries(idNumber)
                        Dim ID_Label() As Byte = StringToByteArray(TXCVRIdBookEntry.Label, ConstADDRESS_LABELSIZE)
                        DllDeclarations.SetIDBookEntryMember("Label", ID_Label(0))
                        DllDeclarations.SetIDBookEntryMember("SelcallID", CInt(IdBookEntry.IdBookEntryInfo.EncodeSelcallID(TXCVRIdBookEntry.SelcallID)))
                        ' The link to the self ID has the same slot number as the entry.
                        DllDeclarations.SetLinkToSelfIDMember("Slot", SlotOf(SelfIDSlots, TXCVRIdBookEntry.SelfID))
                        ' Fixed and PredialledSelcall belong to the link record, not to the ID
                        ' book entry, and go as 0 or 1 through BoolToInt.
                        DllDeclarations.SetLinkToSelfIDMember("Fixed", BoolToInt(TXCVRIdBookEntry.Fixed))
                        DllDeclarations.SetLinkToSelfIDMember("PredialledSelcall", BoolToInt(TXCVRIdBookEntry.PredialledSelcall))
                    Else
                        ' A SelcallID of -1 marks an unused entry.
                        Dim ID_Label(ConstADDRESS_LABELSIZE) As Byte
                        DllDeclarations.SetIDBookEntryMember("Label", ID_Label(0))
                        DllDeclarations.SetIDBookEntryMember("SelcallID", -1)
                        ' An unused entry's link gets NO_SLOT and both flags cleared, so no stale
                        ' link stays in the slot.
                        DllDeclarations.SetLinkToSelfIDMember("Slot", NO_SLOT)
                        DllDeclarations.SetLinkToSelfIDMember("Fixed", 0)
                        DllDeclarations.SetLinkToSelfIDMember("PredialledSelcall", 0)
                    End If
                    ' The entry and its link are written with the same idNumber, which keeps the
                    ' two records paired slot for slot.
                    DllDeclarations.WriteIDBookEntry(idNumber)
                    DllDeclarations.WriteLinkToSelfID(idNumber)
                Next

                m_Controller.SetPercent(65)
                m_Controller.Display("Setting Exclusion Zone Entries")
                ' Zones fill slots in list order. Element 0 of a slot is the low bound and element
                ' 1 the high bound; each zone's two bounds are set directly, without a separate
                ' write call.
                For ExclusionNumber As Integer = 0 To ConstEXCLUSION_ZONE_NUMBER - 1
                    ' -1 in both bounds marks an unused zone.
                    Dim ExclusionLow As Integer = -1
                    Dim ExclusionHigh As Integer = -1
                    If ExclusionNumber < m_Transceiver.ExclusionZoneEntries.Count Then
                        ExclusionLow = m_Transceiver.ExclusionZoneEntries(ExclusionNumber).Low
                        ExclusionHigh = m_Transceiver.ExclusionZoneEntries(ExclusionNumber).High
                    End If
                    DllDeclarations.SetExclusionZoneElement(ExclusionNumber, 0, ExclusionLow)
                    DllDeclarations.SetExclusionZoneElement(ExclusionNumber, 1, ExclusionHigh)
                Next

                m_Controller.SetPercent(70)
                m_Controller.Display("Setting Transceiver Settings")

                ' Only the first settings record of the transceiver is sent. Its members go into
                ' the settings record that was read before the scan table labels were set.
                Dim txcvrsettings As TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

                DllDeclarations.SetTxcvrSettingsMember("SecureMode", BoolToInt(txcvrsettings.IsSecureModeEnabled))
                DllDeclarations.SetTxcvrSettingsMember("PinEnabled", BoolToInt(txcvrsettings.IsPinEnabled))
                DllDeclarations.SetTxcvrSettingsMember("RS232Out", BoolToInt(txcvrsettings.IsRS232OutEnabled))
                DllDeclarations.SetTxcvrSettingsMember("GPSEnabled", BoolToInt(txcvrsettings.IsGPSEnabled))
                DllDeclarations.SetTxcvrSettingsMember("PreProgrammed", BoolToInt(txcvrsettings.IsPreProgrammedEnabled))
                DllDeclarations.SetTxcvrSettingsMember("NoiseBlanker", BoolToInt(txcvrsettings.NoiseBlanker))
                DllDeclarations.SetTxcvrSettingsMember("OptionalFilter", BoolToInt(txcvrsettings.IsOptionalIfFilterFitted))
                ' FilterType carries the wide flag: 1 when the optional IF filter is wide, 0
                ' otherwise. Whether the filter is fitted goes separately as OptionalFilter.
                DllDeclarations.SetTxcvrSettingsMember("FilterType", BoolToInt(txcvrsettings.IsOptionalIfFilterWide))
                DllDeclarations.SetTxcvrSettingsMember("Preamp", BoolToInt(txcvrsettings.IsPreampEnabled))
                ' This is the database's ALE flag, written into the image. It does not decide
                ' whether SendALE runs; that is the ALEEnabled local, taken from the transceiver's
                ' own answer.
                DllDeclarations.SetTxcvrSettingsMember("ALEEnabled", BoolToInt(txcvrsettings.IsALEEnabled))
                ' The lock and level members go as the integer values of their enums, unlike the
                ' true or false members, which go through BoolToInt.
                DllDeclarations.SetTxcvrSettingsMember("SSLMuteLock", CInt(txcvrsettings.SSLMuteLockState))
                DllDeclarations.SetTxcvrSettingsMember("AudMuteLock", CInt(txcvrsettings.AudioMuteLockState))
                DllDeclarations.SetTxcvrSettingsMember("SelMuteLock", CInt(txcvrsettings.SelcallMuteLockState))
                DllDeclarations.SetTxcvrSettingsMember("Antenna2", BoolToInt(txcvrsettings.IsAntenna2Enabled))
                DllDeclarations.SetTxcvrSettingsMember("AntennaType", CInt(txcvrsettings.AntennaType))
                DllDeclarations.SetTxcvrSettingsMember("Emergency", BoolToInt(txcvrsettings.IsEmergencySelcallsEnabled))
                DllDeclarations.SetTxcvrSettingsMember("OEMPrivacyKey", BoolToInt(txcvrsettings.IsOEMPrivacyKeyEnabled))
                DllDeclarations.SetTxcvrSettingsMember("SelcallPreamble", CInt(txcvrsettings.SelcallPreamble))
                DllDeclarations.SetTxcvrSettingsMember("SCallSubgroup", BoolToInt(txcvrsettings.IsSelcallSubGroupLockEnabled))
                DllDeclarations.SetTxcvrSettingsMember("SCallGroup", BoolToInt(txcvrsettings.IsSelcallGroupLockEnabled))
                DllDeclarations.SetTxcvrSettingsMember("SCallAll", BoolToInt(txcvrsettings.IsSelcallAllLockEnabled))
                DllDeclarations.SetTxcvrSettingsMember("MicFunction", CInt(txcvrsettings.MicFunction))
                DllDeclarations.SetTxcvrSettingsMember("BeepState", CInt(txcvrsettings.BeepState))
                DllDeclarations.SetTxcvrSettingsMember("SelAudioInTx", CInt(txcvrsettings.SelAudioInTx))
                DllDeclarations.SetTxcvrSettingsMember("RxConfiguration", CInt(txcvrsettings.RxConfiguration))
                DllDeclarations.SetTxcvrSettingsMember("TxConfiguration", CInt(txcvrsettings.TxConfiguration))
                DllDeclarations.SetTxcvrSettingsMember("AudioBW", CInt(txcvrsettings.AudioBW))
                DllDeclarations.SetTxcvrSettingsMember("LineOutLevel", CInt(txcvrsettings.LineOutLevel))
                DllDeclarations.SetTxcvrSettingsMember("LineInLevel", CInt(txcvrsettings.LineInLevel))
                DllDeclarations.SetTxcvrSettingsMember("Scanning", BoolToInt(txcvrsettings.IsScanningEnabled))
                DllDeclarations.SetTxcvrSettingsMember("ScanRate", CInt(txcvrsettings.ScanRate))
                DllDeclarations.SetTxcvrSettingsMember("ScanDwell", CInt(txcvrsettings.ScanDwell))
                DllDeclarations.SetTxcvrSettingsMember("ScanResume", CInt(txcvrsettings.ScanResume))
                DllDeclarations.SetTxcvrSettingsMember("TXPower", CInt(txcvrsettings.TXPower))
                DllDeclarations.SetTxcvrSettingsMember("PTTOverNoise", BoolToInt(txcvrsettings.IsPTTOverNoiseEnabled))
                DllDeclarations.SetTxcvrSettingsMember("PTT_Timeout", CInt(txcvrsettings.PTT_Timeout))
                DllDeclarations.SetTxcvrSettingsMember("BacklightLevel", CInt(txcvrsettings.BackLightLevel))
                DllDeclarations.SetTxcvrSettingsMember("BacklightTimeout", CInt(txcvrsettings.BackLightTimeout))
                DllDeclarations.SetTxcvrSettingsMember("ExternalAlarm", BoolToInt(txcvrsettings.IsExternalAlarmEnabled))
                DllDeclarations.SetTxcvrSettingsMember("ExtAlarmType", CInt(txcvrsettings.ExternalAlarmType))
                DllDeclarations.SetTxcvrSettingsMember("NoiseReduction", BoolToInt(txcvrsettings.IsNoiseReductionEnabled))
                DllDeclarations.SetTxcvrSettingsMember("NoiseReductionLevel", CInt(txcvrsettings.NoiseReductionLevel))
                DllDeclarations.SetTxcvrSettingsMember("LineAudio", BoolToInt(txcvrsettings.IsLineAudioFollowsMute))
                DllDeclarations.SetTxcvrSettingsMember("ClarifyLimit", CInt(txcvrsettings.ClarifyLimit))
                DllDeclarations.SetTxcvrSettingsMember("USBLock", CInt(txcvrsettings.USBLockState))
                DllDeclarations.SetTxcvrSettingsMember("LSBLock", CInt(txcvrsettings.LSBLockState))
                DllDeclarations.SetTxcvrSettingsMember("AMLock", CInt(txcvrsettings.AMLockState))
                DllDeclarations.SetTxcvrSettingsMember("CWLock", CInt(txcvrsettings.CWLockState))
                DllDeclarations.SetTxcvrSettingsMember("FSKLock", CInt(txcvrsettings.FSKLockState))
                DllDeclarations.SetTxcvrSettingsMember("ChanKeyLock", CInt(txcvrsettings.ChannelKeyLockState))
                DllDeclarations.SetTxcvrSettingsMember("ModeKeyLock", CInt(txcvrsettings.ModeKeyLockState))
                DllDeclarations.SetTxcvrSettingsMember("MuteKeyLock", CInt(txcvrsettings.MuteKeyLockState))
                DllDeclarations.SetTxcvrSettingsMember("ScanKeyLock", CInt(txcvrsettings.ScanKeyLockState))
                DllDeclarations.SetTxcvrSettingsMember("AlarmKeyLock", CInt(txcvrsettings.AlarmKeyLockState))
                DllDeclarations.SetTxcvrSettingsMember("RxScrollLock", CInt(txcvrsettings.RxScrollLockState))
                DllDeclarations.SetTxcvrSettingsMember("SecurityLevel", CInt(txcvrsettings.SecurityLevel))
                ' The radio numbers scan tables from 0 and the database from 1.
                DllDeclarations.SetTxcvrSettingsMember("ScanTable", CInt(txcvrsettings.ScanTable - 1))

                ' SSL and audio mute are sent as their members' values (0 to 2), which the receive
                ' path maps back; the mute state's order differs from its enum.
                DllDeclarations.SetTxcvrSettingsMember("SSLMute", CInt(txcvrsettings.SSLMute))
                DllDeclarations.SetTxcvrSettingsMember("AudioMute", CInt(txcvrsettings.AudioMute))

                ' MuteState stays 0 when the value matches none of the four cases, so an unlisted
                ' value goes the same as MuteOff.
                Dim MuteState As Integer = 0
                ' The case list, not the enum's values, fixes the number sent. SelcallMuteOn
                ' always goes as 3, whatever value the enum gives it.
                Select Case txcvrsettings.MuteState
                    Case TransceiverSettings.MuteStateEnum.MuteOff
                        MuteState = 0
                    Case TransceiverSettings.MuteStateEnum.SSLMuteOn
                        MuteState = 1
                    Case TransceiverSettings.MuteStateEnum.AudioMuteOn
                        MuteState = 2
                    Case TransceiverSettings.MuteStateEnum.SelcallMuteOn
                        MuteState = 3
                End Select
                DllDeclarations.SetTxcvrSettingsMember("MuteState", MuteState)

                m_Controller.SetPercent(80)
                m_Controller.Display("Setting Menu Locks")

                ' Only the first menu lock record is sent. Its members go into the same settings
                ' record as the settings above, named by dotted menu paths.
                Dim TxcvrMenuLockSettings As MenuLock.MenuLockInfo = m_Transceiver.MenuLockSettings(0)

                ' Each lock state is converted with CByte. A value outside 0 to 255 raises an
                ' OverflowException, which ends the send through Failed.
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProgramMenu.RxFrequency", CByte(TxcvrMenuLockSettings.ProgramMenuRxFreqLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProgramMenu.TxFrequency", CByte(TxcvrMenuLockSettings.ProgramMenuTxFreqLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProgramMenu.ChannelLabel", CByte(TxcvrMenuLockSettings.ProgramMenuChannelLabelLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProgramMenu.OperatingMode", CByte(TxcvrMenuLockSettings.ProgramMenuOperatingModeLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProgramMenu.PowerSetting", CByte(TxcvrMenuLockSettings.ProgramMenuPowerSettingLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProgramMenu.AntennaSocket", CByte(TxcvrMenuLockSettings.ProgramMenuAntennaSocketLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProgramMenu.SelcallFormat", CByte(TxcvrMenuLockSettings.ProgramMenuSelcallFormatLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("StandardMenu.DisplayOptions", CByte(TxcvrMenuLockSettings.StandardMenuDisplayOptionsLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("StandardMenu.SelcallHistory", CByte(TxcvrMenuLockSettings.StandardMenuCallHistoryLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("StandardMenu.AddressBooks", CByte(TxcvrMenuLockSettings.StandardMenuAddressBooksLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.General.MicUpDownKeys", CByte(TxcvrMenuLockSettings.ProtectedMenu_General_MicKeysLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.General.TxOverBeep", CByte(TxcvrMenuLockSettings.ProtectedMenu_General_TxOverBeepLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.General.TransmitTimeout", CByte(TxcvrMenuLockSettings.ProtectedMenu_General_TransmitTimeoutLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.General.ChannelLabels", CByte(TxcvrMenuLockSettings.ProtectedMenu_General_ChannelLabelsLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.General.BITETest", CByte(TxcvrMenuLockSettings.ProtectedMenu_General_BiteTestLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.General.OptionInstallation", CByte(TxcvrMenuLockSettings.ProtectedMenu_General_OptionInstallationLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.General.HoppingPin", CByte(TxcvrMenuLockSettings.ProtectedMenu_General_HoppingPinLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.General.UploadPack", CByte(TxcvrMenuLockSettings.ProtectedMenu_General_UploadPackLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table1", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table1LockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table2", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table2LockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table3", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table3LockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table4", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table4LockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table5", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table5LockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table6", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table6LockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table7", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table7LockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.Table8", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanTables_Table8LockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.AddEntry", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanTables_AddEntryLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanTables.ChangeLabel", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanTables_ChangedLabelLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanSettings.ScanRate", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanSettings_ScanRateLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanSettings.ScanDwell", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanSettings_ScanDwellLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanSettings.ScanResumeTime", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanSettings_ScanResumeLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.ScanSettings.ScanSelect", CByte(TxcvrMenuLockSettings.ProtectedMenu_ScanSettings_ScanSelectLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.SelcallMMSI", CByte(TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_MMSILockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.Alarm", CByte(TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_AlarmLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.SelAudioInTx", CByte(TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_SelAudioInTxLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.Preamble", CByte(TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_PreambleLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.TxcvrLock", CByte(TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_TxcvrLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.SelcallSettings.OEMPrivacy", CByte(TxcvrMenuLockSettings.ProtectedMenu_SelcallSettings_OEMPrivacyKeyState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.General.ScramblerCode", CByte(TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_ScramblerCodeLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.AudioBandwidth", CByte(TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_AudioBandwidthLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.BeepLevel", CByte(TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_BeepLevelLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.RxConfiguration", CByte(TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_RxConfigLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.TxConfiguration", CByte(TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_TxConfigLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.LineAudio", CByte(TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_LineAudioLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.AudioSettings.NoiseReduction", CByte(TxcvrMenuLockSettings.ProtectedMenu_AudioSettings_NoiseReductionLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.MuteSettings.SMS", CByte(TxcvrMenuLockSettings.ProtectedMenu_MuteSettings_SMSLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.MuteSettings.SSM", CByte(TxcvrMenuLockSettings.ProtectedMenu_MuteSettings_SSMLLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.RFSettings.OptionalFilter", CByte(TxcvrMenuLockSettings.ProtectedMenu_RFSettings_OptionalIfFilterLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.RFSettings.RxPreamp", CByte(TxcvrMenuLockSettings.ProtectedMenu_RFSettings_RxPreampLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.RFSettings.ClarifyLimit", CByte(TxcvrMenuLockSettings.ProtectedMenu_RFSettings_ClarifyRangeLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.RFSettings.NoiseBlanker", CByte(TxcvrMenuLockSettings.ProtectedMenu_RFSettings_NoiseBlankerLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.RFSettings.PowerLevel", CByte(TxcvrMenuLockSettings.ProtectedMenu_RFSettings_PowerLevelLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.RS232Out", CByte(TxcvrMenuLockSettings.ProtectedMenu_IOSettings_RS232OutLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.ExtAlarmType", CByte(TxcvrMenuLockSettings.ProtectedMenu_IOSettings_ExtAlarmTypeLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.AntennaType", CByte(TxcvrMenuLockSettings.ProtectedMenu_IOSettings_AntennaTypeLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.GPS", CByte(TxcvrMenuLockSettings.ProtectedMenu_IOSettings_GpsLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.LineOutLevel", CByte(TxcvrMenuLockSettings.ProtectedMenu_IOSettings_LineOutLevelLockState))
                DllDeclarations.SetTxcvrSettingsMenuLockMember("ProtectedMenu.IOSettings.LineInLevel", CByte(TxcvrMenuLockSettings.ProtectedMenu_IOSettings_LineInLevelLockState))

                ' The single write for the settings record. The scan table labels, every setting
                ' and every menu lock set above reach the library's map only through this call, so
                ' it must come after all of them.
                DllDeclarations.WriteTxcvrSettings()

                ' The transceiver's selcall history is not part of the pack: it is left empty.
                BlankoutSelcallHistoryInbox()
                ' Inbox and outbox are blanked before GetE2MemoryMap, so whatever they change in
                ' the map is part of the image taken next.
                BlankoutSelcallHistoryOutbox()

                m_Controller.SetPercent(90)
                m_Controller.Display("Building Transceiver Image")
                ' The upper bound is SizeofEntireE2() - 1, so the buffer holds exactly
                ' SizeofEntireE2() bytes, the size of the whole map.
                Dim E2Map(SizeofEntireE2() - 1) As Byte
                ' The library copies its whole map into the buffer through its first element. This
                ' includes every slot written above.
                DllDeclarations.GetE2MemoryMap(E2Map(0))
                ' The image is turned into a string because the checksum routine and WriteEntireE2
                ' both take text.
                Dim TxcvrSettingsE2 As String = System.Text.Encoding.ASCII.GetString(E2Map)

                ' A cancel is checked before the slow transfer; nothing has been sent yet.
                If Not m_Controller.Running Then
                    ' This exit reports Completed(True), while the full path reports
                    ' Completed(False). The Finally still runs Destroy.
                    m_Controller.Completed(True)
                    Return
                End If

                ' The transport takes the image followed by its checksum.
                m_Operation = "Sending Transceiver Data"
                m_Controller.Display(m_Operation)
                ' The checksum is computed over the same string it is appended to, so both are
                ' built from the image as taken.
                m_comTransport.WriteEntireE2(TxcvrSettingsE2 & FileIO.CalculateCheckSum(TxcvrSettingsE2))

                ' The decision comes from the transceiver's answer at the start, not from the
                ' database flag written into the settings. A pack whose settings enable ALE is
                ' still sent without its ALE part when the transceiver reports none.
                If ALEEnabled Then
                    ' A second cancel check comes between the two transfers. If it stops here, the
                    ' image has already been written and only the ALE pack is left out.
                    If Not m_Controller.Running Then
                        m_Controller.Completed(True)
                        Return
                    End If
                    ' ChannelSlots is passed on because the ALE presets must name the same slots
                    ' that the channels just sent occupy.
                    SendALE(ChannelSlots)
                End If

                m_Controller.SetPercent(100)
                ' Completed(False) is reached only after the image, and the ALE pack when the
                ' transceiver reports ALE, have both been handed to the transport.
                m_Controller.Completed(False)
            Catch ex As Exception
                ' Every exception ends here, including the transport check, a duplicate ID in a
                ' slot map, a CByte overflow, or a transport failure. Progress keeps whatever
                ' percentage was reached.
                m_Controller.Failed(ex)
            Finally
                ' As in the receive worker, cleanup errors are dropped so they cannot replace the
                ' outcome already reported.
                Try
                    Destroy()
                Catch ex As Exception
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Builds the ALE pack from the pack's ALE records and sends it: the mirror of
        ''' ReceiveALE. Records are put in list order; every slot the receive path reads gets a
        ''' record, unused ones the fill objects' defaults (which the receive path skips). A
        ''' record that names a channel, address or preset map the pack cannot hold is left out.
        ''' </summary>
        Private Sub SendALE(ByVal ChannelSlots As Hashtable)
            ' m_Operation and the display text are set before each ALE stage, as they were before
            ' the image transfer.
            m_Operation = "Creating ALE Pack"
            m_Controller.Display(m_Operation)

            ' A separate ALE library object is made from the connection string. GetALEEntry loads
            ' every ALE list for this transceiver, and all later lookups in this method read those
            ' lists.
            Dim AleBLL As New ALE.Library.ALE(m_ConnString)
            AleBLL.GetALEEntry(m_Transceiver.TransceiverID)

            ' Slot numbers by ID, in list order, for the records that refer to each other.
            Dim PresetMapSlots As New Hashtable
            ' Preset maps take slots in list order. Maps past ConstPRESETMAP_NUMBER get no slot,
            ' so a network, address or scan table naming one gets slot 0.
            For PresetMapCount As Integer = 0 To Math.Min(AleBLL.PresetMapList.Count, ConstPRESETMAP_NUMBER) - 1
                PresetMapSlots.Add(AleBLL.PresetMapList(PresetMapCount).ID, PresetMapCount)
            Next
            Dim NetworkSlots As New Hashtable
            ' Networks past ConstNETWORKLIST_NUMBER get no slot. An address's assignment to such a
            ' network is left out of its network map.
            For NetworkCount As Integer = 0 To Math.Min(AleBLL.NetworkList.Count, ConstNETWORKLIST_NUMBER) - 1
                NetworkSlots.Add(AleBLL.NetworkList(NetworkCount).ID, NetworkCount)
            Next
            Dim ALEListSlots As New Hashtable
            ' Addresses past ConstALELIST_NUMBER get no slot. A channel preset sounding such an
            ' address is dropped, and a sounding setting naming one goes as 0.
            For ALECount As Integer = 0 To Math.Min(AleBLL.AddressList.Count, ConstALELIST_NUMBER) - 1
                ALEListSlots.Add(AleBLL.AddressList(ALECount).ID, ALECount)
            Next
            ' A channel preset needs its channel and sounding address in the pack.
            Dim ChannelPresets As New ArrayList
            Dim ChannelPresetSlots As New Hashtable
            ' A preset's slot is its position among the presets kept, not its position in the
            ' database list. For example, presets A, B and C, where B's channel has no slot, are
            ' sent as A in slot 0 and C in slot 1.
            For Each Preset As ALE.Library.ChannelPresetList.ChannelPresetInfo In AleBLL.ChannelPresetList
                If ChannelPresets.Count < ConstPRESET_NUMBER AndAlso ChannelSlots.ContainsKey(Preset.ChannelID) AndAlso _
                    ALEListSlots.ContainsKey(Preset.AddressID) Then
                    ' The slot is recorded before the preset is added, so it equals the position
                    ' the preset takes in ChannelPresets.
                    ChannelPresetSlots.Add(Preset.ID, ChannelPresets.Count)
                    ChannelPresets.Add(Preset)
                End If
            Next

            ' An empty text gives an erased pack, which the records below fill.
            SetMemoryMap(String.Empty)

            ' Messages go into index slots that start at ConstMESSAGE_SLOT_PRESETS. Messages past
            ' ConstMESSAGE_PRESET_NUMBER are not sent, and slots beyond the list keep a new
            ' PresetMessage's default text.
            For PresetMessageCount As Integer = 0 To ConstMESSAGE_PRESET_NUMBER - 1
                Dim myPresetMessage As New PresetMessage
                myPresetMessage.Index = CByte(ConstMESSAGE_SLOT_PRESETS + PresetMessageCount)
                If PresetMessageCount < AleBLL.PresetMessages.Count Then
                    myPresetMessage.Text = AleBLL.PresetMessages(PresetMessageCount).Message
                End If
                ' Unlike the other put calls, this one is keyed by the message's Index, which
                ' includes the slot offset, rather than by the loop count.
                putPresetMessage(myPresetMessage.Index, myPresetMessage.extractData())
            Next

            For PresetMapCount As Integer = 0 To ConstPRESETMAP_NUMBER - 1
                Dim myPresetMap As New PresetMap
                myPresetMap.Index = CByte(PresetMapCount)
                ' PresetMapSlots.Count is the number of maps that got a slot. Every map below that
                ' count is at the same index in PresetMapList as its slot.
                If PresetMapCount < PresetMapSlots.Count Then
                    ' Each map is loaded again by ID, which makes one more database read per map.
                    ' The channel assignments come from this second load.
                    Dim ALE_PresetMap As ALE.Library.PresetMap = ALE.Library.PresetMap.GetPresetMap(AleBLL.PresetMapList(PresetMapCount).ID, m_ConnString)
                    myPresetMap.PresetMapAlias = ALE_PresetMap.Alias
                    ' The matrix marks the slots of the channel presets the map holds.
                    For Each Assigned As ALE.Library.PresetMapChannel In ALE_PresetMap.Assignments
                        ' Assigned.ID is matched against preset IDs. An assignment whose preset
                        ' was dropped for lack of a channel, an address or room is left out of the
                        ' matrix.
                        If ChannelPresetSlots.ContainsKey(Assigned.ID) Then
                            myPresetMap(CByte(ChannelPresetSlots(Assigned.ID))) = True
                        End If
                    Next
                End If
                putPresetMap(PresetMapCount, myPresetMap.extractData())
            Next

            For NetworkCount As Integer = 0 To ConstNETWORKLIST_NUMBER - 1
                Dim newNetworkTable As New NetworkTable
                newNetworkTable.Index = CByte(NetworkCount)
                ' Networks below the slot count are read from NetworkList at the same index as
                ' their slot. Unused slots are sent as a new NetworkTable's defaults.
                If NetworkCount < NetworkSlots.Count Then
                    Dim Network As ALE.Library.NetworkList.NetworkInfo = AleBLL.NetworkList(NetworkCount)
                    newNetworkTable.NetworkAlias = Network.Alias
                    newNetworkTable.Address = Network.Address
                    newNetworkTable.NetworkSlotPad = CByte(Network.NetworkSlotPad)
                    ' A network whose preset map got no slot, or that names none, is sent with
                    ' preset map 0.
                    newNetworkTable.PresetMap = CByte(SlotOf(PresetMapSlots, Network.PresetMapID, 0))
                End If
                putNetworkTable(NetworkCount, newNetworkTable.extractData())
            Next

            For ALECount As Integer = 0 To ConstALELIST_NUMBER - 1
                Dim newAddressTable As New AddressTable
                newAddressTable.Index = CByte(ALECount)
                If ALECount < ALEListSlots.Count Then
                    Dim Address As ALE.Library.AddressList.AddressInfo = AleBLL.AddressList(ALECount)
                    newAddressTable.AddressAlias = Address.AddressAlias
                    ' Addresses below the slot count are read from AddressList at the same index
                    ' as their slot.
                    newAddressTable.Address = Address.Address
                    ' The address types share their values; an unknown type goes as undefined.
                    If Address.AddressType = ALE.Library.AddressTypeEnum.Unknown Then
                        newAddressTable.Type = AddressTable.e_Type.Undefined
                    Else
                        newAddressTable.Type = CType(Address.AddressType, AddressTable.e_Type)
                    End If
                    ' The tune and wait-for-reply times are copied as integers with no unit
                    ' conversion.
                    newAddressTable.TuneTime = CInt(Address.TuneTime)
                    newAddressTable.WaitForReplyTime = CInt(Address.WaitForReplyTime)
                    ' A preset map with no slot is sent as 0, the same fallback the networks use.
                    newAddressTable.PresetMap = CByte(SlotOf(PresetMapSlots, Address.PresetMapID, 0))
                    ' The network map holds the address's slot position in each network it is in,
                    ' 0 where it is in none.
                    Dim ALE_Address As ALE.Library.Address = ALE.Library.Address.GetAddress(Address.ID, m_ConnString)
                    For Each Assignment As ALE.Library.AddressAssignment In ALE_Address.Assignments
                        If NetworkSlots.ContainsKey(Assignment.NetworkID) Then
                            ' The matrix index is the network's slot. A slot position over 255
                            ' makes CByte throw, which ends the send through Failed.
                            newAddressTable(CByte(NetworkSlots(Assignment.NetworkID))) = CByte(Assignment.SlotPosition)
                        End If
                    Next
                End If
                putAddressTable(ALECount, newAddressTable.extractData())
            Next

            For PresetCount As Integer = 0 To ConstPRESET_NUMBER - 1
                Dim myChannelPreset As New ChannelPreset
                myChannelPreset.Index = CByte(PresetCount)
                If PresetCount < ChannelPresets.Count Then
                    Dim Preset As ALE.Library.ChannelPresetList.ChannelPresetInfo = DirectCast(ChannelPresets(PresetCount), ALE.Library.ChannelPresetList.ChannelPresetInfo)
                    ' Channel slot t holds list item t, so the slot found for the preset's channel
                    ' also indexes m_Transceiver.Channels. The filter above guarantees the key is
                    ' present.
                    Dim PresetChannel As Channel.ChannelInfo = m_Transceiver.Channels(CInt(ChannelSlots(Preset.ChannelID)))
                    ' The preset names its channel by slot; its frequencies (a nonzero Rx
                    ' frequency marks a used preset) are the channel's.
                    myChannelPreset.ChannelPresetNumber = CInt(ChannelSlots(Preset.ChannelID))
                    myChannelPreset.Sounding = Preset.Sounding
                    ' The filter above kept only presets whose sounding address has a slot, so
                    ' this lookup always finds one without a fallback.
                    myChannelPreset.SoundingAddress = CByte(ALEListSlots(Preset.AddressID))
                    myChannelPreset.SoundingInterval = Preset.SoundingInterval
                    myChannelPreset.NextSound = Preset.NextSound
                    myChannelPreset.AutomaticResponse = Preset.AutomaticResponse
                    ' Unlike the channel record, which sends frequencies as packed BCD, the preset
                    ' takes them as plain integers through CInt.
                    myChannelPreset.RxFrequency = CInt(PresetChannel.RXFrequency)
                    myChannelPreset.TxFrequency = CInt(PresetChannel.TXFrequency)
                End If
                putChannelPreset(PresetCount, myChannelPreset.extractData())
            Next

            ' One system settings record is copied member for member from the ALE library's
            ' settings, without lookups or conversions.
            Dim mySystemSettings As New SystemSettings
            mySystemSettings.ScanRate = AleBLL.SystemSettings.ScanRate
            mySystemSettings.ActivityTimeout = AleBLL.SystemSettings.ActivityTimeout
            mySystemSettings.RetriesPerScanField = AleBLL.SystemSettings.RetriesPerScanField
            mySystemSettings.CallRetryLimit = AleBLL.SystemSettings.CallRetryLimit
            mySystemSettings.AutomaticTransmit = AleBLL.SystemSettings.AutomaticTransmit
            mySystemSettings.ListenTime = AleBLL.SystemSettings.ListenTime
            mySystemSettings.AcceptAnycall = AleBLL.SystemSettings.AcceptAnycall
            mySystemSettings.AcceptAllcall = AleBLL.SystemSettings.AcceptAllcall
            mySystemSettings.AcceptWildcardcall = AleBLL.SystemSettings.AcceptWildcardCall
            mySystemSettings.ScanningCallLength = AleBLL.SystemSettings.ScanningCallLength
            mySystemSettings.LQAExchange = AleBLL.SystemSettings.LQAExchange
            mySystemSettings.LQAExchangeMode = AleBLL.SystemSettings.LQAExchangeMode
            mySystemSettings.LQADecayRate = AleBLL.SystemSettings.LQADecayRate
            mySystemSettings.LQAAveraging = AleBLL.SystemSettings.LQAAveraging
            mySystemSettings.BERThreshold = AleBLL.SystemSettings.BERThreshold
            mySystemSettings.SinadThreshold = AleBLL.SystemSettings.SinadThreshold
            mySystemSettings.SinadVsBER = AleBLL.SystemSettings.SINADVsBER
            mySystemSettings.GlobalAutomaticResponse = AleBLL.SystemSettings.GlobalAutoResponse
            putSystemSettings(mySystemSettings.extractData())

            ' The system scan table is a preset map, named by its slot.
            Dim myCallSettings As New CallSettings
            ' The ALE scan table setting holds a preset map ID. When that map got no slot the
            ' selection is 0.
            myCallSettings.ScanListSelection = CByte(SlotOf(PresetMapSlots, AleBLL.SystemSettings.ScanTable, 0))
            putCallSettings(myCallSettings.extractData())

            Dim mySoundingSettings As New SoundingSettings
            mySoundingSettings.SoundingControl = CByte(AleBLL.SoundingSettings.SoundingControl)
            mySoundingSettings.TxSoundLength = CByte(AleBLL.SoundingSettings.TxSoundLength)
            ' The sounding address is an address ID, turned into its address slot, or 0 when it
            ' got none.
            mySoundingSettings.SoundingAddress = CByte(SlotOf(ALEListSlots, AleBLL.SoundingSettings.SoundingAddressID, 0))
            mySoundingSettings.SoundingInterval = AleBLL.SoundingSettings.SoundingInterval
            mySoundingSettings.NextSound = AleBLL.SoundingSettings.NextSound
            putSoundingSettings(mySoundingSettings.extractData())

            m_Operation = "Sending ALE Pack"
            m_Controller.Display(m_Operation)
            ' GetMemoryMap returns the pack that SetMemoryMap started and the put calls above
            ' filled. It goes to the transceiver in one transport call.
            m_comTransport.SendALECommands(GetMemoryMap())
        End Sub

        ''' <summary>
        ''' The slot a record was given, or NoSlot when it got none (or Key names none, as -1 does).
        ''' </summary>
        Private Shared Function SlotOf(ByVal Slots As Hashtable, ByVal Key As Object, Optional ByVal NoSlot As Integer = NO_SLOT) As Integer
            ' Hashtable compares keys by Equals on the boxed values, so Key finds an entry only
            ' when its type matches the stored ID's type. For example, a boxed Integer 5 does not
            ' find a Long 5.
            If Slots.ContainsKey(Key) Then Return CInt(Slots(Key))
            ' NoSlot defaults to NO_SLOT (255) for the E2 records. The ALE callers pass 0 instead.
            Return NoSlot
        End Function

        ''' <summary>
        ''' The packed BCD form of Value (eight digits at most) as the 32 bits of an Integer
        ''' element: &amp;H99999999 goes as a negative Integer, which PackedBcdToLong reads back.
        ''' </summary>
        Private Shared Function ToPackedBcd(ByVal Value As Long) As Integer
            ' GetBytes on a Long gives eight bytes, and ToInt32 at offset 0 keeps the first four,
            ' which are the low 32 bits on a little-endian machine. For example, 12345678 becomes
            ' &H12345678, which is 305419896, while 99999999 becomes &H99999999, which is read as
            ' -1717986919.
            Return BitConverter.ToInt32(BitConverter.GetBytes(LongToPackedBcd(Value)), 0)
        End Function

    End Class

End Namespace
