' Keeps menu lock entries loaded through the data layer as a list that a grid can bind to, with
' each entry built from one row of the "MenuLock" table in a DataSet the collection holds. One of
' the two load methods must run before Create, Update or Undo, because they all work on that
' DataSet. Update sends the whole DataSet to the data layer and keeps the one it returns, while
' Undo reverses added and deleted entries only in memory. Inserts, removals, clears and entry
' changes are all reported through ListChanged, and each inserted entry's RemoveMe event is wired
' to take it back out of the list.
Imports System.ComponentModel

Namespace BLL.MenuLock
Public Class MenuLockInfoCollection
Inherits CollectionBase
Implements IBindingList

    ''' <summary>
    ''' Looked up in every DataSet from the data layer; if that DataSet has no table of this name,
    ''' Tables returns Nothing and the row loops below throw.
    ''' </summary>
    Private Const TABLE_NAME As String = "MenuLock"
    Private m_ConnString As String = String.Empty
    ''' <summary>
    ''' Nothing until GetAllMenuLockEntries or GetMenuLockEntry runs, so Create and Undo need a load
    ''' first; replaced on each load and on Update.
    ''' </summary>
    Private m_ds As DataSet

    ''' <summary>
    ''' The connection string is only stored here and is passed to a new data-layer object on each
    ''' load or Update.
    ''' </summary>
    Public Sub New(ByRef ConnString As String)
        m_ConnString = ConnString
    End Sub

    ''' <summary>
    ''' Reports an entry's change to bound controls as ItemChanged at its current position; if the
    ''' entry is not in the list, IndexOf gives -1 and that value is passed on unchanged.
    ''' </summary>
    Public Sub MenuLockEntryChanged(ByVal menuLock As MenuLockInfo)
        Dim index As Integer = List.IndexOf(menuLock)
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
    End Sub

#Region "PUBLIC MEMBERS"
    Public Sub GetAllMenuLockEntries()
        '********************************************************************************
        '* Purpose:
        '*		Create a collection of MenuLockInfo objects retrieved  
        '*	   from the MenuLock table
        '* 
        '* Inputs:
        '*		None.
        '* Returns:
        '*		None.
        '********************************************************************************
        Dim dl As DAL.DMenuLockEntry = New DAL.DMenuLockEntry(m_ConnString)
        Dim dr As DataRow
        ' The list is not cleared first, so wrappers from this load are appended after any entries
        ' already present.
        m_ds = dl.SelectAllMenuLockEntries
        For Each dr In m_ds.Tables(TABLE_NAME).Rows
            ' Adding through Add makes CollectionBase call OnInsertComplete, which raises
            ' ItemAdded for each row and wires the entry's RemoveMe.
            Me.Add(New MenuLockInfo(Me, dr))
        Next
    End Sub

    Public Sub GetMenuLockEntry(ByVal TransceiverID As Integer)
        Dim dl As DAL.DMenuLockEntry = New DAL.DMenuLockEntry(m_ConnString)
        Dim dr As DataRow
        ' Works like the full load but takes only the rows the data layer returns for this
        ' transceiver, and it also appends to the list.
        m_ds = dl.SelectMenuLockEntry(TransceiverID)
        For Each dr In m_ds.Tables(TABLE_NAME).Rows
            Me.Add(New MenuLockInfo(Me, dr))
        Next
    End Sub

    Public Function Create() As MenuLockInfo
        ' Needs m_ds from an earlier load; with no load yet, m_ds is Nothing and this line throws.
        Dim dr As DataRow = m_ds.Tables(TABLE_NAME).NewRow
        Dim menuLock As MenuLockInfo
        ' The row goes into the table before it is wrapped, so its RowState is Added, which Undo
        ' uses to find and drop it.
        m_ds.Tables(TABLE_NAME).Rows.Add(dr)
        menuLock = New MenuLockInfo(Me, dr)
        Me.Add(menuLock)

        ' Defaults are applied after the entry is already in the list, so ItemAdded has been
        ' raised before these values are set.
        SetDefaultValues(menuLock)
        Return menuLock
    End Function

    Public Sub Update()
        Dim dl As DAL.DMenuLockEntry = New DAL.DMenuLockEntry(m_ConnString)
        ' All pending changes in the DataSet go to the data layer in one call, and later Create
        ' and Undo calls work on the DataSet it returns.
        m_ds = CType(dl.UpdateMenuLockEntries(m_ds), DataSet)
    End Sub

    Public Sub Undo()
        '*********************************************************************************************
        '* Purpose:
        '*     Rollback the changes made to the dataset.  This is only a local undo.  Need to
        '*  call the calling forms SET_CurrentRowIndex() after calling UNDO() to refresh the grid.
        '*********************************************************************************************

        ' Restore any rows marked for deletion
        Dim dr As DataRow
        ' Select returns the table's own rows marked deleted, not copies.
        Dim deletedRows As DataRow() = m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Deleted)
        ' Each restored row gets a new wrapper at the end of the list, so an entry can come back
        ' at a different position than before it was deleted.
        If deletedRows IsNot Nothing Then
            For Each dr In deletedRows
                ' RejectChanges returns a deleted row to its original values, making its data
                ' readable again before it is wrapped.
                dr.RejectChanges()
                'need to add this row back as a MenuLockInfo object
                Me.Add(New MenuLockInfo(Me, dr))
            Next
        End If

        'Remove any rows marked as added
        Dim menuLock As MenuLockInfo
        Dim i As Integer
        ' The loop walks backwards so that removing item i does not shift items not yet checked;
        ' with three items where 1 and 2 are Added, it removes 2 and then 1, and item 0 keeps its
        ' index.
        For i = Count - 1 To 0 Step -1
            menuLock = Me(i)
            ' Wrappers are removed while their rows still read Added; rejecting an added row
            ' detaches it, and after that its status would no longer match.
            If menuLock.RowStatus = DataRowState.Added Then
                Me.Remove(menuLock)
            End If
        Next
        ' Select returns a separate array, so rows can leave the table during this loop;
        ' RejectChanges on an Added row removes it from the table. Modified rows are not handled
        ' anywhere in this method.
        For Each dr In m_ds.Tables(TABLE_NAME).Select(Nothing, Nothing, DataViewRowState.Added)
            dr.RejectChanges()
        Next

    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As MenuLockInfo
        Get
            ' Casts the stored object back to MenuLockInfo; an index outside 0 to Count - 1 throws
            ' from CollectionBase.
            Return CType(List.Item(index), MenuLockInfo)
        End Get
    End Property

    ''' <summary>
    ''' Going through List rather than InnerList makes CollectionBase call the On...Complete
    ''' overrides below, which raise ListChanged and attach or detach RemoveMe.
    ''' </summary>
    Public Sub Add(ByVal LineItem As MenuLockInfo)
        List.Add(LineItem)
    End Sub

    Public Sub Remove(ByVal LineItem As MenuLockInfo)
        List.Remove(LineItem)
    End Sub
#End Region

#Region "PRIVATE MEMBERS"
    ''' <summary>
    ''' Handles an entry's RemoveMe event after OnInsertComplete has attached it; removing through
    ''' List still raises ItemDeleted.
    ''' </summary>
    Private Sub RemoveChild(ByVal Child As MenuLockInfo)
        List.Remove(Child)
    End Sub


    ''' <summary>
    ''' Runs only from Create, so a new entry starts with each of these menu items unlocked; any
    ''' lock state not set here keeps the value the new row already had.
    ''' </summary>
    Private Sub SetDefaultValues(ByVal m As MenuLockInfo)
        m.ProgramMenuRxFreqLockState = Enumerations.LockEnum.Unlocked
        m.ProgramMenuTxFreqLockState = Enumerations.LockEnum.Unlocked
        m.ProgramMenuChannelLabelLockState = Enumerations.LockEnum.Unlocked
        m.ProgramMenuOperatingModeLockState = Enumerations.LockEnum.Unlocked
        m.ProgramMenuPowerSettingLockState = Enumerations.LockEnum.Unlocked
        m.ProgramMenuAntennaSocketLockState = Enumerations.LockEnum.Unlocked
        m.ProgramMenuSelcallFormatLockState = Enumerations.LockEnum.Unlocked

        m.StandardMenuDisplayOptionsLockState = Enumerations.LockEnum.Unlocked
        m.StandardMenuCallHistoryLockState = Enumerations.LockEnum.Unlocked
        m.StandardMenuAddressBooksLockState = Enumerations.LockEnum.Unlocked

        m.ProtectedMenu_General_MicKeysLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_General_TxOverBeepLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_General_TransmitTimeoutLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_General_ChannelLabelsLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_General_BiteTestLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_General_OptionInstallationLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_General_HoppingPinLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_General_UploadPackLockState = Enumerations.LockEnum.Unlocked

        m.ProtectedMenu_ScanTables_Table1LockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanTables_Table2LockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanTables_Table3LockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanTables_Table4LockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanTables_Table5LockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanTables_Table6LockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanTables_Table7LockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanTables_Table8LockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanTables_AddEntryLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanTables_ChangedLabelLockState = Enumerations.LockEnum.Unlocked

        m.ProtectedMenu_ScanSettings_ScanRateLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanSettings_ScanDwellLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanSettings_ScanResumeLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_ScanSettings_ScanSelectLockState = Enumerations.LockEnum.Unlocked

        m.ProtectedMenu_SelcallSettings_MMSILockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_SelcallSettings_AlarmLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_SelcallSettings_SelAudioInTxLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_SelcallSettings_PreambleLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_SelcallSettings_TxcvrLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_SelcallSettings_OEMPrivacyKeyState = Enumerations.LockEnum.Unlocked

        m.ProtectedMenu_AudioSettings_ScramblerCodeLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_AudioSettings_AudioBandwidthLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_AudioSettings_BeepLevelLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_AudioSettings_RxConfigLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_AudioSettings_TxConfigLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_AudioSettings_LineAudioLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_AudioSettings_NoiseReductionLockState = Enumerations.LockEnum.Unlocked

        m.ProtectedMenu_MuteSettings_SMSLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_MuteSettings_SSMLLockState = Enumerations.LockEnum.Unlocked

        m.ProtectedMenu_RFSettings_OptionalIfFilterLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_RFSettings_RxPreampLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_RFSettings_ClarifyRangeLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_RFSettings_NoiseBlankerLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_RFSettings_PowerLevelLockState = Enumerations.LockEnum.Unlocked

        m.ProtectedMenu_IOSettings_RS232OutLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_IOSettings_ExtAlarmTypeLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_IOSettings_AntennaTypeLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_IOSettings_GpsLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_IOSettings_LineOutLevelLockState = Enumerations.LockEnum.Unlocked
        m.ProtectedMenu_IOSettings_LineInLevelLockState = Enumerations.LockEnum.Unlocked
    End Sub
#End Region

#Region "InterfaceSub"
#Region "InterfaceEvents"
    Public Event ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Implements IBindingList.ListChanged
#End Region

#Region "InterfaceProperties"
    ''' <summary>
    ''' True tells bound controls to listen to ListChanged for refreshes.
    ''' </summary>
    Public ReadOnly Property SupportsChangeNotification() As Boolean Implements IBindingList.SupportsChangeNotification
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' With False, a bound grid offers no new-row line; entries are added with Create instead.
    ''' </summary>
    Public ReadOnly Property AllowNew() As Boolean Implements IBindingList.AllowNew
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property AllowEdit() As Boolean Implements IBindingList.AllowEdit
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property AllowRemove() As Boolean Implements IBindingList.AllowRemove
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The body is empty, so this returns Nothing.
    ''' </summary>
    Public Function AddNew() As Object Implements IBindingList.AddNew
    End Function

    Public ReadOnly Property SupportsSearching() As Boolean Implements IBindingList.SupportsSearching
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsSorting() As Boolean Implements IBindingList.SupportsSorting
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsSorted() As Boolean Implements IBindingList.IsSorted
        Get
            Return False
        End Get
    End Property

    Public Sub AddIndex(ByVal [property] As PropertyDescriptor) Implements IBindingList.AddIndex
        'do nothing
    End Sub

    Public Sub ApplySort(ByVal [property] As PropertyDescriptor, ByVal direction As ListSortDirection) Implements IBindingList.ApplySort
        'Do nothing
    End Sub

    Public Function Find(ByVal [property] As PropertyDescriptor, ByVal key As Object) As Integer Implements IBindingList.Find
        'do nothing
    End Function

    Public Sub RemoveIndex(ByVal [property] As PropertyDescriptor) Implements IBindingList.RemoveIndex
        'do nothing
    End Sub

    Public Sub RemoveSort() Implements IBindingList.RemoveSort
        'do nothing
    End Sub

    Public ReadOnly Property SortDirection() As ListSortDirection Implements IBindingList.SortDirection
        Get
            'do nothing
        End Get
    End Property

    Public ReadOnly Property SortProperty() As PropertyDescriptor Implements IBindingList.SortProperty
        Get
            'do nothing
        End Get
    End Property
#End Region
#End Region

#Region "OverridesSub"
    Protected Overrides Sub OnClearComplete()
        ' One Reset replaces a separate ItemDeleted for each cleared entry; the index argument is
        ' not used for Reset.
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        '********************************************************************************
        '* Purpose:
        '*		Handle adding a MenuLockInfo object to the collection.
        '* 
        '* Inputs:
        '*		ByVal value as MenuLockInfo ( the object being added)
        '*		ByVal index as integer      ( the index of the item in the collection.
        '*
        '* Returns:
        '*		None.
        '*
        '********************************************************************************
        AddHandler CType(value, MenuLockInfo).RemoveMe, AddressOf RemoveChild
        ' The index is where the item landed; for Add it is always the last position.
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index))
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        ' Detaching here stops a removed entry's later RemoveMe from reaching this list, and it
        ' keeps handlers from stacking if the same entry is inserted again.
        RemoveHandler CType(value, MenuLockInfo).RemoveMe, AddressOf RemoveChild
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
    End Sub

    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        ' Raised only when an item is assigned through List(index); Item is read-only, so that
        ' happens only inside this class.
        RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
    End Sub
#End Region

End Class
End Namespace
