''' <summary>
''' Edits one network, or several at once, of a transceiver's ALE configuration: alias, address,
''' preset map, member slots and slot padding. On load, each network in m_NetworkItems is compared
''' with m_Network, which holds the reference network's values. Any field on which the selection
''' disagrees starts deactivated, so OK leaves it as each network has it. A deactivated preset map,
''' member count or padding becomes active again when the user picks a value or enters the padding
''' box, while a differing alias or address stays disabled. Load starts an edit on every network. OK
''' validates the active fields, writes them to every network, saves the dirty ones and raises
''' ALENetworkChanged for each. Closing cancels the edit sequence on all of them.
''' </summary>
Public Class FormNetwork

#Region "General Variables"

    ''' <summary>
    ''' Layout of the generated slot rows: labels at x 174, combo boxes at x 224, the first row at y
    ''' 8 and each next row 24 pixels lower, so slot 15 sits at y 8 + 14 * 24 = 344.
    ''' </summary>
    Private Const SLOT_LABEL_BASE_X As Int32 = 174
    Private Const SLOT_ALIAS_BASE_X As Int32 = 224
    Private Const SLOT_BASE_Y As Int32 = 8
    Private Const SLOT_DELTA_Y As Int32 = 24
    ''' <summary>
    ''' Prefixes for the generated control names, followed by the 1-based slot number, e.g.
    ''' NetworkSlotAlias3 for the third combo box.
    ''' </summary>
    Private Const NetworkSlotLabelPrefix As String = "NetworkSlotLabel"
    Private Const NetworkSlotAliasPrefix As String = "NetworkSlotAlias"

    ''' <summary>
    ''' Comparison base and display source: a new network holding the reference network's values,
    ''' against which every network in m_NetworkItems is compared on load; only the networks in
    ''' m_NetworkItems are saved.
    ''' </summary>
    Private m_Network As ALE.Library.Network
    ''' <summary>
    ''' These differ flags are set on load when any selected network disagrees with m_Network on
    ''' that field; a set flag starts the field deactivated, and members are compared by count only.
    ''' </summary>
    Private m_Aliases_Differ As Boolean = False
    Private m_Addresses_Differ As Boolean = False
    Private m_PresetMaps_Differ As Boolean = False
    Private m_Members_Differ As Boolean = False
    Private m_Paddings_Differ As Boolean = False
    ''' <summary>
    ''' One flag per slot, index 0 for slot 1, fifteen in all; set only when member counts agree and
    ''' ConflictingSlotAssignments reports the slot, and such a slot's combo box starts with no
    ''' selection.
    ''' </summary>
    Private m_Slots_Differ(14) As Boolean

    ''' <summary>
    ''' These active flags decide whether OK checks and writes the field; the Activate and
    ''' Deactivate methods keep each in step with its control's background colour.
    ''' </summary>
    Private m_Alias_FieldActive As Boolean
    Private m_Address_FieldActive As Boolean

    Private m_PresetMap_FieldActive As Boolean
    Private m_Members_FieldActive As Boolean
    Private m_Padding_FieldActive As Boolean

    ''' <summary>
    ''' The networks being edited; a one-element array when the form is built from a single
    ''' reference network.
    ''' </summary>
    Private m_NetworkItems() As ALE.Library.Network

    ''' <summary>
    ''' Every network of the transceiver, used on OK to reject an alias or address already held by
    ''' another network.
    ''' </summary>
    Private m_NetworkList As ALE.Library.NetworkList
    ''' <summary>
    ''' Addresses offered in every slot combo box.
    ''' </summary>
    Private m_AddressList As ALE.Library.AddressList = Nothing
    Private m_ConnectionString As String
    Private m_TransceiverID As Integer

#End Region

#Region "Events raised by this form"

    ''' <summary>
    ''' Raised once for each dirty network after it is saved, with the transceiver ID of the saved
    ''' object.
    ''' </summary>
    Public Event ALENetworkChanged(ByVal TransceiverID As Int32)

#End Region

#Region "Form public properties"

    ''' <summary>
    ''' Exposes the same array the form validates, saves and cancels edits on; Load and Closing both
    ''' iterate whatever it holds at the time they run.
    ''' </summary>
    Public Property NetworkCollection() As ALE.Library.Network()
        Get
            Return m_NetworkItems
        End Get
        Set(ByVal Value As ALE.Library.Network())
            m_NetworkItems = Value
        End Set
    End Property

#End Region

#Region "Form public methods"

    ''' <summary>
    ''' Edits a single network: the reference network becomes the only element of m_NetworkItems and
    ''' also supplies the values m_Network is filled with.
    ''' </summary>
    Public Sub New( _
        ByVal AddressList As ALE.Library.AddressList, _
        ByRef NetworkList As ALE.Library.NetworkList, _
        ByRef ReferenceNetwork As ALE.Library.Network, _
        ByVal TransceiverID As Integer, _
        ByVal ConnectionString As String)

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

        m_AddressList = AddressList

        m_NetworkList = NetworkList

        ' An upper bound of 0 gives a one-element array, which holds the reference network.
        ReDim m_NetworkItems(0)

        '
        ' save reference to network being edited
        '
        m_NetworkItems(0) = ReferenceNetwork

        m_ConnectionString = ConnectionString
        m_TransceiverID = TransceiverID

        '
        ' active network
        '
        m_Network = ALE.Library.Network.NewNetwork(m_TransceiverID, m_ConnectionString)

        '
        ' copy data from the selected network to present to the user
        '
        ReferenceNetwork.CopyMembers(m_Network)

    End Sub

    ''' <summary>
    ''' Edits several networks together: NetworkItems is kept as given and ReferenceNetwork only
    ''' supplies the values shown, so fields on which the networks disagree with those values start
    ''' deactivated on Load.
    ''' </summary>
    Public Sub New( _
        ByVal AddressList As ALE.Library.AddressList, _
        ByRef NetworkList As ALE.Library.NetworkList, _
        ByRef ReferenceNetwork As ALE.Library.Network, _
        ByRef NetworkItems() As ALE.Library.Network, _
        ByVal TransceiverID As Integer, _
        ByVal ConnectionString As String)

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

        m_AddressList = AddressList

        m_NetworkList = NetworkList

        ' The caller's array itself is kept, not a copy of it.
        m_NetworkItems = NetworkItems

        m_ConnectionString = ConnectionString
        m_TransceiverID = TransceiverID

        '
        ' active network
        '
        m_Network = ALE.Library.Network.NewNetwork(m_TransceiverID, m_ConnectionString)

        '
        ' copy data from the selected network to present to the user
        '
        ReferenceNetwork.CopyMembers(m_Network)

    End Sub

#End Region

#Region "Event Handlers"

#Region "Form Construct Event Handlers"

    ''' <summary>
    ''' Resets the slot flags, starts an edit on every network and sets the differ flags, then fills
    ''' the preset maps, builds the slot controls and finally fills the fields. PopulateGUI must
    ''' come last because it selects a member count among the items PopulateSlots adds to
    ''' cboMembers, and shows slots from the arrays PopulateSlots fills.
    ''' </summary>
    Private Sub FormNetwork_Load( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles MyBase.Load

        Me.Text = "Network"

        Dim i As Integer
        Dim SlotNumberDiffering As Integer
        Dim theNetwork As ALE.Library.Network
        Dim ConflictingSlots As ArrayList

        ' Cleared on each load so a slot flagged earlier does not stay flagged.
        For i = 0 To m_Slots_Differ.Length - 1
            m_Slots_Differ(i) = False
        Next

        '
        ' Determine what fields are different
        ' Start the EDIT sequence on all managed objects selected for change
        '
        For Each theNetwork In m_NetworkItems

            ' Starts the edit sequence that Closing cancels; the network stays in edit while
            ' validation messages keep the form open.
            theNetwork.BeginEdit()

            If Not theNetwork.Alias.Equals(m_Network.Alias) Then m_Aliases_Differ = True
            If Not theNetwork.Address.Equals(m_Network.Address) Then m_Addresses_Differ = True
            If Not theNetwork.PresetMapID.Equals(m_Network.PresetMapID) Then m_PresetMaps_Differ = True
            ' Only counts are compared here; slot contents are compared below, and only when every
            ' count agrees.
            If Not theNetwork.Assignments.Count.Equals(m_Network.Assignments.Count) Then m_Members_Differ = True
            If Not theNetwork.NetworkSlotPad.Equals(m_Network.NetworkSlotPad) Then m_Paddings_Differ = True

        Next
        If Not m_Members_Differ Then
            '
            ' get array with slot differences
            '
            ConflictingSlots = m_Network.ConflictingSlotAssignments(m_NetworkItems)

            For Each SlotNumberDiffering In ConflictingSlots
                m_Slots_Differ(SlotNumberDiffering - 1) = True
            Next
        End If

        '
        ' load preset maps in the GUI
        '
        PopulatePresetMapGUI()

        '
        ' load the controls which represent slots in the network
        '
        PopulateSlots()

        '
        ' populate form fields
        '
        PopulateGUI()

    End Sub

#End Region

    ''' <summary>
    ''' Builds the member array for one network from the slot combo boxes. Its length is the
    ''' selected member count, and index i stands for slot i + 1. A chosen address becomes a new
    ''' NetworkAddress with position i. An empty combo falls back to the network's current
    ''' assignment at key i + 1 of AssignmentsHash, and a slot with neither stays Nothing, which
    ''' btnOK_Click reports. With "3" chosen (index 2), only slots 1 to 3 are built even if the
    ''' network had five members. With no count selected, SelectedIndex is -1 and the array is
    ''' empty.
    ''' </summary>
    Private Function BuildNetworkAddressArray(ByVal ReferenceNetwork As ALE.Library.Network) As ALE.Library.NetworkAddress()

        Dim arrNetworkAddress As ALE.Library.NetworkAddress()
        Dim CurrentAssignments As Hashtable

        Dim i As Integer
        Dim myAddressInfo As ALE.Library.AddressList.AddressInfo

        '
        ' get the old members state, and store it in an array whether it is approved as a change
        '
        CurrentAssignments = ReferenceNetwork.AssignmentsHash

        ReDim arrNetworkAddress(cboMembers.SelectedIndex)

        For i = 0 To cboMembers.SelectedIndex

            '
            ' if member is selected from GUI, add to network
            '
            If Not NetworkSlotComboBoxList(i).SelectedItem Is Nothing Then

                myAddressInfo = CType(NetworkSlotComboBoxList(i).SelectedItem, ALE.Library.AddressList.AddressInfo)
                arrNetworkAddress(i) = ALE.Library.NetworkAddress.NewNetworkAddress(myAddressInfo.ID, i, m_ConnectionString)

            Else

                '
                ' otherwise add member in the slot from the original set of beneficiaries
                ' where the GUI does not specify any member
                '
                If Not CurrentAssignments(i + 1) Is Nothing Then arrNetworkAddress(i) = CType(ReferenceNetwork.AssignmentsHash(i + 1), ALE.Library.NetworkAddress)

            End If

        Next

        Return arrNetworkAddress

    End Function

    ''' <summary>
    ''' Validates only the active fields and collects every problem into one message. If any problem
    ''' is found, the message is shown and the form stays open. Otherwise the active fields are
    ''' written to every network, dirty networks are saved one by one, and the form closes.
    ''' </summary>
    Private Sub btnOK_Click( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles btnOK.Click

        ' Text appended to each invalid-character message for alias and address.
        Dim AddressCharacterAllowedSubset As String = "Valid characters are '?', '@', '0' - '9', 'A' - 'Z'"
        Dim i As Integer
        Dim UnexpectedDuplicateAlias As Boolean
        Dim UnexpectedDuplicateAddress As Boolean
        Dim ControlText As String
        Dim ErrorMessage As String
        Dim AddressText As String
        Dim MaxNetPosition As Integer
        Dim nextBeneficiaryIndex, nextBeneficiaryPosition As Integer

        Dim theNetwork As ALE.Library.Network
        Dim theNetworkInfo As ALE.Library.NetworkList.NetworkInfo
        Dim theSelfNetworkAddress As ALE.Library.NetworkAddress

        Dim CurrentAssignments As Hashtable

        Dim SelfAddressIndex As Integer
        Dim secondBeneficiaryIndex As Integer
        Dim theAddress As ALE.Library.Address

        Dim arrNetworkAddress() As ALE.Library.NetworkAddress

        Dim MessageBoxLabel As String = "Invalid data"

        ErrorMessage = String.Empty

        '
        ' check entries if editing allowed
        '
        ControlText = txtAlias.Text
        ' An inactive alias is not checked at all. Each invalid character appends its own message,
        ' so "A#$" reports the same error twice.
        If m_Alias_FieldActive Then

            '
            ' validate entries
            '
            If ControlText = String.Empty Then ErrorMessage = ErrorMessage & " - Alias cannot be blank" & ControlChars.CrLf
            If ControlText.Length > 15 Then ErrorMessage = ErrorMessage & " - Alias cannot be > 15 characters" & ControlChars.CrLf

            ' Mid is 1-based, hence i runs from 1 to Length.
            For i = 1 To ControlText.Length
                If Not ALE.Library.DataConstraintsUtility.MemberOfBasic38ASCIISubset(CChar(Mid(ControlText, i, 1))) Then ErrorMessage = ErrorMessage & " - Invalid Alias characters. " & AddressCharacterAllowedSubset & ControlChars.CrLf
            Next

        End If

        AddressText = txtAddress.Text
        ' Same rules as the alias: not blank, at most 15 characters, each character from the
        ' allowed subset.
        If m_Address_FieldActive Then

            '
            ' validate entries
            '
            If AddressText = String.Empty Then ErrorMessage = ErrorMessage & " - Address cannot be blank" & ControlChars.CrLf
            If AddressText.Length > 15 Then ErrorMessage = ErrorMessage & " - Address cannot be > 15 characters" & ControlChars.CrLf

            For i = 1 To AddressText.Length
                If Not ALE.Library.DataConstraintsUtility.MemberOfBasic38ASCIISubset(CChar(Mid(AddressText, i, 1))) Then ErrorMessage = ErrorMessage & " - Invalid Address characters. " & AddressCharacterAllowedSubset & ControlChars.CrLf
            Next

        End If

        '
        ' loop through the networks selected by the user
        '
        UnexpectedDuplicateAddress = False
        UnexpectedDuplicateAlias = False

        ' Each selected network is compared with every listed network that has a different ID, so
        ' a value held by another network, including another one in the selection, is reported;
        ' the flags keep each kind to a single message.
        For Each theNetwork In m_NetworkItems

            For Each theNetworkInfo In m_NetworkList

                If Not theNetworkInfo.ID.Equals(theNetwork.ID) Then

                    '
                    ' check for duplicate aliases
                    '
                    If Not UnexpectedDuplicateAlias Then

                        If m_Alias_FieldActive Then

                            If theNetworkInfo.Alias.Equals(ControlText) Then

                                ErrorMessage = ErrorMessage & " - Alias is not unique" & ControlChars.CrLf
                                UnexpectedDuplicateAlias = True

                            End If
                        End If
                    End If

                    '
                    ' check for duplicate addresses
                    '
                    If Not UnexpectedDuplicateAddress Then

                        If m_Address_FieldActive Then

                            If theNetworkInfo.Address.Equals(AddressText) Then

                                ErrorMessage = ErrorMessage & " - Address is not unique" & ControlChars.CrLf
                                UnexpectedDuplicateAddress = True

                            End If
                        End If
                    End If

                End If
            Next
        Next

        ' A preset map must be selected when the field is active or when the networks agree; it
        ' may stay empty only when they differ and the user has not picked one.
        If (m_PresetMap_FieldActive Or Not m_PresetMaps_Differ) AndAlso cboPresetMap.SelectedItem Is Nothing Then ErrorMessage = ErrorMessage & " - Select a Preset Map" & ControlChars.CrLf
        '
        ' make sure that a number of members was selected from the list
        '
        If (m_Members_FieldActive Or Not m_Members_Differ) AndAlso cboMembers.SelectedItem Is Nothing Then ErrorMessage = ErrorMessage & " - Select number of Members in the network" & ControlChars.CrLf
        '
        ' check padding
        '
        Dim nPadding As Int32 = Integer.Parse(CStr(numPadding.Value))
        ' The padding value is read in any case, but bounds 0 to 99 are checked, and the value
        ' written, only when padding is active.
        If m_Padding_FieldActive Then

            If nPadding < 0 Then ErrorMessage = ErrorMessage & " - Padding cannot be < " & 0 & ControlChars.CrLf
            If nPadding > 99 Then ErrorMessage = ErrorMessage & " - Padding cannot be > " & 99 & ControlChars.CrLf

        End If

        ' Member checks run per network on the same array BuildNetworkAddressArray gives for
        ' saving: every slot filled, exactly one self address, and no address in two slots.
        If m_Members_FieldActive Then

            ' Error budget: each member error subtracts one, and after a network leaves it at 0 or
            ' below the remaining networks are not checked; errors inside one network are not
            ' capped.
            MaxNetPosition = 20

            For Each theNetwork In m_NetworkItems

                '
                ' get the old members state, and store it in an array whether it is approved as a change
                '
                CurrentAssignments = theNetwork.AssignmentsHash

                '
                ' based on the state shown in the GUI, create a set of beneficiaries represented in the selected network based on the GUI state
                '
                arrNetworkAddress = BuildNetworkAddressArray(theNetwork)

                '
                ' this index will determine which set of coordinates is a self address
                '
                SelfAddressIndex = -1

                '
                ' address check
                '
                For nextBeneficiaryIndex = 0 To cboMembers.SelectedIndex

                    ' An empty slot adds one error per slot; the "Network alias:" prefix is added
                    ' only when several networks are edited.
                    If arrNetworkAddress(nextBeneficiaryIndex) Is Nothing Then

                        If m_NetworkItems.Length > 1 Then ErrorMessage = ErrorMessage & String.Format(" - Network {0}: ", theNetwork.Alias)
                        ErrorMessage = ErrorMessage & String.Format(" - All slots must be filled with addresses") & ControlChars.CrLf
                        MaxNetPosition = MaxNetPosition - 1

                    Else    ' beneficiary != null

                        ' Loads the address to learn its type, one lookup per filled slot.
                        theAddress = ALE.Library.Address.GetAddress(arrNetworkAddress(nextBeneficiaryIndex).AddressID, m_ConnectionString)

                        ' The first self address is remembered, and each later one is reported
                        ' with the slot of the first, e.g. self addresses in slots 2 and 6 report
                        ' "slots 2 and 6".
                        If theAddress.AddressType = ALE.Library.AddressTypeEnum.Self Then

                            '
                            ' permit only one self address to exist in the network
                            '
                            If SelfAddressIndex <> -1 Then

                                If m_NetworkItems.Length > 1 Then ErrorMessage = ErrorMessage & String.Format(" - Network {0}: ", theNetwork.Alias)
                                ErrorMessage = ErrorMessage & String.Format(" - More than one self address found in Network slots {0} and {1}", SelfAddressIndex + 1, nextBeneficiaryIndex + 1) & ControlChars.CrLf
                                MaxNetPosition = MaxNetPosition - 1

                            Else

                                SelfAddressIndex = nextBeneficiaryIndex

                            End If

                        End If

                        '
                        ' check if the same address is being assigned to two parties.
                        '
                        For secondBeneficiaryIndex = nextBeneficiaryIndex + 1 To arrNetworkAddress.Length - 1

                            ' The current slot is compared only with later slots so each pair is
                            ' reported once: one address in slots 1, 3 and 4 gives three messages
                            ' (1 and 3, 1 and 4, 3 and 4), naming the alias loaded for the earlier
                            ' slot.
                            If Not arrNetworkAddress(secondBeneficiaryIndex) Is Nothing Then

                                If arrNetworkAddress(secondBeneficiaryIndex).AddressID.Equals(arrNetworkAddress(nextBeneficiaryIndex).AddressID) Then

                                    If m_NetworkItems.Length > 1 Then ErrorMessage = ErrorMessage & String.Format(" - Network {0}: ", theNetwork.Alias)
                                    ErrorMessage = ErrorMessage & String.Format(" - Duplicate Address {0} found in Network slots {1} and {2}", theAddress.Alias, nextBeneficiaryIndex + 1, secondBeneficiaryIndex + 1) & ControlChars.CrLf
                                    MaxNetPosition = MaxNetPosition - 1

                                End If
                            End If
                        Next
                    End If

                Next

                '
                ' additional members checks
                '
                If SelfAddressIndex = -1 Then

                    ' Reached when no filled slot held a self address, including when every slot
                    ' was empty.
                    If m_NetworkItems.Length > 1 Then ErrorMessage = ErrorMessage & String.Format(" - Network {0}: ", theNetwork.Alias)
                    ErrorMessage = ErrorMessage & String.Format(" - Must have a self address in the Network") & ControlChars.CrLf
                    MaxNetPosition = MaxNetPosition - 1

                End If

                '
                ' break when max net position limit is reached
                '
                If MaxNetPosition <= 0 Then Exit For

            Next
        End If

        ' Nothing is saved unless the collected message is empty.
        If ErrorMessage <> String.Empty Then

            MessageBox.Show(Me, ErrorMessage, MessageBoxLabel, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else

            '
            ' prepare data for saving, since data checks have passed
            '
            Try

                ' Writes only active fields, so a field on which the networks differ and which the
                ' user left inactive keeps each network's own value.
                For Each theNetwork In m_NetworkItems

                    '
                    ' this is an editor form which doesn't perform any membership deletions
                    '
                    If m_Alias_FieldActive Then theNetwork.Alias = ControlText
                    If m_Address_FieldActive Then theNetwork.Address = AddressText

                    If m_PresetMap_FieldActive Then theNetwork.PresetMapID = CType(cboPresetMap.SelectedItem, ALE.Library.PresetMapList.PresetMapInfo).ID

                    ' Members are replaced wholesale: every current assignment at slots 1 to 15 is
                    ' removed, then the built array is assigned at positions 1 to N; these arrays
                    ' passed validation, so none of their slots is Nothing.
                    If m_Members_FieldActive Then

                        '
                        ' get the old members state, and store it in an array whether it is approved as a change
                        '
                        CurrentAssignments = theNetwork.AssignmentsHash

                        '
                        ' based on the state shown in the GUI, create a set of beneficiaries represented in the selected network based on the GUI state
                        '
                        arrNetworkAddress = BuildNetworkAddressArray(theNetwork)

                        '
                        ' for each address removed in the network remove the entry
                        '
                        For SelfAddressIndex = 0 To 14
                            ' SelfAddressIndex is reused as a 0-based slot counter, and
                            ' GetNetworkAddressAtPosition adds one to match the 1-based
                            ' SlotPosition.
                            theSelfNetworkAddress = GetNetworkAddressAtPosition(theNetwork.Assignments, SelfAddressIndex)
                            If Not theSelfNetworkAddress Is Nothing Then theNetwork.Assignments.Remove(theSelfNetworkAddress)
                        Next

                        For nextBeneficiaryPosition = 0 To arrNetworkAddress.Length - 1
                            ' Array index i goes to slot i + 1, e.g. index 0 to slot 1.
                            theNetwork.Assignments.Assign(ALE.Library.Address.GetAddress(arrNetworkAddress(nextBeneficiaryPosition).AddressID, m_ConnectionString), nextBeneficiaryPosition + 1)
                        Next

                    End If

                    If m_Padding_FieldActive Then theNetwork.NetworkSlotPad = nPadding

                    ' Only networks that changed are saved; the object Save returns supplies the
                    ' transceiver ID sent with the event.
                    If theNetwork.IsDirty Then

                        Cursor.Current = Cursors.WaitCursor
                        theNetwork.ApplyEdit()
                        theNetwork = CType(theNetwork.Save(), ALE.Library.Network)

                        RaiseEvent ALENetworkChanged(theNetwork.TransceiverID)
                        Cursor.Current = Cursors.Default

                    End If
                Next

            Catch ex As Exception

                ' On any exception the cursor is restored and the exception text shown; networks
                ' after the failing one are not written, and the form still closes below.
                Cursor.Current = Cursors.Default
                MsgBox(ex.ToString)

            End Try

            '
            ' close up the current instance of the dialog
            '
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Closes without writing anything; Closing then cancels the edits begun on Load.
    ''' </summary>
    Private Sub btnCancel_Click( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles btnCancel.Click

        Me.Close()

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Highest slot position among the network's assignments, 0 when it has none.
    ''' </summary>
    Private Function GetMaximumAddressPosition(ByVal Network As ALE.Library.Network) As Integer

        Dim MaxPosition As Integer = 0
        Dim theNetworkAddress As ALE.Library.NetworkAddress

        For Each theNetworkAddress In Network.Assignments
            If theNetworkAddress.SlotPosition > MaxPosition Then MaxPosition = theNetworkAddress.SlotPosition
        Next

        Return MaxPosition

    End Function

    ''' <summary>
    ''' Takes a 0-based slot index and matches it against the 1-based SlotPosition, so 0 finds slot
    ''' 1; returns the first match or Nothing.
    ''' </summary>
    Private Function GetNetworkAddressAtPosition( _
        ByRef Assignemnts As ALE.Library.NetworkAddresses, _
        ByVal SlotPosition As Integer) _
        As ALE.Library.NetworkAddress

        Dim theNetworkAddress As ALE.Library.NetworkAddress

        For Each theNetworkAddress In Assignemnts

            If theNetworkAddress.SlotPosition.Equals(SlotPosition + 1) Then

                Return theNetworkAddress

            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' The Window colour marks a field whose value OK will write.
    ''' </summary>
    Private Function ActivatedControlSystemColor() As System.Drawing.Color

        ActivatedControlSystemColor = Drawing.Color.FromKnownColor(Drawing.KnownColor.Window)

    End Function

    ''' <summary>
    ''' The Control colour marks a field left as each network has it.
    ''' </summary>
    Private Function DeActivatedControlSystemColor() As System.Drawing.Color

        DeActivatedControlSystemColor = Drawing.Color.FromKnownColor(Drawing.KnownColor.Control)

    End Function

    ''' <summary>
    ''' Each Activate and Deactivate pair sets its control's background and the matching flag that
    ''' btnOK_Click reads.
    ''' </summary>
    Private Sub ActivateAlias()

        txtAlias.BackColor = ActivatedControlSystemColor()
        m_Alias_FieldActive = True

    End Sub

    Private Sub DeactivateAlias()

        txtAlias.BackColor = DeActivatedControlSystemColor()
        m_Alias_FieldActive = False

    End Sub

    Private Sub ActivateAddress()

        txtAddress.BackColor = ActivatedControlSystemColor()
        m_Address_FieldActive = True

    End Sub

    Private Sub DeactivateAddress()

        txtAddress.BackColor = DeActivatedControlSystemColor()
        m_Address_FieldActive = False

    End Sub

    Private Sub ActivatePresetMap()

        cboPresetMap.BackColor = ActivatedControlSystemColor()
        m_PresetMap_FieldActive = True

    End Sub

    Private Sub DeactivatePresetMap()

        cboPresetMap.BackColor = DeActivatedControlSystemColor()
        m_PresetMap_FieldActive = False

    End Sub

    Private Sub ActivateMembers()

        cboMembers.BackColor = ActivatedControlSystemColor()
        m_Members_FieldActive = True

    End Sub

    Private Sub DeactivateMembers()

        cboMembers.BackColor = DeActivatedControlSystemColor()
        m_Members_FieldActive = False

    End Sub

    ''' <summary>
    ''' Activates padding when the box is entered, restoring the value kept in m_Network on the
    ''' first activation and refilling the inner text box that DeactivatePadding blanked.
    ''' </summary>
    Private Sub ActivatePadding()

        numPadding.BackColor = ActivatedControlSystemColor()
        ' Only when coming from inactive, so re-entering an active box keeps what the user typed.
        If Not m_Padding_FieldActive Then numPadding.Value = m_Network.NetworkSlotPad

        Dim i_val As Integer
        For i_val = 0 To numPadding.Controls.Count - 1

            If TypeOf numPadding.Controls(i_val) Is TextBox Then

                ' This restores the text of the inner edit box, which DeactivatePadding blanked to
                ' show that the value is not shared. It is blanked first: once Mono's box has written
                ' its own text unchanged (as at its EndInit, or on losing the focus), it takes the
                ' next change of its text as its own, so a number then typed would not become its Value.
                numPadding.Controls(i_val).Text = String.Empty
                numPadding.Controls(i_val).Text = CType(numPadding.Value, String)

            End If

        Next

        m_Padding_FieldActive = True

    End Sub

    ''' <summary>
    ''' Keeps the current value in m_Network so a later ActivatePadding can restore it, then blanks
    ''' the inner text box so no shared value is shown.
    ''' </summary>
    Private Sub DeactivatePadding()

        numPadding.BackColor = DeActivatedControlSystemColor()
        m_Network.NetworkSlotPad = CInt(numPadding.Value)

        Dim i_val As Integer
        For i_val = 0 To numPadding.Controls.Count - 1

            If TypeOf numPadding.Controls(i_val) Is TextBox Then

                numPadding.Controls(i_val).Text = String.Empty

            End If

        Next

        m_Padding_FieldActive = False

    End Sub

#Region "Construct Methods"

    ''' <summary>
    ''' Drops a typed character whose uppercase form is outside the allowed subset, but lets control
    ''' keys such as Backspace through; the accepted character itself is not changed here.
    ''' </summary>
    Private Sub txtAlias_KeyPress( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles txtAlias.KeyPress

        If Not ALE.Library.DataConstraintsUtility.MemberOfBasic38ASCIISubset(CChar(e.KeyChar.ToString.ToUpper)) And Not Char.IsControl(e.KeyChar) Then e.Handled = True

    End Sub

    Private Sub txtAddress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAddress.KeyPress

        If Not ALE.Library.DataConstraintsUtility.MemberOfBasic38ASCIISubset(CChar(e.KeyChar.ToString.ToUpper)) And Not Char.IsControl(e.KeyChar) Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Shows the first N slot rows and hides the rest, so 0 hides all fifteen and 4 shows slots 1
    ''' to 4; tab order 5 to 19 is set on every combo box, visible or not.
    ''' </summary>
    Private Sub ShowSlots(ByVal NumberOfSlotsToShow As Integer)

        Dim i As Integer

        For i = 0 To 14

            If i < NumberOfSlotsToShow Then

                NetworkSlotLabelList(i).Visible = True
                NetworkSlotComboBoxList(i).Visible = True

            Else

                NetworkSlotLabelList(i).Visible = False
                NetworkSlotComboBoxList(i).Visible = False

            End If
            NetworkSlotComboBoxList(i).TabIndex = 5 + i
            NetworkSlotComboBoxList(i).TabStop = True

        Next

    End Sub

#End Region

#Region "Structures that represent a slot in the network"

    ''' <summary>
    ''' Filled by PopulateSlots with fifteen entries each, index 0 being slot 1.
    ''' </summary>
    Private NetworkSlotLabelList(14) As Label
    Private NetworkSlotComboBoxList(14) As ComboBox

#End Region

    ''' <summary>
    ''' Any selection, including the one PopulatePresetMapGUI makes on load, activates the field.
    ''' </summary>
    Private Sub cboPresetMap_SelectedIndexChanged( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles cboPresetMap.SelectedIndexChanged

        ActivatePresetMap()

    End Sub

    ''' <summary>
    ''' The item at index i is the count i + 1, so index 3 shows four slots and -1 shows none; the
    ''' member field is activated as well.
    ''' </summary>
    Private Sub cboMembers_SelectedIndexChanged( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles cboMembers.SelectedIndexChanged

        ShowSlots(cboMembers.SelectedIndex + 1)
        ActivateMembers()

    End Sub

    ''' <summary>
    ''' Entering the box is what activates a padding field that started inactive.
    ''' </summary>
    Private Sub numPadding_Enter( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles numPadding.Enter

        ActivatePadding()

    End Sub

    ''' <summary>
    ''' Adds the transceiver's preset maps and, only when all networks agree, selects the one
    ''' matching m_Network; that selection raises SelectedIndexChanged and activates the field.
    ''' </summary>
    Private Sub PopulatePresetMapGUI()

        '
        ' load preset maps in the GUI
        '
        Dim theCollection As ALE.Library.PresetMapList = ALE.Library.PresetMapList.GetPresetMapList(m_TransceiverID, m_ConnectionString)

        Dim thisPresetMapInfoObject As ALE.Library.PresetMapList.PresetMapInfo
        cboPresetMap.SuspendLayout()

        For Each thisPresetMapInfoObject In theCollection

            cboPresetMap.Items.Add(thisPresetMapInfoObject)

            If Not m_PresetMaps_Differ Then

                If m_Network.PresetMapID.Equals(thisPresetMapInfoObject.ID) Then

                    cboPresetMap.SelectedItem = thisPresetMapInfoObject

                End If
            End If
        Next

        cboPresetMap.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Creates the fifteen slot rows and fills cboMembers with the counts 1 to 15. Each combo box
    ''' lists every address. Unless its slot differs among the networks, it selects the address
    ''' assigned at that slot in m_Network, found through a table keyed by address ID.
    ''' </summary>
    Private Sub PopulateSlots()

        Dim NetworkSlotAliasBoxList As Hashtable
        Dim SlotComboBox As ComboBox

        Dim NextAddressItem As ALE.Library.AddressList.AddressInfo
        Dim NextAssignment As ALE.Library.NetworkAddress

        Dim i_cnt As Integer

        For i_cnt = 0 To 14

            '
            ' Add slot alias information on the GUI
            '
            cboMembers.Items.Add(i_cnt + 1)

            Dim SlotLabel As New Label
            SlotComboBox = New ComboBox

            SlotLabel.FlatStyle = FlatStyle.System
            SlotLabel.Location = New Point(SLOT_LABEL_BASE_X, SLOT_BASE_Y + i_cnt * SLOT_DELTA_Y)
            SlotLabel.Name = String.Format("{0}{1}", NetworkSlotLabelPrefix, i_cnt + 1)
            SlotLabel.Size = New Size(46, 16)
            SlotLabel.TextAlign = ContentAlignment.TopLeft
            SlotLabel.Text = String.Format("Slot {0}:", (i_cnt + 1))

            SlotComboBox.Location = New Point(SLOT_ALIAS_BASE_X, SLOT_BASE_Y + i_cnt * SLOT_DELTA_Y)
            SlotComboBox.Name = String.Format("{0}{1}", NetworkSlotAliasPrefix, i_cnt + 1)
            SlotComboBox.Size = New System.Drawing.Size(136, 16)
            SlotComboBox.DropDownStyle = ComboBoxStyle.DropDownList

            '
            ' clear combobox, leaving blank slots
            '
            SlotComboBox.Text = String.Empty

            ' A new table per slot maps each address ID to the AddressInfo item added to this
            ' combo box.
            NetworkSlotAliasBoxList = New Hashtable

            SlotComboBox.DisplayMember = "AddressAlias"

            For Each NextAddressItem In m_AddressList

                SlotComboBox.Items.Add(NextAddressItem)
                ' Hashtable.Add throws when two addresses in the list share an ID.
                NetworkSlotAliasBoxList.Add(NextAddressItem.ID, NextAddressItem)

            Next

            '
            ' if aliases are identical, each shows the beneficiary to which
            ' the assignment corresponds
            '
            If Not m_Slots_Differ(i_cnt) Then

                For Each NextAssignment In m_Network.Assignments

                    ' SlotPosition is 1-based, hence i_cnt + 1; an address ID not in the list
                    ' looks up Nothing, leaving the box with no selection.
                    If NextAssignment.SlotPosition.Equals(i_cnt + 1) Then

                        SlotComboBox.SelectedItem = NetworkSlotAliasBoxList(NextAssignment.AddressID)
                        Exit For

                    End If

                Next

            End If

            '
            ' add slot controls to the display
            '
            WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(SlotLabel)
            ' The slot controls go into the panel, not onto the form directly.
            WorkAroundPanel_ToMakeComboBoxBackColorWork.Controls.Add(SlotComboBox)

            NetworkSlotLabelList(i_cnt) = SlotLabel
            NetworkSlotComboBoxList(i_cnt) = SlotComboBox

        Next

    End Sub

    ''' <summary>
    ''' Sets each field active or inactive from the differ flags. Alias and address are also
    ''' disabled when they differ, so only those two cannot be activated later. The member count is
    ''' set through cboMembers, whose change event shows the slots; when the index would not change
    ''' no event fires, so ShowSlots is called directly.
    ''' </summary>
    Private Sub PopulateGUI()

        '
        ' Member state and manage the aliases
        '
        If m_Aliases_Differ Then

            DeactivateAlias()
            txtAlias.Enabled = False

        Else

            ActivateAlias()
            txtAlias.Text = m_Network.Alias
            txtAlias.Enabled = True

        End If

        '
        ' manage the address
        '
        If m_Addresses_Differ Then

            DeactivateAddress()
            txtAddress.Enabled = False

        Else

            ActivateAddress()
            txtAddress.Text = m_Network.Address
            txtAddress.Enabled = True

        End If

        '
        ' Manage preset map
        '
        If m_PresetMaps_Differ Then

            DeactivatePresetMap()

        Else

            ActivatePresetMap()

        End If

        '
        ' Manage Network Members
        '
        If m_Members_Differ Then

            DeactivateMembers()
            ' With no count selected yet, as on load, no change event would fire, so the slots are
            ' hidden here.
            If cboMembers.SelectedIndex = -1 Then

                ShowSlots(0)

            Else

                cboMembers.SelectedIndex = -1

            End If

        Else    '------MEMBER------do things as they are in the dialog

            ActivateMembers()

            ' Example: four assignments select index 3, the item "4"; zero assignments give -1,
            ' which matches the initial index, so no slots are shown.
            If cboMembers.SelectedIndex = m_Network.Assignments.Count - 1 Then

                ShowSlots(m_Network.Assignments.Count)

            Else

                cboMembers.SelectedIndex = m_Network.Assignments.Count - 1

            End If
        End If

        '
        ' Manage Padding
        '
        If m_Paddings_Differ Then

            '
            ' leave it off as was previously
            '
            numPadding.Value = m_Network.NetworkSlotPad
            ' The value is set first so DeactivatePadding stores m_Network's own padding back and
            ' then blanks the display.
            DeactivatePadding()

        Else

            ActivatePadding()
            numPadding.Value = m_Network.NetworkSlotPad

        End If

    End Sub

    ''' <summary>
    ''' Runs on every close, after OK as well as Cancel, and cancels the edit begun on Load for each
    ''' network in m_NetworkItems.
    ''' </summary>
    Private Sub FormNetwork_Closing( _
        ByVal sender As Object, _
        ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles MyBase.Closing

        Dim theNetwork As ALE.Library.Network

        '
        ' Cancel the EDIT sequence on all managed objects selected for change
        '
        For Each theNetwork In m_NetworkItems

            theNetwork.CancelEdit()

        Next

    End Sub

#End Region

End Class
