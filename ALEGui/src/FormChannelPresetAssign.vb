' Lets the user pick channels that are not yet in a preset map and assign them to it. On load, the
' form queries the unassigned channels, lists them and begins an edit on the map. While the user
' selects, the form shows the details of a single selected channel. OK assigns every selected
' channel, saves the map if it changed and raises an event with the transceiver ID. Cancel and
' closing roll the edit back.
Option Explicit On 

Imports ALE.Library
Imports System.ComponentModel
Imports CSLA

Public Class FormChannelPresetAssign

    Public Event ALEPresetMapChannelAssignmentChanged(ByVal TransceiverID As Integer)

    Private m_PresetMap As PresetMap
    ''' <summary>
    ''' Must be set before the form loads, because Load reads its IDs and connection string. After a
    ''' save it holds the object returned by Save.
    ''' </summary>
    Public Property PresetMap() As PresetMap
        Get
            Return Me.m_PresetMap
        End Get
        Set(ByVal Value As PresetMap)
            Me.m_PresetMap = Value
        End Set
    End Property

    Private Sub FormChannelPresetAssign_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only channels missing from this map are offered, looked up by transceiver ID, map ID and
        ' connection string.
        Dim channelPresets As ChannelPresetList = _
                ChannelPresetList.GetChannelsNotInPresetMap(Me.m_PresetMap.TransceiverID, Me.m_PresetMap.ID, Me.m_PresetMap.ConnectionString)
        Me.lstUnassignedChannels.BeginUpdate()
        Me.lstUnassignedChannels.Items.Clear()
        Me.lstUnassignedChannels.DisplayMember = "ChannelNumber"
        Dim i As Integer
        For i = 0 To channelPresets.Count - 1
            Me.lstUnassignedChannels.Items.Add(channelPresets(i))
        Next
        Me.lstUnassignedChannels.Tag = Me.PresetMap.ID
        Me.lstUnassignedChannels.EndUpdate()
        ' CSLA BeginEdit takes a snapshot of the map, so CancelEdit can later restore it.
        Me.m_PresetMap.BeginEdit()
        ' Selecting the first item raises SelectedIndexChanged, which enables OK and fills the
        ' detail labels.
        If channelPresets.Count > 0 Then Me.lstUnassignedChannels.SelectedIndex = 0
    End Sub

    Private Sub lstUnassignedChannels_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstUnassignedChannels.SelectedIndexChanged

        ' OK is enabled only when at least one item is selected, so btnOK_Click always has one or
        ' more items.
        If Me.lstUnassignedChannels.SelectedItems.Count > 0 Then
            Me.btnOK.Enabled = True
        Else
            Me.btnOK.Enabled = False
        End If

        ' Details appear only for exactly one selection. Each change reloads the Channel from the
        ' database by its ID.
        If Me.lstUnassignedChannels.SelectedItems.Count.Equals(1) Then
            Dim presetInfo As ChannelPresetList.ChannelPresetInfo = CType(Me.lstUnassignedChannels.SelectedItem, ChannelPresetList.ChannelPresetInfo)
            Dim selectedChannel As Channel = Channel.GetChannel(presetInfo.ChannelID, Me.m_PresetMap.ConnectionString)
            lblChannelNumber.Text = selectedChannel.ChannelNumber
            lblRxFreq.Text = Util.GetChannelFrequency(selectedChannel.RxFrequency)
            lblTxFreq.Text = Util.GetChannelFrequency(selectedChannel.TxFrequency)
            lblMode.Text = Util.GetChannelMode(selectedChannel.Mode)
            lblSelcallType.Text = Util.GetChannelSelcallType(selectedChannel.SelcallType)
            lblTxPower.Text = Util.GetChannelTxPower(selectedChannel.TxPower)
            lblPreProgrammed.Text = Util.GetChannelPreProgrammed(selectedChannel.Preprogrammed)
        Else
            lblChannelNumber.Text = String.Empty
            lblRxFreq.Text = String.Empty
            lblTxFreq.Text = String.Empty
            lblMode.Text = String.Empty
            lblSelcallType.Text = String.Empty
            lblTxPower.Text = String.Empty
            lblPreProgrammed.Text = String.Empty
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim selectedItems As ListBox.SelectedObjectCollection = Me.lstUnassignedChannels.SelectedItems
        Dim channelPresets(selectedItems.Count - 1) As ChannelPresetList.ChannelPresetInfo
        Dim i As Integer
        For i = 0 To selectedItems.Count - 1
            channelPresets(i) = CType(selectedItems(i), ChannelPresetList.ChannelPresetInfo)
        Next

        For i = 0 To channelPresets.Length - 1
            ' Each channel is assigned by its preset ID, which marks the map dirty if anything
            ' changed.
            Me.m_PresetMap.Assignments.Assign(channelPresets(i).ID, Me.m_PresetMap.ConnectionString)
        Next

        Try
            If Me.m_PresetMap.IsDirty Then
                Cursor.Current = Cursors.WaitCursor
                Me.m_PresetMap.ApplyEdit()
                ' Save returns a new object, so the field is replaced, and the event reports the
                ' saved map's transceiver ID.
                Me.m_PresetMap = CType(Me.m_PresetMap.Save, PresetMap)
                RaiseEvent ALEPresetMapChannelAssignmentChanged(Me.m_PresetMap.TransceiverID)
                Cursor.Current = Cursors.Default
            End If
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString)
        End Try

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.m_PresetMap.CancelEdit()
    End Sub

    Private Sub FormNetwork_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing also calls CancelEdit, including the close that follows OK.
        Me.m_PresetMap.CancelEdit()
    End Sub


End Class
