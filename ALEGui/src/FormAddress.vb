Imports ALE.Library.DataConstraintsUtility
Imports ALE.Library.Constants
Imports CSLA
Imports CSLA.Data


''' <summary>
''' Edits one or several addresses at once. A field is active and editable only when every entry
''' agrees with the reference. OK validates and writes only active fields, to every entry.
''' </summary>
<Serializable()> Public Class FormAddress
    Inherits System.Windows.Forms.Form

#Region "  RemoteEvents  "
    ''' <summary>
    ''' Raised once per saved entry, carrying that entry's TransceiverID rather than
    ''' m_TransceiverID.
    ''' </summary>
    Public Event ALEAddressChanged(ByVal TransceiverID As Integer)
#End Region

#Region "  Object Level Variables "

#Region "  Tracking Variables  "
    ''' <summary>
    ''' Copy of the reference address, used as the baseline for comparisons and for seeding the
    ''' controls. It is never saved.
    ''' </summary>
    Private m_Address As ALE.Library.Address
    Private m_Aliases_Differ As Boolean = False
    Private m_Addresses_Differ As Boolean = False
    Private m_AddressTypes_Differ As Boolean = False
    Private m_TuneTimes_Differ As Boolean = False
    Private m_WaitForReplyTimes_Differ As Boolean = False
    Private m_PresetMaps_Differ As Boolean = False
    ''' <summary>
    ''' These decide which fields OK validates and writes. Window back color marks an active field;
    ''' Control color marks one left as stored.
    ''' </summary>
    Private m_Alias_FieldActive As Boolean
    Private m_Address_FieldActive As Boolean
    Private m_AddressType_FieldActive As Boolean
    Private m_TuneTime_FieldActive As Boolean
    Private m_WaitForReplyTime_FieldActive As Boolean
    Private m_PresetMap_FieldActive As Boolean
#End Region

#Region "  DBLayer Stuff   "
    Private m_AddressItems() As ALE.Library.Address

    Private m_AddressList As ALE.Library.AddressList
    Private m_ChannelPresetList As ALE.Library.ChannelPresetList
    Private m_NetworkList As ALE.Library.NetworkList
    Private m_ConnectionString As String
    Private m_TransceiverID As Integer
#End Region

#End Region

    '###############################################################################################################
#Region "  CTor"
    ''' <summary>
    ''' Single-entry form: the reference address is also the only entry edited and saved.
    ''' </summary>
    Sub New(ByRef AddressList As ALE.Library.AddressList, ByRef ReferenceAddress As ALE.Library.Address, _
    ByRef ChannelPresetList As ALE.Library.ChannelPresetList, ByRef NetworkList As ALE.Library.NetworkList, _
    ByVal TransceiverID As Integer, ByVal ConnectionString As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_AddressList = AddressList

        ReDim m_AddressItems(0)
        m_AddressItems(0) = ReferenceAddress

        m_ChannelPresetList = ChannelPresetList
        m_NetworkList = NetworkList
        m_TransceiverID = TransceiverID
        m_ConnectionString = ConnectionString

        'Always create a new address since the constructor here could be called for a new address
        'or for editing
        m_Address = ALE.Library.Address.NewAddress(m_TransceiverID, m_ConnectionString)
        ' Edits this form makes to m_Address, such as when the times are deactivated, land on this
        ' separate object and not on ReferenceAddress.
        ReferenceAddress.CopyMembers(m_Address)
    End Sub

    ''' <summary>
    ''' ReferenceAddress supplies the shown values, and AddressItems are the entries edited and
    ''' saved. The array is kept by reference, not copied.
    ''' </summary>
    Sub New(ByRef AddressList As ALE.Library.AddressList, ByRef ReferenceAddress As ALE.Library.Address, ByRef AddressItems() As ALE.Library.Address, _
    ByRef ChannelPresetList As ALE.Library.ChannelPresetList, ByRef NetworkList As ALE.Library.NetworkList, _
    ByVal TransceiverID As Integer, ByVal ConnectionString As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_AddressList = AddressList

        m_AddressItems = AddressItems

        m_ChannelPresetList = ChannelPresetList
        m_NetworkList = NetworkList
        m_TransceiverID = TransceiverID
        m_ConnectionString = ConnectionString

        'Always create a new address since the constructor here could be called for a new address
        'or for editing
        m_Address = ALE.Library.Address.NewAddress(m_TransceiverID, m_ConnectionString)
        ReferenceAddress.CopyMembers(m_Address)
    End Sub
#End Region

#Region "  Properties  "
    Public Property AddressCollection() As ALE.Library.Address()
        Get
            Return m_AddressItems
        End Get
        Set(ByVal Value As ALE.Library.Address())
            m_AddressItems = Value
        End Set
    End Property
#End Region

#Region "  Form1 Load    "

    Private Sub FormAddress_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim TheAddress As ALE.Library.Address

        Me.Text = "Address"

        'Compare the data in the reference datarow (m_Address) and the data in
        'all of the address rows being edited
        For Each TheAddress In m_AddressItems
            'We need all of the properties in the collection to be in the begin edit state
            TheAddress.BeginEdit()

            'Don't use == for comparisons - use Equals method call
            If Not TheAddress.Alias.Equals(m_Address.Alias) Then m_Aliases_Differ = True
            If Not TheAddress.Address.Equals(m_Address.Address) Then m_Addresses_Differ = True
            If Not TheAddress.AddressType.Equals(m_Address.AddressType) Then m_AddressTypes_Differ = True
            If Not TheAddress.TuneTime.Equals(m_Address.TuneTime) Then m_TuneTimes_Differ = True
            If Not TheAddress.WaitForReplyTime.Equals(m_Address.WaitForReplyTime) Then m_WaitForReplyTimes_Differ = True

            'Don't use == for comparisons - use Equals method call
            If Not TheAddress.PresetMapID.Equals(m_Address.PresetMapID) Then m_PresetMaps_Differ = True
        Next

        ' PopulateGUI runs last so its activate and deactivate choices override those made by
        ' change events fired while filling the controls.
        PopulatePresetMapGUI()
        PopulateGUI()

    End Sub
#End Region

#Region "  GUI Event Handlers  "

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Alias_ValueOK As String = "Valid characters are '?', '@', '0' - '9', 'A' - 'Z'"
        Dim Address_ValueOK As String = "Valid characters are '0' - '9', 'A' - 'Z'"
        Dim ErrorMessage As String = String.Empty

        'DATA VALIDATION##########################################################################################
        'Sets to True if dups are found
        Dim Alias_Dup As Boolean = False
        Dim Address_Dup As Boolean = False

        Dim x As Integer

        Dim tempAlias As String = Me.txtAddressTableAlias.Text
        Dim tempAddress As String = Me.txtAddressTableAddress.Text
        Dim tempPresetMap As Object
        Dim tempTuneTime As Integer
        Dim tempWaitForReplyTime As Integer

        Dim tempAddressInfo As ALE.Library.AddressList.AddressInfo
        Dim CurAddress As ALE.Library.Address
        Dim NewAddType As ALE.Library.AddressTypeEnum
        Dim OldSoundingSettings As ALE.Library.SoundingSettings

        If m_Alias_FieldActive Then
            'Null Check the object
            If tempAlias = String.Empty Then
                ErrorMessage += " - Alias cannot be blank" & vbCrLf
            End If

            'Max Length Check
            If tempAlias.Length > 15 Then
                ErrorMessage += " - Alias cannot be > " & 15 & " characters" & vbCrLf
            End If

            'Legal characters only. 
            'Any character in the string not in the subset will cause this validation to fail. 
            For x = 1 To tempAlias.Length
                If Not MemberOfBasic38ASCIISubset(Mid(tempAlias, x, 1)) Then
                    ErrorMessage += " - Invalid Alias characters. " & Alias_ValueOK & vbCrLf
                    Exit For
                End If
            Next
        End If

        If m_Address_FieldActive Then
            'Null Check the object
            If tempAddress = String.Empty Then
                ErrorMessage += " - Address cannot be blank" & vbCrLf
            End If

            'Max Length Check
            If tempAddress.Length > 15 Then
                ErrorMessage += " - Address cannot be > " & 15 & " characters" & vbCrLf
            End If

            'Legal characters only. 
            'Any character in the string not in the subset will cause this validation to fail. 
            For x = 1 To tempAddress.Length
                If Not MemberOfBasic38ASCIISubset(Mid(tempAddress, x, 1)) Then
                    ErrorMessage += " - Invalid Address characters. " & Alias_ValueOK & vbCrLf
                    Exit For
                End If
            Next
        End If


        ' Any list entry whose ID differs from CurAddress counts as a clash, and that includes the
        ' other entries being edited. So giving several edited entries the same alias or address
        ' is reported as not unique. The Dup flags keep each message to one line.
        For Each CurAddress In m_AddressItems
            For Each tempAddressInfo In m_AddressList
                'we need to be sure that the tempid does not equal the current maxtabid in the row
                'you want to check that the value in the gui does not == another addressid

                'Again the ID is a critical relationship so use equals(). It was breaking in release build.
                If Not tempAddressInfo.ID.Equals(CurAddress.ID) Then
                    If Not Alias_Dup Then
                        'Unique Constraint Check
                        'We need to be sure that none of the existing aliases in the adddress table
                        'match the new alias (tempAlias)
                        If m_Alias_FieldActive Then
                            If tempAddressInfo.AddressAlias.Equals(tempAlias) Then
                                ErrorMessage += " - Alias is not unique" & vbCrLf
                                Alias_Dup = True
                            End If
                        End If
                    End If

                    If Not Address_Dup Then
                        'Unique Constraint Check
                        'We need to be sure that none of the remaining addresses in the adddress
                        'table match the new address (tempAddress)
                        If m_Address_FieldActive Then
                            If tempAddressInfo.Address.Equals(tempAddress) Then
                                ErrorMessage += " - Address is not unique" & vbCrLf
                                Address_Dup = True
                            End If
                        End If
                    End If
                End If
            Next
        Next

        ' Only used when m_AddressType_FieldActive, which is set by the type selection handler.
        NewAddType = GetSelectedAddressType()
        If m_AddressType_FieldActive Then
            Select Case NewAddType
                ' An entry used as the sounding address in Sounding Settings makes GoTo
                ' Transition2 skip every remaining type check and entry. A channel preset match
                ' only moves on to the next entry, so each entry gives at most one preset message.
                Case ALE.Library.AddressTypeEnum.Other
                    ' Read fresh from the database on each OK.
                    OldSoundingSettings = ALE.Library.SoundingSettings.GetSoundingSettings(m_TransceiverID, m_ConnectionString)
                    For Each CurAddress In m_AddressItems
                        If CurAddress.ID.Equals(OldSoundingSettings.SoundingAddressID) Then
                            ErrorMessage += String.Format(" - Address Type must remain Self - {0} in use as Sounding Address in Sounding Settings" & vbCrLf, CurAddress.Alias)
                            'Skip the remaining address type checks
                            GoTo Transition2
                        End If
                        For Each tempChannelPresetInfo As ALE.Library.ChannelPresetList.ChannelPresetInfo In m_ChannelPresetList
                            If tempChannelPresetInfo.AddressID.Equals(CurAddress.ID) Then
                                ErrorMessage += String.Format(" - Address Type must remain Self - {0} in use as Sounding Address on Channel Preset {1}" & vbCrLf, CurAddress.Alias, tempChannelPresetInfo.ChannelNumber)
                                'Move on to the next address
                                GoTo Transition0
                            End If
                        Next
Transition0:
                    Next
                ' A Self address must pass the narrower Self character set. When the address field
                ' is inactive, each entry's stored address is checked instead.
                Case ALE.Library.AddressTypeEnum.Self
                    Dim CurSelfAddress As ALE.Library.Address
                    'If Address portion of operation is active, ensure that the modification is ok
                    'else check the existing addresses in the same manner
                    If m_Address_FieldActive Then
                        For x = 1 To tempAddress.Length
                            If Not MemberOfBasic38ASCIISubset_SelfAddress(Mid(tempAddress, x, 1)) Then
                                ErrorMessage += " - Invalid Self Address characters. " & Address_ValueOK & vbCrLf
                                Exit For
                            End If
                        Next
                    Else
                        For Each CurSelfAddress In m_AddressItems
                            For x = 1 To CurSelfAddress.Address.Length
                                If Not MemberOfBasic38ASCIISubset_SelfAddress(Mid(CurSelfAddress.Address, x, 1)) Then
                                    ErrorMessage += " - Operation will result in invalid Self Address characters for Address " & CurSelfAddress.Address & ". " & Address_ValueOK & vbCrLf
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    'Need to check that the addresses to be changed do not have parent network
                    'containing another self address
                    Dim CurrentAddress As ALE.Library.Address
                    ' For every edited entry and every network that assigns it, any other member
                    ' already stored as Self, or also being edited, blocks the change. This loads
                    ' each network, and each member address, from the database once per edited
                    ' entry. Only the last Self member found is named.
                    For Each CurrentAddress In m_AddressItems
                        Dim TempNetwork As ALE.Library.Network
                        Dim CurrentNetInfo As ALE.Library.NetworkList.NetworkInfo

                        Dim Found As Boolean
                        For Each CurrentNetInfo In m_NetworkList
                            TempNetwork = ALE.Library.Network.GetNetwork(CurrentNetInfo.ID, m_ConnectionString)
                            ' The explicit initializer resets this for each network, so a Self
                            ' found in one network cannot be reported against another.
                            Dim SelfAddress As ALE.Library.Address = Nothing
                            Dim Count As Integer
                            Found = False
                            For Count = 0 To TempNetwork.Assignments.Count - 1
                                If TempNetwork.Assignments(Count).AddressID.Equals(CurrentAddress.ID) Then
                                    Found = True
                                Else
                                    Dim AddressObj As ALE.Library.Address
                                    AddressObj = ALE.Library.Address.GetAddress(TempNetwork.Assignments(Count).AddressID, m_ConnectionString)
                                    If AddressObj.AddressType = ALE.Library.AddressTypeEnum.Self Then
                                        SelfAddress = AddressObj
                                    End If
                                    ' Another entry edited here becomes Self as well.
                                    For Each OtherItem As ALE.Library.Address In m_AddressItems
                                        If OtherItem.ID.Equals(TempNetwork.Assignments(Count).AddressID) Then
                                            SelfAddress = OtherItem
                                        End If
                                    Next
                                End If
                            Next
                            'The network contains this address and another self address
                            If Found AndAlso Not IsNothing(SelfAddress) Then
                                'We would make a second self address in the network
                                ErrorMessage += String.Format(" - Address Type of {0} should remain Other - Network {1} already has a Self Address ({2})" & vbCrLf, CurrentAddress.Alias, TempNetwork.Alias, SelfAddress.Alias)
                            End If
                        Next
                    Next
            End Select
        End If
' Landing point after a sounding-settings hit; the time and preset map checks still run.
Transition2:
        ' The Decimal Value converts to text before parsing, which holds while DecimalPlaces stays
        ' at its default of 0. The designer Maximum of 10000 and the default Minimum of 0 already
        ' bound the value.
        tempTuneTime = Integer.Parse(numTuneTime.Value)
        If m_TuneTime_FieldActive Then
            If tempTuneTime < 0 Then
                ErrorMessage += " - Tune Time cannot be < " & 0 & vbCrLf
            End If

            If tempTuneTime > 10000 Then
                ErrorMessage += " - Tune Time cannot be > " & 10000 & vbCrLf
            End If
        End If

        ' The designer Maximum of 20000 and the default Minimum of 0 already bound this value.
        tempWaitForReplyTime = Integer.Parse(numWaitForReplyTime.Value)
        If m_WaitForReplyTime_FieldActive Then
            If tempWaitForReplyTime < 0 Then
                ErrorMessage += " - Wait For Reply Time cannot be < " & 0 & vbCrLf
            End If

            If tempWaitForReplyTime > 20000 Then
                ErrorMessage += " - Wait For Reply Time cannot be > " & 20000 & vbCrLf
            End If
        End If

        tempPresetMap = Me.cboAddressTablePresetMap.SelectedItem
        ' A map is required whenever the field is active. When all entries share a map, the field
        ' starts active.
        If m_PresetMap_FieldActive Or Not m_PresetMaps_Differ Then
            If tempPresetMap Is Nothing Then
                ErrorMessage += " - Select a Preset Map" & vbCrLf
            End If
        End If

        'If Condition fired, data is invalid
        'Do not retrieve data from GUI, message user and reload GUI
        If Not ErrorMessage = String.Empty Then
            MessageBox.Show(Me, ErrorMessage, "Invalid data", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Entries are written and saved one at a time. An exception stops the remaining entries,
        ' but earlier ones stay saved, and the form then stays open instead of closing.
        Try
            For Each CurAddress In Me.m_AddressItems
                If m_Alias_FieldActive Then
                    CurAddress.Alias = tempAlias
                End If
                If m_Address_FieldActive Then
                    CurAddress.Address = tempAddress
                End If

                If m_AddressType_FieldActive Then
                    CurAddress.AddressType = NewAddType
                    'The only way a user can delete addresses is by deleting a network since there are constraints that reference
                    'tblAddressAssignments.AddressID
                    'SHF Addresses are deleted by getting rid of the LCS minus the SHF
                    'Remote Addresses are deleted by getting rid of the LCS minus the netcall?
                    'The only LCS that the alehandle can delete is the ale, so that handles the main address table row
                    If CurAddress.AddressType = ALE.Library.AddressTypeEnum.Self Then
                        CurAddress.TuneTime = 0
                        CurAddress.WaitForReplyTime = 0
                    End If
                End If

                If m_TuneTime_FieldActive Then
                    If Not CurAddress.AddressType = ALE.Library.AddressTypeEnum.Self Then
                        CurAddress.TuneTime = tempTuneTime
                    End If
                End If

                If m_WaitForReplyTime_FieldActive Then
                    If Not CurAddress.AddressType = ALE.Library.AddressTypeEnum.Self Then
                        CurAddress.WaitForReplyTime = Integer.Parse(numWaitForReplyTime.Value)
                    End If
                End If

                If m_PresetMap_FieldActive Then
                    Dim PresetMapObject As ALE.Library.PresetMapList.PresetMapInfo
                    ' Items are added as PresetMapInfo in PopulatePresetMapGUI, and validation has
                    ' ensured one is selected while the field is active.
                    PresetMapObject = CType(tempPresetMap, ALE.Library.PresetMapList.PresetMapInfo)
                    CurAddress.PresetMapID = PresetMapObject.ID
                End If

                ' Only changed entries are saved, and each save raises one event. Save's result
                ' replaces the entry in m_AddressItems.
                If CurAddress.IsDirty Then
                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    Dim ItemIndex As Integer = Array.IndexOf(m_AddressItems, CurAddress)
                    CurAddress.ApplyEdit()
                    CurAddress = CurAddress.Save()
                    m_AddressItems(ItemIndex) = CurAddress
                    RaiseEvent ALEAddressChanged(CurAddress.TransceiverID)
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                End If
            Next

        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(ex.ToString)
            Exit Sub
        End Try

        Me.Close()
    End Sub


    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Function ActivatedControlSystemColor() As System.Drawing.Color
        'We want the background to appear like a data bound control
        Return System.Drawing.Color.FromKnownColor(Drawing.KnownColor.Window)
    End Function

    Private Function DeActivatedControlSystemColor() As System.Drawing.Color
        Return System.Drawing.Color.FromKnownColor(Drawing.KnownColor.Control)
    End Function

    'Alias
    Private Sub ActivateAddressTableAlias()
        txtAddressTableAlias.BackColor = ActivatedControlSystemColor()
        m_Alias_FieldActive = True
    End Sub
    Private Sub DeactivateAddressTableAlias()
        txtAddressTableAlias.BackColor = DeActivatedControlSystemColor()
        m_Alias_FieldActive = False
    End Sub

    'Address
    Private Sub ActivateAddressTableAddress()
        txtAddressTableAddress.BackColor = ActivatedControlSystemColor()
        m_Address_FieldActive = True
    End Sub
    Private Sub DeactivateAddressTableAddress()
        txtAddressTableAddress.BackColor = DeActivatedControlSystemColor()
        m_Address_FieldActive = False
    End Sub


    'AddressType
    Private Sub ActivateAddressType()
        cboAddressType.BackColor = ActivatedControlSystemColor()
        m_AddressType_FieldActive = True
    End Sub
    Private Sub DeactivateAddressType()
        cboAddressType.BackColor = DeActivatedControlSystemColor()
        m_AddressType_FieldActive = False
    End Sub

    'TuneTime
    Private Sub ActivateTuneTime()
        numTuneTime.BackColor = ActivatedControlSystemColor()
        ' Enter calls this on every focus, so the baseline is loaded only on first activation.
        ' This keeps what the user has typed.
        If Not m_TuneTime_FieldActive Then
            numTuneTime.Value = m_Address.TuneTime
        End If
        ' Restores the text that DeactivateTuneTime blanked in the inner TextBox. It is blanked first:
        ' once Mono's box has written its own text unchanged (as at its EndInit, or on losing the
        ' focus), it takes the next change of its text as its own, so a number then typed would
        ' not become its Value.
        For x As Integer = 0 To numTuneTime.Controls.Count - 1
            If TypeOf numTuneTime.Controls(x) Is System.Windows.Forms.TextBox Then
                numTuneTime.Controls(x).Text = System.String.Empty
                numTuneTime.Controls(x).Text = numTuneTime.Value
            End If
        Next
        m_TuneTime_FieldActive = True
    End Sub
    Private Sub DeactivateTuneTime()
        numTuneTime.BackColor = DeActivatedControlSystemColor()
        ' Keeps the control's value in the baseline so a later activation shows it. Only the
        ' visible text is blanked.
        m_Address.TuneTime = Convert.ToInt32(numTuneTime.Value)
        For x As Integer = 0 To numTuneTime.Controls.Count - 1
            If TypeOf numTuneTime.Controls(x) Is System.Windows.Forms.TextBox Then
                numTuneTime.Controls(x).Text = System.String.Empty
            End If
        Next
        m_TuneTime_FieldActive = False
    End Sub

    'WaitForReplyTime
    Private Sub ActivateWaitForReplyTime()
        numWaitForReplyTime.BackColor = ActivatedControlSystemColor()
        If Not m_WaitForReplyTime_FieldActive Then
            numWaitForReplyTime.Value = m_Address.WaitForReplyTime
        End If
        For x As Integer = 0 To numWaitForReplyTime.Controls.Count - 1
            If TypeOf numWaitForReplyTime.Controls(x) Is System.Windows.Forms.TextBox Then
                numWaitForReplyTime.Controls(x).Text = System.String.Empty
                numWaitForReplyTime.Controls(x).Text = numWaitForReplyTime.Value
            End If
        Next
        m_WaitForReplyTime_FieldActive = True
    End Sub
    Private Sub DeactivateWaitForReplyTime()
        numWaitForReplyTime.BackColor = DeActivatedControlSystemColor()
        ' Keeps the control's value in the baseline so a later activation shows it. Only the
        ' visible text is blanked.
        m_Address.WaitForReplyTime = Convert.ToInt32(numWaitForReplyTime.Value)
        For x As Integer = 0 To numWaitForReplyTime.Controls.Count - 1
            If TypeOf numWaitForReplyTime.Controls(x) Is System.Windows.Forms.TextBox Then
                numWaitForReplyTime.Controls(x).Text = System.String.Empty
            End If
        Next

        m_WaitForReplyTime_FieldActive = False
    End Sub


    'Preset Map
    Private Sub ActivateAddressTablePresetMap()
        cboAddressTablePresetMap.BackColor = ActivatedControlSystemColor()
        m_PresetMap_FieldActive = True
    End Sub
    Private Sub DeactivateAddressTablePresetMap()
        cboAddressTablePresetMap.BackColor = DeActivatedControlSystemColor()
        m_PresetMap_FieldActive = False
    End Sub

    ''' <summary>
    ''' Follows the designer's Items order {"Self", "Other"}. Any other index, such as -1 with no
    ''' selection, falls through and returns the enum default.
    ''' </summary>
    Private Function GetSelectedAddressType() As ALE.Library.AddressTypeEnum
        Select Case cboAddressType.SelectedIndex
            Case 0
                Return ALE.Library.AddressTypeEnum.Self
            Case 1
                Return ALE.Library.AddressTypeEnum.Other
        End Select
    End Function

    Private Sub txtAddressTableAlias_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAddressTableAlias.KeyPress
        ' CharacterCasing.Upper converts only after KeyPress, so the key is uppercased here first.
        ' Control characters such as Backspace and Ctrl+V pass, and pasted text is only checked
        ' when OK is pressed.
        If Not MemberOfBasic38ASCIISubset(e.KeyChar.ToString.ToUpper) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtAddressTableAddress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAddressTableAddress.KeyPress
        ' While typing, the address box allows the alias set, including '?' and '@'. The narrower
        ' Self address set is only applied when OK is pressed.
        If Not MemberOfBasic38ASCIISubset(e.KeyChar.ToString.ToUpper) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Choosing Self blanks and disables both times because Self entries are saved with zero times.
    ''' Other re-enables and activates them.
    ''' </summary>
    Private Sub cboAddressType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAddressType.SelectedIndexChanged
        ActivateAddressType()

        'If the address type is SELF, the surrounding resource fields are NULLS and thus should be disabled
        Select Case GetSelectedAddressType()
            Case ALE.Library.AddressTypeEnum.Self
                DeactivateTuneTime()
                DeactivateWaitForReplyTime()
                numTuneTime.Enabled = False
                numWaitForReplyTime.Enabled = False

            Case ALE.Library.AddressTypeEnum.Other
                ActivateTuneTime()
                ActivateWaitForReplyTime()
                numTuneTime.Enabled = True
                numWaitForReplyTime.Enabled = True
        End Select
    End Sub


    Private Sub numTuneTime_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles numTuneTime.Enter
        ActivateTuneTime()
    End Sub

    Private Sub numWaitForReplyTime_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles numWaitForReplyTime.Enter
        ActivateWaitForReplyTime()
    End Sub

    Private Sub cboAddressTablePresetMap_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAddressTablePresetMap.SelectedIndexChanged
        ActivateAddressTablePresetMap()
    End Sub

#End Region

    ''' <summary>
    ''' Items are PresetMapInfo objects. One is preselected only when all entries share a map, and
    ''' that selection fires the change handler that activates the field. If the stored ID is not in
    ''' the list, nothing is selected and OK asks for a map.
    ''' </summary>
    Private Sub PopulatePresetMapGUI()
        Dim thePresetMapInfo As ALE.Library.PresetMapList.PresetMapInfo
        Dim thePresetMapList As ALE.Library.PresetMapList

        thePresetMapList = ALE.Library.PresetMapList.GetPresetMapList(m_TransceiverID, m_ConnectionString)
        cboAddressTablePresetMap.SuspendLayout()
        For Each thePresetMapInfo In thePresetMapList
            cboAddressTablePresetMap.Items.Add(thePresetMapInfo)

            If Not m_PresetMaps_Differ Then
                'Don't use == for comparisons - use Equals method call
                If m_Address.PresetMapID.Equals(thePresetMapInfo.ID) Then
                    cboAddressTablePresetMap.SelectedItem = thePresetMapInfo
                End If
            End If
        Next
        cboAddressTablePresetMap.ResumeLayout()
    End Sub

    Private Sub PopulateGUI()

        If m_Aliases_Differ Then
            DeactivateAddressTableAlias()
            txtAddressTableAlias.Enabled = False
        Else
            ActivateAddressTableAlias()
            txtAddressTableAlias.Text = m_Address.Alias
            txtAddressTableAlias.Enabled = True
        End If

        If m_Addresses_Differ Then
            DeactivateAddressTableAddress()
            txtAddressTableAddress.Enabled = False
        Else
            ActivateAddressTableAddress()
            txtAddressTableAddress.Text = m_Address.Address
            txtAddressTableAddress.Enabled = True
        End If

        If m_AddressTypes_Differ Then
            ' With no selection, the type change handler never fires, so the time controls keep
            ' their enabled state.
            DeactivateAddressType()
        Else
            'Populate the cboAddressType GUI with the recourd of choice (m_Address)
            'If nothing is selected a record with a value that lies outside the range of the options
            'to choose from is being edited
            Select Case m_Address.AddressType
                Case ALE.Library.AddressTypeEnum.Self
                    ActivateAddressType()
                    cboAddressType.SelectedIndex = 0

                Case ALE.Library.AddressTypeEnum.Other
                    ActivateAddressType()
                    cboAddressType.SelectedIndex = 1

                ' A stored type other than Self or Other is left unselected and inactive, so OK
                ' does not change it.
                Case Else
                    DeactivateAddressType()

            End Select
        End If

        ' Enabled was set by cboAddressType_SelectedIndexChanged, which the SelectedIndex
        ' assignment above fires. That handler has already deactivated and disabled both times for
        ' Self and activated them for Other. So this block must stay after the address type block,
        ' and it only settles the times when the type is Other or unselected.
        If numTuneTime.Enabled = True Then

            'Need to manually set the value for tuning & awr time in case the user does
            'not edit the time in the GUI. If the user hit's the desired time, then the
            'gotfocus handler sets this still

            'TuneTime
            If m_TuneTimes_Differ Then
                DeactivateTuneTime()
            Else
                ActivateTuneTime()
            End If
        End If

        If numWaitForReplyTime.Enabled = True Then
            'WaitForReplyTime
            If m_WaitForReplyTimes_Differ Then
                DeactivateWaitForReplyTime()
            Else
                ActivateWaitForReplyTime()
            End If
        End If

        'PresetMap
        If m_PresetMaps_Differ Then
            DeactivateAddressTablePresetMap()
        Else
            ActivateAddressTablePresetMap()
        End If
    End Sub

    ''' <summary>
    ''' Runs on every close path, including after OK, and pairs with the BeginEdit calls in
    ''' FormAddress_Load.
    ''' </summary>
    Private Sub FormAddress_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim TheAddress As ALE.Library.Address

        For Each TheAddress In m_AddressItems
            TheAddress.CancelEdit()
        Next
    End Sub
End Class
