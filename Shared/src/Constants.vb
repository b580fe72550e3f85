Namespace SharedConstants

    ''' <summary>
    ''' The limits of the transceiver's memory that every part works to. The callers write each
    ''' one as a function (ConstX()). Where the code gives a hint the value follows it; the
    ''' others are plain values chosen here, as their comments say.
    ''' </summary>
    Public Module Constants

        ''' <summary>Channels in a pack (chosen).</summary>
        Public Function ConstCHANNEL_NUMBER() As Integer
            Return 400
        End Function

        ''' <summary>Scan tables: the menu locks name Table1 to Table8.</summary>
        Public Function ConstSCANTABLE_NUMBER() As Integer
            Return 8
        End Function

        ''' <summary>Channels in one scan table (chosen).</summary>
        Public Function ConstSCANTABLESLOTS() As Integer
            Return 100
        End Function

        ''' <summary>Channel labels in a pack (chosen).</summary>
        Public Function ConstLABEL_NUMBER() As Integer
            Return 100
        End Function

        ''' <summary>Characters in a channel label (chosen).</summary>
        Public Function ConstLABEL_LENGTH() As Integer
            Return 15
        End Function

        ''' <summary>Characters in a scan table label (chosen, as a channel label).</summary>
        Public Function ConstSCANLABEL_LENGTH() As Integer
            Return 15
        End Function

        ''' <summary>Characters in an ID book, phone book or self ID label (chosen).</summary>
        Public Function ConstADDRESS_LABELSIZE() As Integer
            Return 15
        End Function

        ''' <summary>ID book entries (chosen).</summary>
        Public Function ConstIDLIST_NUMBER() As Integer
            Return 100
        End Function

        ''' <summary>Digits of a selcall ID: SelfIdInfo pads IDs to 4 characters.</summary>
        Public Function ConstIDLIST_DIGITS() As Integer
            Return 4
        End Function

        ''' <summary>Phone book entries (chosen).</summary>
        Public Function ConstPHONELIST_NUMBER() As Integer
            Return 100
        End Function

        ''' <summary>Digits of a phone number (chosen).</summary>
        Public Function ConstPHONENUMBER_DIGITS() As Integer
            Return 20
        End Function

        ''' <summary>Self ID entries (chosen).</summary>
        Public Function ConstSELFIDLIST_NUMBER() As Integer
            Return 5
        End Function

        ''' <summary>Exclusion zones (chosen).</summary>
        Public Function ConstEXCLUSION_ZONE_NUMBER() As Integer
            Return 10
        End Function

        ''' <summary>The same limit under the name the exclusion zone tab also uses.</summary>
        Public Function ConstMAX_EXCLUSION_ZONE_ENTRIES() As Integer
            Return ConstEXCLUSION_ZONE_NUMBER()
        End Function

        ''' <summary>Selcall history inbox entries (chosen).</summary>
        Public Function ConstSELHIST_IN_NUMBER() As Integer
            Return 20
        End Function

        ''' <summary>Selcall history outbox entries (chosen).</summary>
        Public Function ConstSELHIST_OUT_NUMBER() As Integer
            Return 20
        End Function

        ''' <summary>Characters of the OEM privacy key (chosen).</summary>
        Public Function ConstOEMPRIVACYKEYDIGITS() As Integer
            Return 8
        End Function

        ''' <summary>ALE addresses: SoundingSettings.SoundingAddress takes slots 0 to 99.</summary>
        Public Function ConstALELIST_NUMBER() As Integer
            Return 100
        End Function

        ''' <summary>ALE networks: NetworkTable indexes 0 to 19, as AddressTable.NetworkMap.</summary>
        Public Function ConstNETWORKLIST_NUMBER() As Integer
            Return 20
        End Function

        ''' <summary>ALE channel presets: ChannelPreset indexes 0 to 99, as PresetMap's matrix.</summary>
        Public Function ConstPRESET_NUMBER() As Integer
            Return 100
        End Function

        ''' <summary>ALE preset maps (chosen).</summary>
        Public Function ConstPRESETMAP_NUMBER() As Integer
            Return 20
        End Function

        ''' <summary>ALE preset messages (chosen).</summary>
        Public Function ConstMESSAGE_PRESET_NUMBER() As Integer
            Return 20
        End Function

        ''' <summary>
        ''' Message slots that come before the preset messages in the ALE pack (chosen); with
        ''' the preset messages it stays within a byte.
        ''' </summary>
        Public Function ConstMESSAGE_SLOT_PRESETS() As Integer
            Return 10
        End Function

        ''' <summary>Characters of the transceiver's ALE pack (chosen).</summary>
        Public Function ConstALE_MEMORY_ALLOCATED() As Integer
            Return 65536
        End Function

        ''' <summary>
        ''' Characters of the transceiver's whole E2 image as the serial link carries it (chosen):
        ''' 32768 bytes, two hex characters each.
        ''' </summary>
        Public Function SizeofEntireE2() As Integer
            Return 65536
        End Function

    End Module

End Namespace
