' Holds transceiver settings items for data binding, each item wrapping one row of a data set read
' through the DAL. A Get method loads that data set and fills the list. Create, Update and Undo
' then work on the same data set, so Create and Undo need a Get first. Create adds a row and item
' with default values, Update sends the data set back and keeps what returns, and Undo restores
' deleted rows and drops added ones. Inserts and removals reach bound controls through
' ListChanged.
Imports System.ComponentModel
Imports Eltera.Constants

Namespace BLL.TransceiverSettings
''' <summary>
''' CollectionBase keeps the items in List and calls the On...Complete hooks below, so every Add,
''' Remove and Clear raises a ListChanged notice.
''' </summary>
Public Class TransceiverSettingsInfoCollection
    Inherits CollectionBase
    Implements System.ComponentModel.IBindingList

    ''' <summary>
    ''' Table name looked up in every data set the DAL returns.
    ''' </summary>
    Private Const TABLE_NAME As String = "TransceiverSettings"

    Private m_ConnString As String = String.Empty
    ''' <summary>
    ''' Shared by the Get methods, Create, Update and Undo. It is Nothing until a Get or Update
    ''' assigns it, and each item holds one of its rows.
    ''' </summary>
    Private m_ds As DataSet

#Region " Constructor/cleanup "

    ''' <summary>
    ''' Stores the connection string only; nothing is read until a Get method runs.
    ''' </summary>
    Public Sub New(ByRef ConnString As String)
        m_ConnString = ConnString
    End Sub

#End Region

#Region " TransceiverSettings Changed "

    ''' <summary>
    ''' Called with an item whose values changed. IndexOf gives its position, or -1 if the item is
    ''' not in this list, and that index goes into an ItemChanged notice.
    ''' </summary>
    Public Sub TransceiverSettingsChanged(ByVal TransceiverSettingItem As TransceiverSettingsInfo)
        Dim itemIndex As Integer = Me.List.IndexOf(TransceiverSettingItem)
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, itemIndex))
    End Sub

#End Region

#Region " Get TransceiverSettings data from DB "

    ''' <summary>
    ''' Replaces m_ds with all entries and wraps each row in a new item. The list is not cleared
    ''' first, so items from an earlier load stay and keep rows of the earlier data set.
    ''' </summary>
    Public Sub GetAllTransceiverSettingEntries()
        Dim r As DataRow
        Dim dt As New DAL.DTransceiverSettings(m_ConnString)
        m_ds = dt.SelectAllTransceiverSettingEntries()

        For Each r In m_ds.Tables(TABLE_NAME).Rows
            Me.Add(New TransceiverSettingsInfo(Me, r))
        Next
    End Sub


    ''' <summary>
    ''' Works like the method above for one transceiver. If the table comes back with no rows,
    ''' nothing is added, but m_ds is still replaced.
    ''' </summary>
    Public Sub GetTransceiverSettingEntry(ByVal TransceiverID As Integer)
        Dim r As DataRow
        Dim dt As New DAL.DTransceiverSettings(m_ConnString)
        m_ds = dt.SelectTransceiverSettingEntry(TransceiverID)

        For Each r In m_ds.Tables(TABLE_NAME).Rows
            Me.Add(New TransceiverSettingsInfo(Me, r))
        Next
    End Sub

#End Region

#Region " Add new TransceiverSettings object "

    ' Create new transceiver settings object
    Public Function Create() As TransceiverSettingsInfo
        ' The row goes into the table before it is wrapped, so its state is Added, and Undo can
        ' later find and drop it.
        Dim r As DataRow
        r = m_ds.Tables(TABLE_NAME).NewRow
        m_ds.Tables(TABLE_NAME).Rows.Add(r)

        Dim TransceiverSettingItem As New TransceiverSettingsInfo(Me, r)
        Me.Add(TransceiverSettingItem)

        ' Defaults are set after Add, so the ItemAdded notice goes out while the item still holds
        ' the new row's empty values.
        SetDefaultValues(TransceiverSettingItem)

        Return TransceiverSettingItem
    End Function

#End Region

#Region " Update to DB "

    Public Sub Update()
        Dim dt As New DAL.DTransceiverSettings(m_ConnString)

        ' m_ds becomes the data set the DAL returns. The items keep the rows they were built on.
        m_ds = dt.UpdateTransceiverSettingEntries(m_ds)
    End Sub

#End Region

#Region " UndoChanges "

    ''' <summary>
    ''' Restores deleted rows and removes added ones. Modified rows are left as they are. The three
    ''' steps must run in this order.
    ''' </summary>
    Public Sub Undo()
        Dim dr As DataRow
        Dim TransceiverSettingItem As TransceiverSettingsInfo

        ' Select returns the deleted rows of m_ds itself, so the restored rows and the items
        ' wrapping them belong to m_ds.
        Dim deletedRows As DataRow() = m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Deleted)
        ' Each restored row gets a new item, because the list no longer holds one for it.
        If Not deletedRows Is Nothing Then
            For Each dr In deletedRows
                ' RejectChanges on a deleted row returns it to its original values and Unchanged
                ' state.
                dr.RejectChanges()
                Me.Add(New TransceiverSettingsInfo(Me, dr))
            Next
        End If

        ' Walks backwards so that removing an item does not shift indexes still to be visited.
        ' With 3 items, removing index 2 leaves 1 and 0 where they were.
        For i As Integer = Me.Count - 1 To 0 Step -1
            TransceiverSettingItem = Me.Item(i)
            ' Only items built by Create still have Added rows.
            If TransceiverSettingItem.RowStatus = DataRowState.Added Then
                Me.Remove(TransceiverSettingItem)
            End If
        Next

        ' Rejecting an Added row takes it out of the table, so this runs only after the loop above
        ' has dropped its items while their rows still read Added.
        For Each dr In m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Added)
            dr.RejectChanges()
        Next
    End Sub

#End Region

#Region " Property - Collection Item "

    Default Public ReadOnly Property Item(ByVal index As Integer) As TransceiverSettingsInfo
        Get
            ' Casts the stored object. An index outside 0 to Count - 1 throws from the underlying
            ' list.
            Return CType(List.Item(index), TransceiverSettingsInfo)
        End Get
    End Property

#End Region

#Region " Add/Remove "

    ''' <summary>
    ''' Goes through List so that OnInsertComplete hooks RemoveMe and raises ItemAdded.
    ''' </summary>
    Public Sub Add(ByVal LineItem As TransceiverSettingsInfo)
        List.Add(LineItem)
    End Sub

    Public Sub Remove(ByVal LineItem As TransceiverSettingsInfo)
        List.Remove(LineItem)
    End Sub

    ''' <summary>
    ''' Handler for an item's RemoveMe event, wired in OnInsertComplete. The removal raises
    ''' ItemDeleted like any other.
    ''' </summary>
    Private Sub RemoveChild(ByVal Child As TransceiverSettingsInfo)
        Me.List.Remove(Child)
    End Sub

#End Region

#Region " Set Default Values "

    ''' <summary>
    ''' Most settings take the member numbered 0 or False. The others are MicFunction Channel (1),
    ''' ExternalAlarmType Intermittent (1), ScanDwell and SelcallPreamble of 1, and noise reduction
    ''' on.
    ''' </summary>
    Private Sub SetDefaultValues(ByVal t As TransceiverSettingsInfo)

        t.IsSecureModeEnabled = False
        t.SSLMute = SSLMuteEnum.Low
        t.MuteState = MuteStateEnum.MuteOff
        t.SelAudioInTx = SelAudioInTxEnum.Low
        t.AudioBW = AudioBWEnum._1K5
        t.LineOutLevel = LineOutLevelEnum.Minus_6
        t.LineInLevel = LineInLevelEnum.Minus_24
        t.TXPower = TxPowerEnum._10Watt
        t.NoiseBlanker = False
        t.SpecialModes = SpecialModesEnum.Standard_Mode
        t.IsScanningEnabled = False
        t.IsSelcallAllLockEnabled = False
        t.IsSelcallGroupLockEnabled = False
        t.IsSelcallSubGroupLockEnabled = False
        t.IsOptionalIfFilterFitted = False
        t.IsOptionalIfFilterWide = False
        t.IsPreampEnabled = False
        t.BackLightLevel = BacklightLevelEnum.Low
        t.BackLightTimeout = BacklightTimeoutEnum.Off
        t.ScanTable = 0
        t.IsAFSKModeEnabled = False
        t.IsPTTOverNoiseEnabled = False
        t.IsALEEnabled = False
        t.IsAntenna2Enabled = False
        t.IsEmergencySelcallsEnabled = False
        t.IsOEMPrivacyKeyEnabled = False
        t.MicFunction = MicFunctionEnum.Channel
        t.IsRS232OutEnabled = False
        t.BeepState = BeepStateEnum.Low
        t.IsGPSFitted = False
        t.IsGPSEnabled = False
        t.PTT_Timeout = 0
        t.RxConfiguration = RxConfigurationEnum.Local
        t.TxConfiguration = TxConfigurationEnum.Local
        t.IsTxProgrammingEnabled = False
        t.IsPreProgrammedEnabled = False
        t.AntennaType = AntennaTypeEnum.BaseStation
        t.ClarifyLimit = ClarifyLimitEnum.Fixed
        t.IsExternalAlarmEnabled = False
        t.ExternalAlarmType = ExternalAlarmTypeEnum.Intermittent
        t.IsRS232ControlEnabled = False

        t.USBLockState = Enumerations.LockEnum.Unlocked
        t.LSBLockState = Enumerations.LockEnum.Unlocked
        t.AMLockState = Enumerations.LockEnum.Unlocked
        t.CWLockState = Enumerations.LockEnum.Unlocked
        t.FSKLockState = Enumerations.LockEnum.Unlocked
        t.SSLMuteLockState = Enumerations.LockEnum.Unlocked
        t.AudioMuteLockState = Enumerations.LockEnum.Unlocked
        t.SelcallMuteLockState = Enumerations.LockEnum.Unlocked

        t.ScanRate = ScanRateEnum._200
        t.ScanDwell = 1
        t.SelcallPreamble = 1
        t.ScanResume = ScanResumeEnum.Off
        t.IsPinEnabled = False
        t.IsLineAudioFollowsMute = False
        t.NoiseReductionLevel = NoiseReductionLevelEnum.Weak
        t.IsNoiseReductionEnabled = True

        t.ChannelKeyLockState = Enumerations.LockEnum.Unlocked
        t.ModeKeyLockState = Enumerations.LockEnum.Unlocked
        t.MuteKeyLockState = Enumerations.LockEnum.Unlocked
        t.ScanKeyLockState = Enumerations.LockEnum.Unlocked
        t.AlarmKeyLockState = Enumerations.LockEnum.Unlocked
        t.RxScrollLockState = Enumerations.LockEnum.Unlocked

    End Sub

#End Region

#Region " IBinding member "

    ''' <summary>
    ''' Raised by the collection hooks below and by TransceiverSettingsChanged.
    ''' </summary>
    Public Event ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Implements System.ComponentModel.IBindingList.ListChanged

    ''' <summary>
    ''' True tells bound controls to listen for ListChanged.
    ''' </summary>
    Public ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Bound controls may not add, edit or remove on their own. Changes come through Create, Add,
    ''' Remove and the items.
    ''' </summary>
    Public ReadOnly Property AllowNew() As Boolean Implements System.ComponentModel.IBindingList.AllowNew
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property AllowEdit() As Boolean Implements System.ComponentModel.IBindingList.AllowEdit
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property AllowRemove() As Boolean Implements System.ComponentModel.IBindingList.AllowRemove
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing to match AllowNew being False.
    ''' </summary>
    Public Function AddNew() As Object Implements System.ComponentModel.IBindingList.AddNew
        Return Nothing
    End Function

    ''' <summary>
    ''' Searching and sorting are reported as unsupported, so the index and sort members below do
    ''' nothing.
    ''' </summary>
    Public ReadOnly Property SupportsSearching() As Boolean Implements System.ComponentModel.IBindingList.SupportsSearching
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsSorting() As Boolean Implements System.ComponentModel.IBindingList.SupportsSorting
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsSorted() As Boolean Implements System.ComponentModel.IBindingList.IsSorted
        Get
            Return False
        End Get
    End Property

    Public Sub AddIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.AddIndex
    End Sub

    Public Sub ApplySort(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection) Implements System.ComponentModel.IBindingList.ApplySort
    End Sub

    ''' <summary>
    ''' With no Return, Find gives 0, the default Integer.
    ''' </summary>
    Public Function Find(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find
        ' not supported
    End Function

    Public Sub RemoveIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex
    End Sub

    Public Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort
    End Sub

    ''' <summary>
    ''' With no Return, this gives the default, Ascending.
    ''' </summary>
    Public ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
        Get
            ' not supported
        End Get
    End Property

    ''' <summary>
    ''' With no Return, this gives Nothing.
    ''' </summary>
    Public ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
        Get
            ' Not supported
        End Get
    End Property

#End Region

#Region " Collection events "

    ''' <summary>
    ''' Clear reports a Reset with index 0, so bound controls reread the whole list.
    ''' </summary>
    Protected Overrides Sub OnClearComplete()
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        ' Each inserted item gets its RemoveMe event wired to RemoveChild, so an item can take
        ' itself out of this list.
        AddHandler CType(value, TransceiverSettingsInfo).RemoveMe, AddressOf RemoveChild
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        ' The index is the position the item had before it was removed.
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
    End Sub


    ''' <summary>
    ''' Runs when an entry is replaced through List(index). The Item property is read-only and never
    ''' triggers it.
    ''' </summary>
    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
    End Sub

#End Region


End Class
End Namespace
