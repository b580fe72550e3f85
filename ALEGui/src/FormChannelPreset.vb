' A dialog that edits one or several channel presets at once through a single working preset,
' which the constructor creates for the given transceiver and seeds from the reference preset. On
' load, every target item enters edit mode, and each of six fields is flagged as differing if any
' item disagrees with the working preset. DataBindGUI then binds the channel and sounding-address
' combos, and PopulateGUI fills the time combos and shows differing fields blank in the
' deactivated colour. A field becomes active when it is shown with a common value or when the user
' picks in it. On OK, only active fields are validated, written to the working preset and copied
' to every item. Dirty items are applied, saved and announced through ALEChannelChanged, and
' closing the form by any route cancels edits on all items.
Partial Public Class FormChannelPreset

    ''' <summary>
    ''' Raised once for each item that is saved, carrying the TransceiverID of the object returned
    ''' by Save.
    ''' </summary>
    Public Event ALEChannelChanged(ByVal TransceiverID As Integer)

#Region " class members"

    ''' <summary>
    ''' These flags are set only in Load, when at least one item's value is not equal to the working
    ''' preset's. Nothing resets them, so they hold for the life of the form.
    ''' </summary>
    Dim m_ChannelPresetNumbers_Differ As Boolean = False
    Dim m_Soundings_Differ As Boolean = False
    Dim m_SoundingAddresses_Differ As Boolean = False
    Dim m_SoundingIntervals_Differ As Boolean = False
    Dim m_NextSounds_Differ As Boolean = False
    Dim m_AutomaticResponses_Differ As Boolean = False

    ''' <summary>
    ''' These flags are True when the field's control holds a value to apply. They are set only by
    ''' the Activate/Deactivate pairs and read by OK validation and the copy loop.
    ''' </summary>
    Dim m_ChannelPresetNumber_FieldActive As Boolean
    Dim m_Sounding_FieldActive As Boolean
    Dim m_SoundingAddress_FieldActive As Boolean
    Dim m_SoundingInterval_FieldActive As Boolean
    Dim m_NextSound_FieldActive As Boolean
    Dim m_AutomaticResponse_FieldActive As Boolean

    ''' <summary>
    ''' The presets that OK writes to and saves. With the first constructor, this holds just the
    ''' reference preset.
    ''' </summary>
    Dim m_ChannelPresetItems As ALE.Library.ChannelPreset()
    ''' <summary>
    ''' Working preset that the combos bind to and that OK fills from the controls. It is not one of
    ''' the items, so a value reaches an item only through the copy loop in btnOK_Click.
    ''' </summary>
    Dim m_ChannelPreset As ALE.Library.ChannelPreset
    Dim m_ConnectionString As String


#End Region

#Region " Construction"

    Public Sub New(ByRef ReferenceChannelPreset As ALE.Library.ChannelPreset, _
                   ByVal TransceiverID As Integer, _
                   ByVal ConnectionString As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        ReDim m_ChannelPresetItems(0)
        m_ChannelPresetItems(0) = ReferenceChannelPreset
        m_ConnectionString = ConnectionString
        ' A fresh preset for the transceiver is created here. CopyMembers is then called on the
        ' reference with this object as its argument, and Load compares every item against the
        ' result.
        m_ChannelPreset = ALE.Library.ChannelPreset.NewChannelPreset(TransceiverID, ConnectionString)
        ReferenceChannelPreset.CopyMembers(m_ChannelPreset)

    End Sub

    ''' <summary>
    ''' The caller's array is held directly, so the dialog edits and saves the caller's own preset
    ''' objects. The reference preset only seeds the working object and is an item only if the array
    ''' contains it.
    ''' </summary>
    Public Sub New(ByRef ReferenceChannelPreset As ALE.Library.ChannelPreset, _
                   ByRef ChannelPresetItems As ALE.Library.ChannelPreset(), _
                   ByVal TransceiverID As Integer, _
                   ByVal ConnectionString As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        m_ChannelPresetItems = ChannelPresetItems
        m_ConnectionString = ConnectionString
        m_ChannelPreset = ALE.Library.ChannelPreset.NewChannelPreset(TransceiverID, ConnectionString)
        ReferenceChannelPreset.CopyMembers(m_ChannelPreset)

    End Sub

#End Region

#Region " Bind and Populate GUI "

    ''' <summary>
    ''' The order here matters: items must be in edit mode and the difference flags final before
    ''' DataBindGUI and PopulateGUI read them.
    ''' </summary>
    Private Sub FormChannelPreset_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Change window text
        Me.Text = "Channel Preset"

        'Begin editing the relevant ChannelPresetItems and find which fields may differ
        Dim ChannelPresetItem As ALE.Library.ChannelPreset

        For Each ChannelPresetItem In m_ChannelPresetItems
            ' Starts an edit on each item. It is matched by ApplyEdit before Save in btnOK_Click
            ' and by CancelEdit in the Closing handler.
            ChannelPresetItem.BeginEdit()
            ' For example, if two items have ChannelID 3 and 5 and the working preset was seeded
            ' from the first, the item with 5 fails Equals and the channel field is treated as
            ' differing.
            If Not ChannelPresetItem.ChannelID.Equals(m_ChannelPreset.ChannelID) Then
                m_ChannelPresetNumbers_Differ = True
            End If
            If Not ChannelPresetItem.Sounding.Equals(m_ChannelPreset.Sounding) Then
                m_Soundings_Differ = True
            End If
            If Not ChannelPresetItem.SoundingAddressID.Equals(m_ChannelPreset.SoundingAddressID) Then
                m_SoundingAddresses_Differ = True
            End If
            If Not ChannelPresetItem.SoundingInterval.Equals(m_ChannelPreset.SoundingInterval) Then
                m_SoundingIntervals_Differ = True
            End If
            If Not ChannelPresetItem.NextSound.Equals(m_ChannelPreset.NextSound) Then
                m_NextSounds_Differ = True
            End If
            If Not ChannelPresetItem.AutomaticResponse.Equals(m_ChannelPreset.AutomaticResponse) Then
                m_AutomaticResponses_Differ = True
            End If
        Next

        ' Binding first matters. Assigning a DataSource makes the combo select an entry and fire
        ' SelectedIndexChanged, which activates the field; PopulateGUI then runs afterwards and
        ' deactivates the fields that differ.
        DataBindGUI()
        PopulateGUI()

    End Sub

    ''' <summary>
    ''' Load begins edits on whatever array is held when the form loads, and Closing cancels edits
    ''' on whatever array is held when it closes. A replacement therefore takes full effect only if
    ''' it is set before the form is shown.
    ''' </summary>
    Public Property ChannelPresetCollection() As ALE.Library.ChannelPreset()
        Get
            Return m_ChannelPresetItems
        End Get
        Set(ByVal Value As ALE.Library.ChannelPreset())
            m_ChannelPresetItems = Value
        End Set
    End Property

    ''' <summary>
    ''' Each part is set by SelectedIndex, so the value lands on the matching item only when that
    ''' combo's list starts at 0, as the minute and second lists do.
    ''' </summary>
    Private Sub UpdateNextSoundGUI(ByVal sender As Object, ByVal NextSound As ALE.Library.Util.Time)
        cboNextSound_hours.SelectedIndex = NextSound.Hours
        cboNextSound_minutes.SelectedIndex = NextSound.Minutes
        cboNextSound_seconds.SelectedIndex = NextSound.Seconds
    End Sub

    ''' <summary>
    ''' Clamps the interval to 1 through 86400 seconds. For example, a total of 90000 seconds
    ''' becomes 86400, and zero becomes 1.
    ''' </summary>
    Private Function CropSoundingInterval(ByVal SoundingInterval As ALE.Library.Util.Time) As ALE.Library.Util.Time

        Dim temp As Integer = SoundingInterval.ToSecondsPastMidnight
        If temp > 86400 Then
            temp = 86400
        ElseIf temp < 1 Then
            temp = 1
        End If
        Return New ALE.Library.Util.Time(temp)

    End Function

    ''' <summary>
    ''' Clamps the next-sound time to 0 through 86399 seconds, so a total of 86400 seconds becomes
    ''' 86399.
    ''' </summary>
    Private Function CropNextSound(ByVal NextSound As ALE.Library.Util.Time) As ALE.Library.Util.Time

        Dim temp As Integer = NextSound.ToSecondsPastMidnight
        If temp > 86399 Then
            temp = 86399
        ElseIf temp < 0 Then
            temp = 0
        End If
        Return New ALE.Library.Util.Time(temp)

    End Function

    ''' <summary>
    ''' This checks only that the text parses as an integer: "07" and "-3" pass, while "" and "ab"
    ''' fail. Out-of-range totals are handled later by the crop functions.
    ''' </summary>
    Private Function IsValidTimePart(ByVal Text As String) As Boolean
        Dim Value As Integer
        Return Integer.TryParse(Text, Value)
    End Function

    ''' <summary>
    ''' An active field is painted in the system Window colour, and a deactivated one in the Control
    ''' colour, so the user can see which fields OK will apply.
    ''' </summary>
    Private Function ActivatedControlSystemColor() As Color
        Return Color.FromKnownColor(KnownColor.Window)
    End Function

    Private Function DeActivatedControlSystemColor() As Color
        Return Color.FromKnownColor(KnownColor.Control)
    End Function

    ''' <summary>
    ''' Each Activate/Deactivate pair keeps the back colour and the field-active flag in step, so
    ''' what the user sees matches what OK applies.
    ''' </summary>
    Private Sub ActivateChannelPresetNumber()
        cboChannelPresetNumber.BackColor = ActivatedControlSystemColor()
        m_ChannelPresetNumber_FieldActive = True
    End Sub

    Private Sub DeactivateChannelPresetNumber()
        cboChannelPresetNumber.BackColor = DeActivatedControlSystemColor()
        m_ChannelPresetNumber_FieldActive = False
    End Sub

    Private Sub ActivateSounding()
        cboSounding.BackColor = ActivatedControlSystemColor()
        m_Sounding_FieldActive = True
    End Sub

    Private Sub DeactivateSounding()
        cboSounding.BackColor = DeActivatedControlSystemColor()
        m_Sounding_FieldActive = False
    End Sub

    Private Sub ActivateSoundingAddress()
        cboSoundingAddress.BackColor = ActivatedControlSystemColor()
        m_SoundingAddress_FieldActive = True
    End Sub

    Private Sub DeactivateSoundingAddress()
        cboSoundingAddress.BackColor = DeActivatedControlSystemColor()
        m_SoundingAddress_FieldActive = False
    End Sub

    Private Sub ActivateSoundingInterval()
        cboSoundingInterval_hours.BackColor = ActivatedControlSystemColor()
        cboSoundingInterval_minutes.BackColor = ActivatedControlSystemColor()
        cboSoundingInterval_seconds.BackColor = ActivatedControlSystemColor()
        m_SoundingInterval_FieldActive = True
    End Sub

    Private Sub DeactivateSoundingInterval()
        cboSoundingInterval_hours.BackColor = DeActivatedControlSystemColor()
        cboSoundingInterval_minutes.BackColor = DeActivatedControlSystemColor()
        cboSoundingInterval_seconds.BackColor = DeActivatedControlSystemColor()
        m_SoundingInterval_FieldActive = False
    End Sub

    Private Sub ActivateNextSound()
        cboNextSound_hours.BackColor = ActivatedControlSystemColor()
        cboNextSound_minutes.BackColor = ActivatedControlSystemColor()
        cboNextSound_seconds.BackColor = ActivatedControlSystemColor()
        m_NextSound_FieldActive = True
    End Sub

    Private Sub DeactivateNextSound()
        cboNextSound_hours.BackColor = DeActivatedControlSystemColor()
        cboNextSound_minutes.BackColor = DeActivatedControlSystemColor()
        cboNextSound_seconds.BackColor = DeActivatedControlSystemColor()
        m_NextSound_FieldActive = False
    End Sub

    Private Sub ActivateAutomaticResponse()
        cboAutomaticResponse.BackColor = ActivatedControlSystemColor()
        m_AutomaticResponse_FieldActive = True
    End Sub

    Private Sub DeactivateAutomaticResponse()
        cboAutomaticResponse.BackColor = DeActivatedControlSystemColor()
        m_AutomaticResponse_FieldActive = False
    End Sub

    ''' <summary>
    ''' Any pick, including the one made when the DataSource is assigned, marks the field as to be
    ''' applied.
    ''' </summary>
    Private Sub cboChannelPresetNumber_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboChannelPresetNumber.SelectedIndexChanged
        ActivateChannelPresetNumber()
    End Sub

    Private Sub cboSounding_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSounding.SelectedIndexChanged
        ActivateSounding()
    End Sub

    Private Sub cboSoundingAddress_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSoundingAddress.SelectedIndexChanged
        ActivateSoundingAddress()
    End Sub

    ''' <summary>
    ''' The first change to one part of an inactive interval activates the field and loads the other
    ''' two parts from the working preset. Activating first means the SelectedIndex changes below
    ''' re-enter these handlers with the flag already True, so they do nothing.
    ''' </summary>
    Private Sub cboSoundingInterval_hours_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSoundingInterval_hours.SelectedIndexChanged
        If m_SoundingInterval_FieldActive = False Then
            ActivateSoundingInterval()
            Dim SoundingInterval As New ALE.Library.Util.Time(m_ChannelPreset.SoundingInterval)
            cboSoundingInterval_minutes.SelectedIndex = SoundingInterval.Minutes
            cboSoundingInterval_seconds.SelectedIndex = SoundingInterval.Seconds
        End If
    End Sub

    Private Sub cboSoundingInterval_minutes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSoundingInterval_minutes.SelectedIndexChanged
        If m_SoundingInterval_FieldActive = False Then
            ActivateSoundingInterval()
            Dim SoundingInterval As New ALE.Library.Util.Time(m_ChannelPreset.SoundingInterval)
            cboSoundingInterval_hours.SelectedIndex = SoundingInterval.Hours
            cboSoundingInterval_seconds.SelectedIndex = SoundingInterval.Seconds
        End If
    End Sub

    Private Sub cboSoundingInterval_seconds_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSoundingInterval_seconds.SelectedIndexChanged
        If m_SoundingInterval_FieldActive = False Then
            ActivateSoundingInterval()
            Dim SoundingInterval As New ALE.Library.Util.Time(m_ChannelPreset.SoundingInterval)
            cboSoundingInterval_hours.SelectedIndex = SoundingInterval.Hours
            cboSoundingInterval_minutes.SelectedIndex = SoundingInterval.Minutes
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the interval handlers. The first edit to any part activates NextSound,
    ''' and the two untouched parts are filled from the working preset's NextSound.
    ''' </summary>
    Private Sub cboNextSound_hours_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNextSound_hours.SelectedIndexChanged
        If m_NextSound_FieldActive = False Then
            ActivateNextSound()
            Dim NextSound As New ALE.Library.Util.Time(m_ChannelPreset.NextSound)
            cboNextSound_minutes.SelectedIndex = NextSound.Minutes
            cboNextSound_seconds.SelectedIndex = NextSound.Seconds
        End If
    End Sub

    Private Sub cboNextSound_minutes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNextSound_minutes.SelectedIndexChanged
        If m_NextSound_FieldActive = False Then
            ActivateNextSound()
            Dim NextSound As New ALE.Library.Util.Time(m_ChannelPreset.NextSound)
            cboNextSound_hours.SelectedIndex = NextSound.Hours
            cboNextSound_seconds.SelectedIndex = NextSound.Seconds
        End If
    End Sub

    Private Sub cboNextSound_seconds_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNextSound_seconds.SelectedIndexChanged
        If m_NextSound_FieldActive = False Then
            ActivateNextSound()
            Dim NextSound As New ALE.Library.Util.Time(m_ChannelPreset.NextSound)
            cboNextSound_hours.SelectedIndex = NextSound.Hours
            cboNextSound_minutes.SelectedIndex = NextSound.Minutes
        End If
    End Sub

    Private Sub cboAutomaticResponse_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAutomaticResponse.SelectedIndexChanged
        ActivateAutomaticResponse()
    End Sub

    ''' <summary>
    ''' Both combos bind SelectedValue to an ID on the working preset, so picks land there and reach
    ''' the items only through OK's copy loop.
    ''' </summary>
    Private Sub DataBindGUI()

        'Channel preset number
        If m_ChannelPresetNumbers_Differ Then
            ' When items disagree, the working preset's channel is replaced with -1 before
            ' binding, so the combo is not given the seeding preset's channel.
            m_ChannelPreset.ChannelID = -1
        End If
        ' The channel list uses the working preset's own TransceiverID and ConnectionString
        ' properties, while the address list below uses the stored connection string.
        Dim ChannelList As ALE.Library.ChannelList = ALE.Library.ChannelList.GetChannelList(m_ChannelPreset.TransceiverID, _
                                                                                            m_ChannelPreset.ConnectionString)
        cboChannelPresetNumber.DataSource = ChannelList
        cboChannelPresetNumber.DisplayMember = "ChannelNumber"
        cboChannelPresetNumber.ValueMember = "ID"
        ' DataSource is assigned before this binding so that SelectedValue can resolve against the
        ' list's ID member. A pick is written back as it is made (as .NET writes back only a changed
        ' value), so an empty combo never fails validation and the dialog can close.
        cboChannelPresetNumber.DataBindings.Add("SelectedValue", m_ChannelPreset, "ChannelID", True, DataSourceUpdateMode.OnPropertyChanged)

        'Sounding address
        If m_SoundingAddresses_Differ Then
            ' A new Guid matches no address ID, so the bound combo finds no entry for the
            ' differing sounding address.
            m_ChannelPreset.SoundingAddressID = System.Guid.NewGuid
        End If
        Dim AddressList As ALE.Library.AddressList = ALE.Library.AddressList.GetSelfAddressList(m_ChannelPreset.TransceiverID, m_ConnectionString)
        cboSoundingAddress.DataSource = AddressList
        cboSoundingAddress.DisplayMember = "AddressAlias"
        cboSoundingAddress.ValueMember = "ID"
        ' This is bound the same way as the channel combo, with the list's ID member as the value
        ' written to SoundingAddressID.
        cboSoundingAddress.DataBindings.Add("SelectedValue", m_ChannelPreset, "SoundingAddressID", True, DataSourceUpdateMode.OnPropertyChanged)

    End Sub

    Private Sub PopulateGUI()

        Const i_Hour_Min As Integer = 1, _
              i_Hour_Max As Integer = 24, _
              i_Minute_Min As Integer = 0, _
              i_Minute_Max As Integer = 59, _
              i_Second_Min As Integer = 0, _
              i_Second_Max As Integer = 59

        Dim i As Integer

        'Channel preset number
        If m_ChannelPresetNumbers_Differ Then
            'leave the combo box present its blank value
            DeactivateChannelPresetNumber()
        Else
            'grab value
            ActivateChannelPresetNumber()
        End If

        'Sounding
        If m_Soundings_Differ Then
            'leave the combo box present its blank value
            DeactivateSounding()
        Else
            'grab value
            Select Case m_ChannelPreset.Sounding
                ' The index mapping is 0 for Disable and 1 for Enable. It must match the mapping
                ' in btnOK_Click, and any other stored value leaves the field inactive.
                Case ALE.Library.ChannelPreset.SoundingEnum.Disable
                    cboSounding.SelectedIndex = 0
                    ActivateSounding()
                Case ALE.Library.ChannelPreset.SoundingEnum.Enable
                    cboSounding.SelectedIndex = 1
                    ActivateSounding()
                Case Else
                    DeactivateSounding()
            End Select
        End If

        'Sounding address
        If m_SoundingAddresses_Differ Then
            'leave the combo box present its blank value
            DeactivateSoundingAddress()
        Else
            'grab value
            ActivateSoundingAddress()
        End If

        ' Adding one to the maxima gives 60, so the loops below add the items 0 through 59.
        Dim i_Limit_Min As Integer = i_Minute_Max + 1 'actual limit
        Dim i_Limit_Sec As Integer = i_Second_Max + 1 'actual limit
        ' These bounds are the same 1 and 86400 seconds that CropSoundingInterval clamps to. The
        ' hour list runs from the hour of the minimum to the hour of the maximum.
        Dim MinSoundingInterval As ALE.Library.Util.Time = New ALE.Library.Util.Time(1)
        Dim MaxSoundingInterval As ALE.Library.Util.Time = New ALE.Library.Util.Time(86400)
        For i = MinSoundingInterval.Hours To MaxSoundingInterval.Hours
            cboSoundingInterval_hours.Items.Add(i)
        Next
        For i = 0 To i_Limit_Min - 1
            cboSoundingInterval_minutes.Items.Add(i)
        Next
        For i = 0 To i_Limit_Sec - 1
            cboSoundingInterval_seconds.Items.Add(i)
        Next

        ' These bounds match CropNextSound's 0 to 86399 seconds. The hour list runs from the hour
        ' of the first to the hour of the last.
        Dim MinNextSound As ALE.Library.Util.Time = New ALE.Library.Util.Time(0)
        Dim MaxNextSound As ALE.Library.Util.Time = New ALE.Library.Util.Time(86399)
        For i = MinNextSound.Hours To MaxNextSound.Hours
            cboNextSound_hours.Items.Add(i)
        Next
        For i = 0 To i_Limit_Min - 1
            cboNextSound_minutes.Items.Add(i)
        Next
        For i = 0 To i_Limit_Sec - 1
            cboNextSound_seconds.Items.Add(i)
        Next

        'Sounding interval
        If m_SoundingIntervals_Differ Then
            'leave the combo box present its blank value
            DeactivateSoundingInterval()
        Else
            'grab value
            ActivateSoundingInterval()
            ' The field was activated just before, so the SelectedIndexChanged events these
            ' assignments raise do not reload the other parts.
            Dim SoundingInterval As New ALE.Library.Util.Time(m_ChannelPreset.SoundingInterval)
            cboSoundingInterval_hours.SelectedIndex = SoundingInterval.Hours
            cboSoundingInterval_minutes.SelectedIndex = SoundingInterval.Minutes
            cboSoundingInterval_seconds.SelectedIndex = SoundingInterval.Seconds
        End If

        'Next sound
        If m_NextSounds_Differ Then
            'leave the combo box present its blank value
            DeactivateNextSound()
        Else
            'grab value
            ActivateNextSound()
            ' This uses the same pattern as the interval above, with the flag already True before
            ' the three part indexes are set from the stored seconds value.
            Dim NextSound As New ALE.Library.Util.Time(m_ChannelPreset.NextSound)
            cboNextSound_hours.SelectedIndex = NextSound.Hours
            cboNextSound_minutes.SelectedIndex = NextSound.Minutes
            cboNextSound_seconds.SelectedIndex = NextSound.Seconds
        End If

        'Automatic Response
        If m_AutomaticResponses_Differ Then
            'leave the combo box present its blank value
            DeactivateAutomaticResponse()
        Else
            'grab value
            Select Case m_ChannelPreset.AutomaticResponse
                ' The index mapping is 0 for NormalRxTxMode and 1 for BlockAutomaticTransmissions,
                ' matching btnOK_Click. Any other stored value leaves the field inactive.
                Case ALE.Library.ChannelPreset.AutomaticResponseEnum.NormalRxTxMode
                    ActivateAutomaticResponse()
                    cboAutomaticResponse.SelectedIndex = 0
                Case ALE.Library.ChannelPreset.AutomaticResponseEnum.BlockAutomaticTransmissions
                    ActivateAutomaticResponse()
                    cboAutomaticResponse.SelectedIndex = 1
                Case Else
                    DeactivateAutomaticResponse()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' This runs on every close, including the one at the end of btnOK_Click after items have been
    ''' applied and saved.
    ''' </summary>
    Private Sub FormChannelPreset_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Cancel all edits
        Dim ChannelPresetItem As ALE.Library.ChannelPreset
        For Each ChannelPresetItem In m_ChannelPresetItems
            ChannelPresetItem.CancelEdit()
        Next

    End Sub

#End Region

#Region " Button Click "
    ''' <summary>
    ''' Nothing is written here; the Closing handler cancels the edits begun in Load.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' All checks run first, and any failure returns with nothing written. Values then go to the
    ''' working preset, and from there, only for active fields, to each item.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        'Check for valid filling
        Dim ErrorMessage As String
        Const cst_header As String = "Invalid data"

        'channel preset number
        If m_ChannelPresetNumber_FieldActive AndAlso (cboChannelPresetNumber.SelectedIndex = -1) Then
            ' Messages accumulate with CR/LF separators. ErrorMessage starts as Nothing, and VB's
            ' &= treats that as an empty string.
            ErrorMessage &= " - Select a Channel Preset Number" & Chr(13) & Chr(10)
        End If

        'sounding address
        If m_SoundingAddress_FieldActive AndAlso (cboSoundingAddress.SelectedIndex = -1) Then
            ErrorMessage &= " - Select a Sounding Address" & Chr(13) & Chr(10)
        End If

        'sounding interval
        If m_SoundingInterval_FieldActive AndAlso Not (IsValidTimePart(cboSoundingInterval_hours.Text) AndAlso IsValidTimePart(cboSoundingInterval_minutes.Text) AndAlso IsValidTimePart(cboSoundingInterval_seconds.Text)) Then
            ErrorMessage &= " - Enter a valid Sounding Interval" & Chr(13) & Chr(10)
        End If

        'next sound
        If m_NextSound_FieldActive AndAlso Not (IsValidTimePart(cboNextSound_hours.Text) AndAlso IsValidTimePart(cboNextSound_minutes.Text) AndAlso IsValidTimePart(cboNextSound_seconds.Text)) Then
            ErrorMessage &= " - Enter a valid Next Sound" & Chr(13) & Chr(10)
        End If

        ' VB string comparison treats Nothing as equal to String.Empty, so this branch runs only
        ' when at least one message was added. The dialog then stays open.
        If ErrorMessage <> String.Empty Then
            MessageBox.Show(Me, ErrorMessage, cst_header, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'Sounding
        If m_Sounding_FieldActive Then
            ' An index of -1 matches neither case, so the working preset keeps its Sounding value.
            Select Case cboSounding.SelectedIndex
                Case 0
                    m_ChannelPreset.Sounding = ALE.Library.ChannelPreset.SoundingEnum.Disable
                Case 1
                    m_ChannelPreset.Sounding = ALE.Library.ChannelPreset.SoundingEnum.Enable
            End Select
        End If

        'Sounding interval
        If m_SoundingInterval_FieldActive Then
            Dim SoundingInterval As ALE.Library.Util.Time
            ' CInt cannot fail here because validation passed. The crop then forces the range, so
            ' a typed total of zero seconds is stored as 1.
            SoundingInterval = CropSoundingInterval(New ALE.Library.Util.Time(CInt(cboSoundingInterval_hours.Text), CInt(cboSoundingInterval_minutes.Text), CInt(cboSoundingInterval_seconds.Text)))
            ' The interval is stored on the preset as a whole number of seconds.
            m_ChannelPreset.SoundingInterval = SoundingInterval.ToSecondsPastMidnight
        End If

        'Next sound
        If m_NextSound_FieldActive Then
            Dim NextSound As ALE.Library.Util.Time
            ' As with the interval, the three parts are combined and clamped, here to 0 through
            ' 86399 seconds.
            NextSound = CropNextSound(New ALE.Library.Util.Time(CInt(cboNextSound_hours.Text), CInt(cboNextSound_minutes.Text), CInt(cboNextSound_seconds.Text)))
            m_ChannelPreset.NextSound = NextSound.ToSecondsPastMidnight
        End If

        'Automatic response
        If m_AutomaticResponse_FieldActive Then
            ' An index of -1 leaves the working preset's AutomaticResponse unchanged.
            Select Case cboAutomaticResponse.SelectedIndex
                Case 0
                    m_ChannelPreset.AutomaticResponse = ALE.Library.ChannelPreset.AutomaticResponseEnum.NormalRxTxMode
                Case 1
                    m_ChannelPreset.AutomaticResponse = ALE.Library.ChannelPreset.AutomaticResponseEnum.BlockAutomaticTransmissions
            End Select
        End If

        'Copy members
        Try
            Dim cp_temp As ALE.Library.ChannelPreset
            ' Only active fields are copied, so a field that differed and was never touched keeps
            ' each item's own value. Channel and address come from the bindings rather than from
            ' the controls.
            For Each cp_temp In m_ChannelPresetItems
                If m_ChannelPresetNumber_FieldActive Then
                    cp_temp.ChannelID = m_ChannelPreset.ChannelID
                End If
                If m_Sounding_FieldActive Then
                    cp_temp.Sounding = m_ChannelPreset.Sounding
                End If
                If m_SoundingAddress_FieldActive Then
                    cp_temp.SoundingAddressID = m_ChannelPreset.SoundingAddressID
                End If
                If m_SoundingInterval_FieldActive Then
                    cp_temp.SoundingInterval = m_ChannelPreset.SoundingInterval
                End If
                If m_NextSound_FieldActive Then
                    cp_temp.NextSound = m_ChannelPreset.NextSound
                End If
                If m_AutomaticResponse_FieldActive Then
                    cp_temp.AutomaticResponse = m_ChannelPreset.AutomaticResponse
                End If
                ' Only items that changed are applied and saved, so untouched items raise no
                ' event.
                If cp_temp.IsDirty Then

                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                    ' Commits the edit begun in Load before saving.
                    cp_temp.ApplyEdit()
                    ' The returned object is assigned only to the loop variable, and the event
                    ' reads its TransceiverID.
                    cp_temp = CType(cp_temp.Save, ALE.Library.ChannelPreset)

                    RaiseEvent ALEChannelChanged(cp_temp.TransceiverID)

                    System.Windows.Forms.Cursor.Current = Cursors.Default

                End If
            Next

        Catch oExc As Exception

            ' An exception ends the loop, so later items are neither copied nor saved. The wait
            ' cursor is reset here because the normal reset line was skipped.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(oExc.ToString)

        End Try

        ' Runs after success and after a caught exception alike. Closing then calls CancelEdit on
        ' every item.
        Me.Close()

    End Sub

#End Region

End Class
