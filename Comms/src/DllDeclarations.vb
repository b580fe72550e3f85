' Wraps the exports of VCDLL.dll in shared VB methods. Each wrapper turns an export's False result
' into an Exception with a short message, and the size queries pass their result through
' unchecked. Most record kinds follow one pattern: ReadX and WriteX take a position and move a
' whole record, while GetXMember and SetXMember reach a single field of it by a name string, or by
' integer index for the scan table and the exclusion zone. The field accessors carry no position,
' so they depend on state the DLL keeps between calls, and a position reaches the DLL only through
' ReadX and WriteX. No wrapper checks its arguments: bounds and member names are judged inside the
' DLL, and the only signal back is the False result turned into an exception.
Option Explicit On 
Imports Constants
''' <summary>
''' Every member is Shared and no managed state is held, so the class only groups the imports and
''' their throwing wrappers. Every exception raised is a plain System.Exception, so callers can tell
''' failures apart only by the message text.
''' </summary>
Public Class DllDeclarations

#Region "Standard Functions"
#Region "Miscellaneous"
    ''' <summary>
    ''' A Declare without an Alias clause uses its own name as the DLL entry point, so the export
    ''' must be named exactly "_GetE2MemoryMap", leading underscore included, and the same holds for
    ''' every import below. pSource is ByRef, so the DLL receives the address of the caller's Byte
    ''' rather than its value.
    ''' </summary>
    Private Declare Function _GetE2MemoryMap Lib "VCDLL.dll" (ByRef pSource As Byte) As Boolean
    Public Shared Sub GetE2MemoryMap(ByRef pSource As Byte)
        ' A Declare Boolean return is marshalled as a Win32 BOOL, so only a zero result counts as
        ' False here; any non-zero value counts as success.
        If _GetE2MemoryMap(pSource) = False Then
            ' The message carries no detail from the DLL, so every failure of this export looks
            ' the same to the caller.
            Throw New Exception("Read Error")
        End If
    End Sub

    ''' <summary>
    ''' A ByVal String in a Declare with no Ansi, Unicode or Auto modifier is marshalled as a
    ''' null-terminated ANSI string. Characters outside the system code page may not reach the DLL
    ''' unchanged.
    ''' </summary>
    Private Declare Function _SetE2MemoryMap Lib "VCDLL.dll" (ByVal pSource As String) As Boolean
    Public Shared Sub SetE2MemoryMap(ByVal pSource As String)
        If _SetE2MemoryMap(pSource) = False Then
            Throw New Exception("Write Error")
        End If
    End Sub

#End Region
#Region "Tx/Rx Pins"

    ''' <summary>
    ''' Takes no position, unlike the per-entry records further down. The pins element accessors
    ''' below carry no position either, so they act on the one pins record the DLL holds.
    ''' </summary>
    Private Declare Function _ReadTxcvrPins Lib "VCDLL.dll" () As Boolean
    Public Shared Sub ReadTxcvrPins()
        If _ReadTxcvrPins() = False Then
            Throw New Exception("Read Error")
        End If
    End Sub

    Private Declare Function _WriteTxcvrPins Lib "VCDLL.dll" () As Boolean
    ''' <summary>
    ''' Not called by any setter here. Changing members with SetTxcvrPinsMember and calling this are
    ''' separate steps that the caller must take.
    ''' </summary>
    Public Shared Sub WriteTxcvrPins()
        If _WriteTxcvrPins() = False Then
            Throw New Exception("Write Error")
        End If
    End Sub

    ''' <summary>
    ''' These three imports share one entry point and differ only in the width of NewValue. VB picks
    ''' the overload from the caller's variable type, so the DLL gets a pointer to 8 bytes for Long,
    ''' 4 for Integer or 1 for Byte. The DLL sees only the pointer, so the overload chosen has to
    ''' match the width of the member named by pElement.
    ''' </summary>
    Private Declare Function _GetTxcvrPinsElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Long) As Boolean
    Private Declare Function _GetTxcvrPinsElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _GetTxcvrPinsElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    ''' <summary>
    ''' key is ByRef, but the wrapper never assigns it, so the caller's string stays unchanged. On
    ''' failure the message wraps key in double quotes; for key abc it reads "abc" is not a valid
    ''' struct member.
    ''' </summary>
    Public Shared Sub GetTxcvrPinsMember(ByRef key As String, ByRef value As Integer)
        If _GetTxcvrPinsElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' The pins record is the only one here with a Long accessor, so only pins members can be read
    ''' into a 64-bit variable.
    ''' </summary>
    Public Shared Sub GetTxcvrPinsMember(ByRef key As String, ByRef value As Long)
        If _GetTxcvrPinsElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub GetTxcvrPinsMember(ByRef key As String, ByRef value As Byte)
        If _GetTxcvrPinsElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' The setters mirror the getters with the same three widths. NewValue is ByRef even though it
    ''' is an input, so the DLL reads the caller's variable through its address.
    ''' </summary>
    Private Declare Function _SetTxcvrPinsElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Long) As Boolean
    Private Declare Function _SetTxcvrPinsElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _SetTxcvrPinsElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    ''' <summary>
    ''' A failure is always reported as a bad member name, even if the DLL rejected the value
    ''' itself.
    ''' </summary>
    Public Shared Sub SetTxcvrPinsMember(ByRef key As String, ByRef value As Integer)
        If _SetTxcvrPinsElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub SetTxcvrPinsMember(ByRef key As String, ByRef value As Long)
        If _SetTxcvrPinsElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub SetTxcvrPinsMember(ByRef key As String, ByRef value As Byte)
        If _SetTxcvrPinsElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' Function form of the Integer getter. tempval starts at 0 and is Integer, so the Integer
    ''' import is chosen, and the value the DLL wrote is returned. On failure the exception fires
    ''' before the Return, so 0 is never handed back as an error marker.
    ''' </summary>
    Public Shared Function FuncGetTxcvrPinsMember(ByRef key As String) As Integer
        Dim tempval As Integer
        If _GetTxcvrPinsElement(key, tempval) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
        Return tempval
    End Function

#End Region
#Region "Tx/Rx Status"
    ''' <summary>
    ''' Same whole-record pattern as the pins, but for the status record.
    ''' </summary>
    Private Declare Function _ReadTxcvrStatus Lib "VCDLL.dll" () As Boolean
    Public Shared Sub ReadTxcvrStatus()
        If _ReadTxcvrStatus() = False Then
            Throw New Exception("Read Error")
        End If
    End Sub

    Private Declare Function _WriteTxcvrStatus Lib "VCDLL.dll" () As Boolean
    Public Shared Sub WriteTxcvrStatus()
        If _WriteTxcvrStatus() = False Then
            Throw New Exception("Write Error")
        End If
    End Sub

    ''' <summary>
    ''' The status record has only Integer and Byte imports, so its members are exchanged as 32-bit
    ''' or 8-bit values and there is no Long form.
    ''' </summary>
    Private Declare Function _GetTxcvrStatusElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _GetTxcvrStatusElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub GetTxcvrStatusMember(ByRef key As String, ByRef value As Integer)
        If _GetTxcvrStatusElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub GetTxcvrStatusMember(ByRef key As String, ByRef value As Byte)
        If _GetTxcvrStatusElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' Status setters use the same two widths as the status getters, and the same failure message.
    ''' </summary>
    Private Declare Function _SetTxcvrStatusElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _SetTxcvrStatusElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub SetTxcvrStatusMember(ByRef key As String, ByRef value As Integer)
        If _SetTxcvrStatusElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub SetTxcvrStatusMember(ByRef key As String, ByRef value As Byte)
        If _SetTxcvrStatusElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

#End Region
#Region "Tx/Rx Settings"
    ''' <summary>
    ''' Settings follow the status pattern, with menu-lock members split out to their own exports
    ''' further down.
    ''' </summary>
    Private Declare Function _ReadTxcvrSettings Lib "VCDLL.dll" () As Boolean
    Public Shared Sub ReadTxcvrSettings()
        If _ReadTxcvrSettings() = False Then
            Throw New Exception("Read Error")
        End If
    End Sub

    Private Declare Function _WriteTxcvrSettings Lib "VCDLL.dll" () As Boolean
    Public Shared Sub WriteTxcvrSettings()
        If _WriteTxcvrSettings() = False Then
            Throw New Exception("Write Error")
        End If
    End Sub

    ''' <summary>
    ''' The settings getter has Integer and Byte overloads only; the caller's variable type picks
    ''' which pointer width the DLL receives.
    ''' </summary>
    Private Declare Function _GetTxcvrSettingsElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _GetTxcvrSettingsElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub GetTxcvrSettingsMember(ByRef key As String, ByRef value As Integer)
        If _GetTxcvrSettingsElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub GetTxcvrSettingsMember(ByRef key As String, ByRef value As Byte)
        If _GetTxcvrSettingsElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' Menu-lock members go through their own exports, not the settings element exports, and only
    ''' as single bytes.
    ''' </summary>
    Private Declare Function _GetTxcvrSettingsMenuLockElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub GetTxcvrSettingsMenuLockMember(ByRef key As String, ByRef value As Byte)
        If _GetTxcvrSettingsMenuLockElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' The settings setters have the same widths as the getters, and a False result is again blamed
    ''' on the member name.
    ''' </summary>
    Private Declare Function _SetTxcvrSettingsElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _SetTxcvrSettingsElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub SetTxcvrSettingsMember(ByRef key As String, ByRef value As Integer)
        If _SetTxcvrSettingsElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub SetTxcvrSettingsMember(ByRef key As String, ByRef value As Byte)
        If _SetTxcvrSettingsElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' Single-byte setter for menu-lock members, paired with the getter above.
    ''' </summary>
    Private Declare Function _SetTxcvrSettingsMenuLockElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub SetTxcvrSettingsMenuLockMember(ByRef key As String, ByRef value As Byte)
        If _SetTxcvrSettingsMenuLockElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' tempval is Integer, but the only menu-lock import takes ByRef Byte. VB therefore passes a
    ''' Byte copy of tempval and copies the result back after the call, so this returns 0 to 255,
    ''' widened from the byte the DLL wrote. With Option Strict On this call would not compile.
    ''' </summary>
    Public Shared Function FuncGetTxcvrSettingsMenuLockMember(ByRef key As String) As Integer
        Dim tempval As Integer
        If _GetTxcvrSettingsMenuLockElement(key, tempval) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
        Return tempval
    End Function

    ''' <summary>
    ''' Same shape as FuncGetTxcvrPinsMember, using the Integer settings import; it returns what the
    ''' DLL wrote or throws.
    ''' </summary>
    Public Shared Function FuncGetTxcvrSettingsMember(ByRef key As String) As Integer
        Dim tempval As Integer
        If _GetTxcvrSettingsElement(key, tempval) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
        Return tempval
    End Function

#End Region
#Region "Channel Labels"
    ''' <summary>
    ''' Returned as-is with no failure check, so any value the DLL gives, zero or negative included,
    ''' reaches the caller. Positions passed to ReadChannelLabel and WriteChannelLabel are not
    ''' checked against it here.
    ''' </summary>
    Private Declare Function _GetMaxChannelLabels Lib "VCDLL.dll" () As Integer
    Public Shared Function GetMaxChannelLabels() As Integer
        Return _GetMaxChannelLabels()
    End Function

    ''' <summary>
    ''' E2Position is passed by value and judged only inside the DLL; any False is reported as out
    ''' of bounds. Str puts a leading space before non-negative numbers, so position 5 gives "Index
    ''' 5 is out of bounds" and -1 gives "Index-1 is out of bounds".
    ''' </summary>
    Private Declare Function _ReadChannelLabel Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub ReadChannelLabel(ByVal E2Position As Integer)
        If _ReadChannelLabel(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    Private Declare Function _WriteChannelLabel Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub WriteChannelLabel(ByVal E2Position As Integer)
        If _WriteChannelLabel(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    ''' <summary>
    ''' Label data goes through one ByRef Byte with no member name, so the DLL receives the address
    ''' of the caller's Byte. A failure carries only this generic message.
    ''' </summary>
    Private Declare Function _GetChannelLabel Lib "VCDLL.dll" (ByRef NewValue As Byte) As Boolean
    Public Shared Sub GetChannelLabel(ByRef value As Byte)
        If _GetChannelLabel(value) = False Then
            Throw New Exception("Unknown Get Error")
        End If
    End Sub

    ''' <summary>
    ''' Mirror of GetChannelLabel: the DLL reads through the address of the caller's Byte, and
    ''' nothing here writes the label back by position.
    ''' </summary>
    Private Declare Function _SetChannelLabel Lib "VCDLL.dll" (ByRef NewValue As Byte) As Boolean
    Public Shared Sub SetChannelLabel(ByRef value As Byte)
        If _SetChannelLabel(value) = False Then
            Throw New Exception("Unknown Set Error")
        End If
    End Sub

#End Region
#Region "Selcall History"
    ''' <summary>
    ''' Inbox and outbox have their own Read and Write exports. Both use the one pair of
    ''' SelcallHistory element exports below, which take neither a position nor a box selector.
    ''' </summary>
    Private Declare Function _ReadSelcallHistoryInBox Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub ReadSelcallHistoryInBox(ByVal E2Position As Integer)
        If _ReadSelcallHistoryInBox(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    Private Declare Function _WriteSelcallHistoryInBox Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub WriteSelcallHistoryInBox(ByVal E2Position As Integer)
        If _WriteSelcallHistoryInBox(E2Position) = False Then
            ' The literal already ends in a space and Str adds its own, so position 5 reads "Index
            ' 5 is out of bounds" with two spaces. The same holds for both outbox messages.
            Throw New Exception("Index " + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    Private Declare Function _ReadSelcallHistoryOutBox Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub ReadSelcallHistoryOutBox(ByVal E2Position As Integer)
        If _ReadSelcallHistoryOutBox(E2Position) = False Then
            Throw New Exception("Index " + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    Private Declare Function _WriteSelcallHistoryOutBox Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub WriteSelcallHistoryOutBox(ByVal E2Position As Integer)
        If _WriteSelcallHistoryOutBox(E2Position) = False Then
            Throw New Exception("Index " + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    ''' <summary>
    ''' Neither key nor value says which box is meant, so which history record these accessors reach
    ''' is decided by state inside the DLL.
    ''' </summary>
    Private Declare Function _GetSelcallHistoryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _GetSelcallHistoryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub GetSelcallHistoryMember(ByRef key As String, ByRef value As Integer)
        If _GetSelcallHistoryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub GetSelcallHistoryMember(ByRef key As String, ByRef value As Byte)
        If _GetSelcallHistoryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' Setters for the history record take Integer or Byte, matching the getters.
    ''' </summary>
    Private Declare Function _SetSelcallHistoryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _SetSelcallHistoryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub SetSelcallHistoryMember(ByRef key As String, ByRef value As Integer)
        If _SetSelcallHistoryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub SetSelcallHistoryMember(ByRef key As String, ByRef value As Byte)
        If _SetSelcallHistoryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

#End Region
#Region "IDBook"
    ''' <summary>
    ''' The same unchecked pass-through as GetMaxChannelLabels, here for the ID book.
    ''' </summary>
    Private Declare Function _GetMaxIDBookEntries Lib "VCDLL.dll" () As Integer
    Public Shared Function GetMaxIDBookEntries() As Integer
        Return _GetMaxIDBookEntries()
    End Function

    ''' <summary>
    ''' Reads the ID book entry at E2Position; the named accessors below then work on it without a
    ''' position.
    ''' </summary>
    Private Declare Function _ReadIDBookEntry Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub ReadIDBookEntry(ByVal E2Position As Integer)
        If _ReadIDBookEntry(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    Private Declare Function _WriteIDBookEntry Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub WriteIDBookEntry(ByVal E2Position As Integer)
        If _WriteIDBookEntry(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    ''' <summary>
    ''' ID book members come in Integer and Byte widths only.
    ''' </summary>
    Private Declare Function _GetIDBookEntryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _GetIDBookEntryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub GetIDBookEntryMember(ByRef key As String, ByRef value As Integer)
        If _GetIDBookEntryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub GetIDBookEntryMember(ByRef key As String, ByRef value As Byte)
        If _GetIDBookEntryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' Setters match the getter widths; a False result is blamed on the key.
    ''' </summary>
    Private Declare Function _SetIDBookEntryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _SetIDBookEntryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub SetIDBookEntryMember(ByRef key As String, ByRef value As Integer)
        If _SetIDBookEntryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub SetIDBookEntryMember(ByRef key As String, ByRef value As Byte)
        If _SetIDBookEntryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

#End Region
#Region "Phone Book"
    ''' <summary>
    ''' Count query for the phone book, returned without a check.
    ''' </summary>
    Private Declare Function _GetMaxPhoneBookEntries Lib "VCDLL.dll" () As Integer
    Public Shared Function GetMaxPhoneBookEntries() As Integer
        Return _GetMaxPhoneBookEntries()
    End Function

    ''' <summary>
    ''' Same position-based read as the ID book, with the same message format.
    ''' </summary>
    Private Declare Function _ReadPhoneBookEntry Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub ReadPhoneBookEntry(ByVal E2Position As Integer)
        If _ReadPhoneBookEntry(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    Private Declare Function _WritePhoneBookEntry Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub WritePhoneBookEntry(ByVal E2Position As Integer)
        If _WritePhoneBookEntry(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    ''' <summary>
    ''' Phone book entries are reachable only as single-byte members; unlike most records, there is
    ''' no Integer getter or setter.
    ''' </summary>
    Private Declare Function _GetPhoneBookEntryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub GetPhoneBookEntryMember(ByRef key As String, ByRef value As Byte)
        If _GetPhoneBookEntryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Private Declare Function _SetPhoneBookEntryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub SetPhoneBookEntryMember(ByRef key As String, ByRef value As Byte)
        If _SetPhoneBookEntryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

#End Region
#Region "E2_Channel"
    ''' <summary>
    ''' Channel records have no count query here, unlike labels, ID book, phone book, scan tables
    ''' and self IDs, so the valid position range is known only to the DLL.
    ''' </summary>
    Private Declare Function _ReadChannel Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub ReadChannel(ByVal E2Position As Integer)
        If _ReadChannel(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    Private Declare Function _WriteChannel Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub WriteChannel(ByVal E2Position As Integer)
        If _WriteChannel(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    ''' <summary>
    ''' Integer and Byte getters share one entry point; as elsewhere, the width must match the named
    ''' member.
    ''' </summary>
    Private Declare Function _GetChannelElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _GetChannelElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean
    Public Shared Sub GetChannelMember(ByRef key As String, ByRef value As Integer)
        If _GetChannelElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub
    Public Shared Sub GetChannelMember(ByRef key As String, ByRef value As Byte)
        If _GetChannelElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' Channel setters, with the same two widths and failure message.
    ''' </summary>
    Private Declare Function _SetChannelElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _SetChannelElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean
    Public Shared Sub SetChannelMember(ByRef key As String, ByRef value As Integer)
        If _SetChannelElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub
    Public Shared Sub SetChannelMember(ByRef key As String, ByRef value As Byte)
        If _SetChannelElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' Named GetFunc rather than FuncGet as in the other regions. Like FuncGetTxcvrPinsMember, it
    ''' returns the Integer the DLL wrote or throws.
    ''' </summary>
    Public Shared Function GetFuncChannelMember(ByRef key As String) As Integer
        Dim tempval As Integer
        If _GetChannelElement(key, tempval) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
        Return tempval
    End Function

#End Region
#Region "Scan"

    ''' <summary>
    ''' Count of scan tables, returned without a check.
    ''' </summary>
    Private Declare Function _GetMaxScanTables Lib "VCDLL.dll" () As Integer
    Public Shared Function GetMaxScanTables() As Integer
        Return _GetMaxScanTables()
    End Function

    ''' <summary>
    ''' Selects a scan table by position for the DLL; the element accessors below then index within
    ''' it.
    ''' </summary>
    Private Declare Function _ReadScanTable Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub ReadScanTable(ByVal E2Position As Integer)
        If _ReadScanTable(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    Private Declare Function _WriteScanTable Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub WriteScanTable(ByVal E2Position As Integer)
        If _WriteScanTable(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    ''' <summary>
    ''' Scan table elements are reached by an integer index instead of a member name. That index is
    ''' separate from the table position given to ReadScanTable, yet both failures use the same
    ''' out-of-bounds message, so only the number tells them apart.
    ''' </summary>
    Private Declare Function _GetScanTableElement Lib "VCDLL.dll" (ByVal index As Integer, ByRef NewValue As Integer) As Boolean
    Public Shared Sub GetScanTableMember(ByVal index As Integer, ByRef value As Integer)
        If _GetScanTableElement(index, value) = False Then
            Throw New Exception("Index" + Str(index) + " is out of bounds")
        End If
    End Sub

    ''' <summary>
    ''' The setter uses the index addressing of the getter and is Integer-only.
    ''' </summary>
    Private Declare Function _SetScanTableElement Lib "VCDLL.dll" (ByVal index As Integer, ByRef NewValue As Integer) As Boolean

    Public Shared Sub SetScanTableMember(ByVal index As Integer, ByRef value As Integer)
        If _SetScanTableElement(index, value) = False Then
            Throw New Exception("Index" + Str(index) + " is out of bounds")
        End If
    End Sub

#End Region
#Region "E2_SelfID"
    ''' <summary>
    ''' Count of self-ID entries, passed through unchecked.
    ''' </summary>
    Private Declare Function _GetMaxSelfIDEntries Lib "VCDLL.dll" () As Integer
    Public Shared Function GetMaxSelfIDEntries() As Integer
        Return _GetMaxSelfIDEntries()
    End Function

    ''' <summary>
    ''' Per-position read for the self-ID book; the named accessors below act on it.
    ''' </summary>
    Private Declare Function _ReadSelfIDBookEntry Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub ReadSelfIDBookEntry(ByVal E2Position As Integer)
        If _ReadSelfIDBookEntry(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    Private Declare Function _WriteSelfIDBookEntry Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub WriteSelfIDBookEntry(ByVal E2Position As Integer)
        If _WriteSelfIDBookEntry(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    ''' <summary>
    ''' Self-ID members come in Integer and Byte widths.
    ''' </summary>
    Private Declare Function _GetSelfIDBookEntryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _GetSelfIDBookEntryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub GetSelfIDBookEntryMember(ByRef key As String, ByRef value As Integer)
        If _GetSelfIDBookEntryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub GetSelfIDBookEntryMember(ByRef key As String, ByRef value As Byte)
        If _GetSelfIDBookEntryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' Setters match the getters, and a False result is blamed on the key.
    ''' </summary>
    Private Declare Function _SetSelfIDBookEntryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Private Declare Function _SetSelfIDBookEntryElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Byte) As Boolean

    Public Shared Sub SetSelfIDBookEntryMember(ByRef key As String, ByRef value As Integer)
        If _SetSelfIDBookEntryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    Public Shared Sub SetSelfIDBookEntryMember(ByRef key As String, ByRef value As Byte)
        If _SetSelfIDBookEntryElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

#End Region
#Region "E2_SELFID_LINK"
    ''' <summary>
    ''' The self-ID link record is read and written by position like the others, but it has no count
    ''' query of its own.
    ''' </summary>
    Private Declare Function _ReadLinkToSelfID Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub ReadLinkToSelfID(ByVal E2Position As Integer)
        If _ReadLinkToSelfID(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    Private Declare Function _WriteLinkToSelfID Lib "VCDLL.dll" (ByVal E2Position As Integer) As Boolean
    Public Shared Sub WriteLinkToSelfID(ByVal E2Position As Integer)
        If _WriteLinkToSelfID(E2Position) = False Then
            Throw New Exception("Index" + Str(E2Position) + " is out of bounds")
        End If
    End Sub

    ''' <summary>
    ''' Link members are Integer only, so a Byte variable would be converted through a temporary
    ''' copy.
    ''' </summary>
    Private Declare Function _GetLinkToSelfIDElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Public Shared Sub GetLinkToSelfIDMember(ByRef key As String, ByRef value As Integer)
        If _GetLinkToSelfIDElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

    ''' <summary>
    ''' Integer-only setter for the link record, with the same member-name failure message.
    ''' </summary>
    Private Declare Function _SetLinkToSelfIDElement Lib "VCDLL.dll" (ByVal pElement As String, ByRef NewValue As Integer) As Boolean
    Public Shared Sub SetLinkToSelfIDMember(ByRef key As String, ByRef value As Integer)
        If _SetLinkToSelfIDElement(key, value) = False Then
            Throw New Exception("""" + key + """ is not a valid struct member")
        End If
    End Sub

#End Region
#Region "ExclusionZone"
    ''' <summary>
    ''' Exclusion zone values need no prior Read or Write in this class: index, element and the
    ''' value's address go straight to the export. The failure message names neither number, so a
    ''' caller that needs to know which pair was rejected must track it.
    ''' </summary>
    Private Declare Function _GetExclusionZoneElement Lib "VCDLL.dll" (ByVal index As Integer, ByVal element As Integer, ByRef NewValue As Integer) As Boolean
    Public Shared Sub GetExclusionZoneElement(ByVal index As Integer, ByVal element As Integer, ByRef value As Integer)
        If _GetExclusionZoneElement(index, element, value) = False Then
            Throw New Exception("ExclusionZone is out of bounds")
        End If
    End Sub
    ''' <summary>
    ''' The setter mirrors the getter; value is ByRef, so the DLL reads it through the caller's
    ''' address.
    ''' </summary>
    Private Declare Function _SetExclusionZoneElement Lib "VCDLL.dll" (ByVal index As Integer, ByVal element As Integer, ByRef NewValue As Integer) As Boolean
    Public Shared Sub SetExclusionZoneElement(ByVal index As Integer, ByVal element As Integer, ByRef value As Integer)
        If _SetExclusionZoneElement(index, element, value) = False Then
            Throw New Exception("ExclusionZone is out of bounds")
        End If
    End Sub
#End Region

#End Region

End Class
