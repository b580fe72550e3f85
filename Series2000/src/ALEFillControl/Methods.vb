Imports ALEFillObjects
Imports SharedConstants.Constants
Imports Series2000.ALEFillControl.Exceptions

Namespace ALEFillControl

    ''' <summary>
    ''' The transceiver's ALE pack, as ReceiveALECommands hands it over and SendALECommands takes
    ''' it: text of ConstALE_MEMORY_ALLOCATED characters, two hexadecimal characters per byte (so
    ''' the framing characters XON and XOFF never occur in it), which gives
    ''' ConstALE_MEMORY_ALLOCATED / 2 bytes. The bytes hold the records of ALEFillObjects, each as
    ''' its extractData writes it (and its populateWithData reads it), in fixed slots, one region
    ''' after the other:
    '''   preset messages  ConstMESSAGE_SLOT_PRESETS + ConstMESSAGE_PRESET_NUMBER slots of 92 bytes
    '''                    (index, text length, up to 90 characters), by message slot number
    '''   preset maps      ConstPRESETMAP_NUMBER slots of 16 + ConstPRESET_NUMBER bytes
    '''   networks         ConstNETWORKLIST_NUMBER slots of 33 bytes
    '''   addresses        ConstALELIST_NUMBER slots of 57 bytes
    '''   channel presets  ConstPRESET_NUMBER slots of 22 bytes
    '''   system settings  one slot of 19 bytes
    '''   call settings    one slot of 1 byte
    '''   sounding settings one slot of 11 bytes
    ''' then 0xFF to the end. A record shorter than its slot is followed by zero bytes. A slot
    ''' never written holds 0xFF in every byte, as an erased pack does: extracting it raises
    ''' ExtractDataException. A network's first byte is 100 + its index, as NetworkTable writes
    ''' and reads it.
    ''' The module keeps one pack: SetMemoryMap loads it (an empty text gives an erased pack), the
    ''' extract functions read its records, the put functions write them and GetMemoryMap gives
    ''' the text back.
    ''' </summary>
    Public Module Methods

        Private Const ERASED As Byte = &HFF
        ' PresetMessage.Text takes at most 90 characters, after the index and length bytes.
        Private Const PRESETMESSAGE_SIZE As Integer = 2 + 90

        ''' <summary>
        ''' One record type's slots in the pack.
        ''' </summary>
        Private Class RecordSlots
            Public ReadOnly Name As String
            Public ReadOnly Base As Integer
            Public ReadOnly Size As Integer
            Public ReadOnly Count As Integer

            Public Sub New(ByVal Name As String, ByVal Base As Integer, ByVal Size As Integer, ByVal Count As Integer)
                Me.Name = Name
                Me.Base = Base
                Me.Size = Size
                Me.Count = Count
            End Sub

            Public ReadOnly Property [End]() As Integer
                Get
                    Return Base + Size * Count
                End Get
            End Property
        End Class

        ' The record sizes are taken from the fill objects themselves.
        Private ReadOnly m_PresetMessages As New RecordSlots("Preset message", 0, PRESETMESSAGE_SIZE, ConstMESSAGE_SLOT_PRESETS + ConstMESSAGE_PRESET_NUMBER)
        Private ReadOnly m_PresetMaps As New RecordSlots("Preset map", m_PresetMessages.End, New PresetMap().extractData().Length, ConstPRESETMAP_NUMBER)
        Private ReadOnly m_Networks As New RecordSlots("Network", m_PresetMaps.End, New NetworkTable().extractData().Length, ConstNETWORKLIST_NUMBER)
        Private ReadOnly m_Addresses As New RecordSlots("Address", m_Networks.End, New AddressTable().extractData().Length, ConstALELIST_NUMBER)
        Private ReadOnly m_ChannelPresets As New RecordSlots("Channel preset", m_Addresses.End, New ChannelPreset().extractData().Length, ConstPRESET_NUMBER)
        Private ReadOnly m_SystemSettings As New RecordSlots("System settings", m_ChannelPresets.End, New SystemSettings().extractData().Length, 1)
        Private ReadOnly m_CallSettings As New RecordSlots("Call settings", m_SystemSettings.End, New CallSettings().extractData().Length, 1)
        Private ReadOnly m_SoundingSettings As New RecordSlots("Sounding settings", m_CallSettings.End, New SoundingSettings().extractData().Length, 1)

        Private m_Map() As Byte = ErasedMap()

        Private Function ErasedMap() As Byte()
            Dim Map(ConstALE_MEMORY_ALLOCATED \ 2 - 1) As Byte
            For i As Integer = 0 To Map.Length - 1
                Map(i) = ERASED
            Next
            Return Map
        End Function

#Region "The whole pack"

        ''' <summary>
        ''' Loads the pack from its text. Text shorter than the pack leaves the rest erased, so an
        ''' empty text gives an erased pack.
        ''' </summary>
        Public Sub SetMemoryMap(ByVal MemoryMap As String)
            If MemoryMap Is Nothing Then MemoryMap = String.Empty
            If MemoryMap.Length > ConstALE_MEMORY_ALLOCATED OrElse MemoryMap.Length Mod 2 <> 0 Then
                Throw New ExtractDataException(String.Format("The ALE pack has {0} characters, expected an even number up to {1}", MemoryMap.Length, ConstALE_MEMORY_ALLOCATED))
            End If
            Dim Map() As Byte = ErasedMap()
            For i As Integer = 0 To MemoryMap.Length \ 2 - 1
                Try
                    Map(i) = Convert.ToByte(MemoryMap.Substring(2 * i, 2), 16)
                Catch ex As FormatException
                    Throw New ExtractDataException(String.Format("The ALE pack holds ""{0}"" at character {1}, expected two hexadecimal digits", MemoryMap.Substring(2 * i, 2), 2 * i))
                End Try
            Next
            m_Map = Map
        End Sub

        ''' <summary>
        ''' The pack as text of ConstALE_MEMORY_ALLOCATED characters.
        ''' </summary>
        Public Function GetMemoryMap() As String
            Dim Text As New System.Text.StringBuilder(m_Map.Length * 2)
            For Each b As Byte In m_Map
                Text.Append(b.ToString("X2"))
            Next
            Return Text.ToString
        End Function

#End Region

#Region "Extract"

        Public Function extractPresetMessage(ByVal Index As Byte) As Byte()
            Return ReadSlot(m_PresetMessages, Index)
        End Function

        Public Function extractPresetMap(ByVal Index As Integer) As Byte()
            Return ReadSlot(m_PresetMaps, Index)
        End Function

        Public Function extractNetworkTable(ByVal Index As Integer) As Byte()
            Return ReadSlot(m_Networks, Index)
        End Function

        Public Function extractAddressTable(ByVal Index As Integer) As Byte()
            Return ReadSlot(m_Addresses, Index)
        End Function

        Public Function extractChannelPreset(ByVal Index As Integer) As Byte()
            Return ReadSlot(m_ChannelPresets, Index)
        End Function

        Public Function extractSystemSettings() As Byte()
            Return ReadSlot(m_SystemSettings, 0)
        End Function

        Public Function extractCallSettings() As Byte()
            Return ReadSlot(m_CallSettings, 0)
        End Function

        Public Function extractSoundingSettings() As Byte()
            Return ReadSlot(m_SoundingSettings, 0)
        End Function

#End Region

#Region "Put"

        Public Sub putPresetMessage(ByVal Index As Byte, ByVal Data() As Byte)
            WriteSlot(m_PresetMessages, Index, Data)
        End Sub

        Public Sub putPresetMap(ByVal Index As Integer, ByVal Data() As Byte)
            WriteSlot(m_PresetMaps, Index, Data)
        End Sub

        Public Sub putNetworkTable(ByVal Index As Integer, ByVal Data() As Byte)
            WriteSlot(m_Networks, Index, Data)
        End Sub

        Public Sub putAddressTable(ByVal Index As Integer, ByVal Data() As Byte)
            WriteSlot(m_Addresses, Index, Data)
        End Sub

        Public Sub putChannelPreset(ByVal Index As Integer, ByVal Data() As Byte)
            WriteSlot(m_ChannelPresets, Index, Data)
        End Sub

        Public Sub putSystemSettings(ByVal Data() As Byte)
            WriteSlot(m_SystemSettings, 0, Data)
        End Sub

        Public Sub putCallSettings(ByVal Data() As Byte)
            WriteSlot(m_CallSettings, 0, Data)
        End Sub

        Public Sub putSoundingSettings(ByVal Data() As Byte)
            WriteSlot(m_SoundingSettings, 0, Data)
        End Sub

#End Region

        ''' <summary>
        ''' The bytes of slot Index; a slot outside the region or never written (0xFF throughout)
        ''' holds no record.
        ''' </summary>
        Private Function ReadSlot(ByVal Slots As RecordSlots, ByVal Index As Integer) As Byte()
            If Index < 0 OrElse Index >= Slots.Count Then
                Throw New ExtractDataException(String.Format("{0} {1} is outside the ALE pack", Slots.Name, Index))
            End If
            Dim Data(Slots.Size - 1) As Byte
            Array.Copy(m_Map, Slots.Base + Index * Slots.Size, Data, 0, Slots.Size)
            For Each b As Byte In Data
                If b <> ERASED Then Return Data
            Next
            Throw New ExtractDataException(String.Format("{0} {1} is empty", Slots.Name, Index))
        End Function

        Private Sub WriteSlot(ByVal Slots As RecordSlots, ByVal Index As Integer, ByVal Data() As Byte)
            If Index < 0 OrElse Index >= Slots.Count Then
                Throw New ArgumentOutOfRangeException("Index", Index, String.Format("{0} slots are 0 to {1}", Slots.Name, Slots.Count - 1))
            End If
            If Data.Length > Slots.Size Then
                Throw New ArgumentException(String.Format("{0} record of {1} bytes, the slot holds {2}", Slots.Name, Data.Length, Slots.Size), "Data")
            End If
            Dim Offset As Integer = Slots.Base + Index * Slots.Size
            Array.Clear(m_Map, Offset, Slots.Size)
            Array.Copy(Data, 0, m_Map, Offset, Data.Length)
        End Sub

    End Module

End Namespace
