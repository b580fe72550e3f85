' Keeps the channels of one transceiver as a bindable list, where each ChannelInfo wraps a row of
' a DataSet table named Channel. GetChannelEntries loads that DataSet through the data layer and
' must run before Create, Update or Undo, because those methods work on the same DataSet. Update
' sends the DataSet back through the data layer and keeps the DataSet it returns. The
' CollectionBase hooks raise ListChanged for each insert, removal, replacement and clear. They
' also subscribe to each item's RemoveMe, so an item can take itself out of the list. Sort orders
' the items by channel number, and the query helpers walk the list in order, calling each item's
' InScanTable or comparing its number or ID.
Imports System.ComponentModel
Imports BLL.Transceiver

Namespace BLL.Channel

#Region " ChannelInfoCollection "

    ''' <summary>
    ''' A collection object that contains all the Channel objects that belong
    ''' to a paricular Transceiver.
    ''' </summary>
    Public Class ChannelInfoCollection
        Inherits CollectionBase
        Implements IBindingList

#Region " Variables "

        ''' <summary>
        ''' Must match the table name in the DataSet the data layer returns, because every lookup
        ''' into m_ds goes through this name.
        ''' </summary>
        Private Const TABLE_NAME As String = "Channel"

        ''' <summary>
        ''' Stays Nothing until GetChannelEntries runs, and Create, Update and Undo use it without a
        ''' check. The ChannelInfo items wrap rows of this DataSet.
        ''' </summary>
        Private m_ds As DataSet
        ''' <summary>
        ''' Supplies the transceiver ID used when loading and, through its Parent, the connection
        ''' string used by Update.
        ''' </summary>
        Private m_Transceiver As TransceiverInfo

#End Region ' Variables

#Region " Constructor "

        ''' <summary>
        ''' Only stores the transceiver; the list stays empty until GetChannelEntries fills it.
        ''' </summary>
        Public Sub New(ByVal Transceiver As BLL.Transceiver.TransceiverInfo)
            m_Transceiver = Transceiver
        End Sub

#End Region

#Region " Methods "

        ''' <summary>
        ''' Raises ItemChanged at the channel's current position so bound controls refresh that
        ''' entry. A channel that is not in the list gives IndexOf -1, which is passed on as is.
        ''' </summary>
        Public Sub ChannelChanged(ByVal channel As ChannelInfo)
            Dim index As Integer = List.IndexOf(channel)
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
        End Sub

        ''' <summary>
        ''' Replaces m_ds with a fresh select for this transceiver and appends one ChannelInfo per
        ''' row, each raising ItemAdded. The list is not cleared first, so a second call adds a
        ''' second set of items beside the first. ConnString is only read, even though it is passed
        ''' ByRef.
        ''' </summary>
        Public Sub GetChannelEntries(ByRef ConnString As String)
            Dim dr As DataRow, da As DAL.DChannel

            Dim nTransceiverID As Integer = m_Transceiver.TransceiverID

            da = New DAL.DChannel(ConnString)
            m_ds = da.SelectChannelEntries(nTransceiverID)

            For Each dr In m_ds.Tables(TABLE_NAME).Rows
                Me.List.Add(New ChannelInfo(Me, dr))
            Next
        End Sub

#Region " Create "

        ''' <summary>
        ''' Adds the row to the table before wrapping it, so the row's state is Added and Update
        ''' will treat it as new. The item enters the list before SetDefaultValues runs, so
        ''' ListChanged reports ItemAdded while the fields still hold the table's column defaults.
        ''' </summary>
        Public Function Create() As ChannelInfo
            ' Create the new row in the DataSet.
            Dim dr As DataRow = m_ds.Tables(TABLE_NAME).NewRow()
            m_ds.Tables(TABLE_NAME).Rows.Add(dr)

            ' Create a new ChannelInfo object.
            Dim x As New ChannelInfo(Me, dr)

            Add(x)

            ' Every new channel gets number 1, so DoesChannelNumberExist(channel) is the way to
            ' see whether it collides with another channel.
            SetDefaultValues(x)

            Return x
        End Function

#End Region

#Region " Update "

        ''' <summary>
        ''' Hands m_ds to the data layer, which is built with the parent's connection string, and
        ''' keeps whatever DataSet comes back as the new m_ds.
        ''' </summary>
        Public Sub Update()
            Dim da As DAL.DChannel = New DAL.DChannel(Me.Transceiver.Parent.ConnectionString)
            m_ds = da.UpdateChannelEntries(m_ds)
        End Sub

#End Region

#Region " Undo "

        ''' <summary>
        ''' Reverts pending deletes and inserts in three steps. Deleted rows are restored and
        ''' wrapped in new ChannelInfo objects appended to the end of the list. Items whose
        ''' RowStatus is Added are dropped, and then the added rows themselves are rejected. Rows
        ''' that were only edited are left as they are. Restored channels land at the end of the
        ''' list, so Sort is needed to bring back channel order.
        ''' </summary>
        Public Sub Undo()
            Dim oSource As ChannelInfo

            Dim dr As DataRow
            ' Select returns the table's own rows marked Deleted, not copies.
            Dim deletedRows As DataRow() = m_ds.Tables(TABLE_NAME).Select("", "", DataViewRowState.Deleted)
            If deletedRows IsNot Nothing Then
                For Each dr In deletedRows 'This is for objects that were deleted and applied to the DatBase.
                    ' RejectChanges turns the Deleted row back into a live row with its original
                    ' values, and the new wrapper reads from that row.
                    dr.RejectChanges()
                    Me.List.Add(New ChannelInfo(Me, dr)) 'Re-add those row(s). 
                Next
            End If

            ' Walks backwards so that each Remove does not shift items still waiting to be
            ' checked; a forward walk would skip the item after each removal.
            For i As Integer = Me.Count - 1 To 0 Step -1
                oSource = Me(i)
                If oSource.RowStatus = DataRowState.Added Then 'Remove rows that were added.
                    Remove(oSource)
                End If
            Next

            ' Take the added rows out of the table as well, so Update does not insert them.
            For Each dr In m_ds.Tables(TABLE_NAME).Select("", "", DataViewRowState.Added)
                ' Select returned a snapshot array, so rejecting rows inside this loop does not
                ' disturb the enumeration.
                dr.RejectChanges()
            Next
        End Sub

#End Region

#Region " Sort "

        ''' <summary>
        ''' Sorts in place by ChannelNumber, ascending. Each move goes through the list indexer, so
        ''' OnSetComplete raises ItemChanged for every moved slot rather than a single Reset.
        ''' </summary>
        Public Sub Sort()
            ShellSort(Me.List, Me.List.Count)
        End Sub

        'Heap sort.
        Private Sub HeapSort(ByVal list As IList, ByVal arraySize As Integer)
            Dim i As Integer
            For i = CInt(arraySize / 2 - 1) To 0 Step -1
                _heapSiftDown(list, i, arraySize)
            Next i

            For i = arraySize - 1 To 1 Step -1
                Dim temp As ChannelInfo = CType(list(0), ChannelInfo)
                list(0) = list(i)
                list(i) = temp
                _heapSiftDown(list, 0, i - 1)
            Next i
        End Sub

        'Heap sort.
        Private Sub _heapSiftDown(ByVal list As IList, ByVal root As Integer, ByVal bottom As Integer)
            Dim done As Boolean = False
            Dim maxChild As Integer
            While ((root * 2 <= bottom) AndAlso (Not done))
                If (root * 2 = bottom) Then
                    maxChild = root * 2
                ElseIf CType(list(root * 2), ChannelInfo).ChannelNumber > CType(list(root * 2 + 1), ChannelInfo).ChannelNumber Then
                    maxChild = root * 2
                Else
                    maxChild = root * 2 + 1
                End If

                If CType(list(root), ChannelInfo).ChannelNumber < CType(list(maxChild), ChannelInfo).ChannelNumber Then
                    Dim temp As ChannelInfo = CType(list(root), ChannelInfo)
                    list(root) = list(maxChild)
                    list(maxChild) = temp
                    root = maxChild
                Else
                    done = True
                End If
            End While
        End Sub

        'Shell sort.
        Private Sub ShellSort(ByVal list As IList, ByVal arraySize As Integer)
            Dim i, j As Integer
            Dim value As ChannelInfo
            ' The gaps run 3, 2, 1. 3 / 2 is 1.5 and CInt rounds it to 2; 2 / 2 gives 1; 1 / 2 is
            ' 0.5, which CInt rounds to even, giving 0 and ending the loop. The gap-1 pass is a
            ' plain insertion sort, so the list ends fully ordered.
            Dim increment As Integer = 3
            While increment > 0
                For i = 0 To arraySize - 1
                    j = i
                    value = CType(list(i), ChannelInfo)
                    ' Shifts larger channel numbers up by one gap until the slot for the saved
                    ' value is found. Equal numbers stop the shift, but the gap-3 and gap-2 passes
                    ' can still reorder channels that share a number.
                    While (j >= increment) AndAlso (list(j - increment).ChannelNumber > value.ChannelNumber)
                        list(j) = list(j - increment)
                        j -= increment
                    End While
                    list(j) = value
                Next i
                If increment / 2 <> 0 Then
                    increment = CInt(increment / 2)
                ElseIf increment = 1 Then
                    increment = 0
                Else
                    increment = 1
                End If
            End While
        End Sub

#End Region

#Region " DoesChannelNumberExist "

        ''' <summary>
        ''' Returns a new collection for the same transceiver that holds the very same ChannelInfo
        ''' objects reporting membership in the given scan table, in list order. The new collection
        ''' has no DataSet of its own, and adding each item also subscribes it to that item's
        ''' RemoveMe.
        ''' </summary>
        Public Function GetChannelsInScanTable(ByVal ScanTableNumber As Integer) As ChannelInfoCollection
            Dim result As New ChannelInfoCollection(Me.Transceiver)
            Dim c As ChannelInfo

            For i As Integer = 0 To Me.Count - 1
                c = Me(i)

                If c.InScanTable(ScanTableNumber) = True Then
                    result.Add(c)
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Complement of GetChannelsInScanTable: the two results together hold every channel
        ''' exactly once.
        ''' </summary>
        Public Function GetChannelsNotInScanTable(ByVal ScanTableNumber As Integer) As ChannelInfoCollection
            Dim result As New ChannelInfoCollection(Me.Transceiver)
            Dim c As ChannelInfo

            For i As Integer = 0 To Me.Count - 1
                c = Me(i)

                If c.InScanTable(ScanTableNumber) = False Then
                    result.Add(c)
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Counts matches without building a collection; together with
        ''' GetNumberOfChannelsNotInScanTable, the two counts add up to Count.
        ''' </summary>
        Public Function GetNumberOfChannelsInScanTable(ByVal ScanTableNumber As Integer) As Integer
            Dim result As Integer = 0

            For i As Integer = 0 To Me.Count - 1
                If Me(i).InScanTable(ScanTableNumber) = True Then
                    result += 1
                End If
            Next

            Return result
        End Function

        Public Function GetNumberOfChannelsNotInScanTable(ByVal ScanTableNumber As Integer) As Integer
            Dim result As Integer = 0

            For i As Integer = 0 To Me.Count - 1
                If Me(i).InScanTable(ScanTableNumber) = False Then
                    result += 1
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Linear scan for any item with this number. Unlike the overload below, the channel whose
        ''' number is being checked can match itself here.
        ''' </summary>
        Public Function DoesChannelNumberExist(ByVal channelNumber As Integer) As Boolean
            For i As Integer = 0 To Me.Count - 1
                If Me.Item(i).ChannelNumber = channelNumber Then
                    Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' Skips the given channel by reference, so it never matches itself; returns True only when
        ''' another item shares its number. No return type is declared, so the result comes back as
        ''' a boxed Boolean.
        ''' </summary>
        Public Function DoesChannelNumberExist(ByVal channel As ChannelInfo)
            For i As Integer = 0 To Me.Count - 1
                If (Me.Item(i) Is channel) = False Then
                    If Me.Item(i).ChannelNumber = channel.ChannelNumber Then
                        Return True
                    End If
                End If
            Next

            Return False
        End Function

#End Region

        ''' <summary>
        ''' Linear search that returns the first item with this ID, or Nothing when none matches.
        ''' </summary>
        Public Function GetChannel(ByVal ChannelID As Integer) As ChannelInfo
            Dim objOp As ChannelInfo

            For intIdx As Integer = 0 To Me.Count - 1
                objOp = Me.Item(intIdx)

                If objOp.ID = ChannelID Then
                    Return objOp
                End If
            Next

            Return Nothing
        End Function

#End Region ' Methods

#Region " Properties "

#Region " Read Only "

        ''' <summary>
        ''' Casts the stored object back to ChannelInfo; an index outside 0 to Count - 1 throws from
        ''' the underlying list.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As ChannelInfo
            Get
                Return CType(List.Item(index), ChannelInfo)
            End Get
        End Property

        Public ReadOnly Property Transceiver() As TransceiverInfo
            Get
                Return m_Transceiver
            End Get
        End Property

#End Region ' Read Only

#End Region ' Properties

#Region " Interface Implementation "

        ''' <summary>
        ''' Goes through List so CollectionBase calls OnInsertComplete, which subscribes to RemoveMe
        ''' and raises ItemAdded.
        ''' </summary>
        Public Overloads Sub Add(ByVal LineItem As ChannelInfo)
            List.Add(LineItem)
        End Sub

        Public Overloads Sub Remove(ByVal LineItem As ChannelInfo)
            List.Remove(LineItem)
        End Sub

        ''' <summary>
        ''' Handler for an item's RemoveMe, hooked in OnInsertComplete; the removal in turn raises
        ''' ItemDeleted.
        ''' </summary>
        Private Sub RemoveChild(ByVal Child As ChannelInfo)
            List.Remove(Child)
        End Sub

        Private Sub SetDefaultValues(ByVal c As ChannelInfo)
            c.ChannelNumber = 1
            c.RXFrequency = 500000
            c.TXFrequency = 1600000
            c.Mode = 0
            c.SelcallType = 0
            c.PowerSelect = 0
            c.IsAntenna2 = False
            c.IsEmergencyChannel = False
            c.IsModeOverride = False
            c.IsTxInhibit = False
            c.IsChannelValid = False
            c.IsDuplexChannel = False
            c.IsPreprogrammedChannel = False
            c.ChannelLabelNumber = -1
        End Sub

        ' IBindingList
        Public Event ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Implements System.ComponentModel.IBindingList.ListChanged

        ''' <summary>
        ''' True tells binding controls to listen to ListChanged. The False Allow properties below
        ''' tell them not to add, edit or remove entries through the list itself.
        ''' </summary>
        Public ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
            Get
                Return True
            End Get
        End Property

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

        Public Function AddNew() As Object Implements System.ComponentModel.IBindingList.AddNew

        End Function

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

        Public Function Find(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find

        End Function

        Public Sub RemoveIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex

        End Sub

        Public Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort

        End Sub

        Public ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
            Get

            End Get
        End Property

        Public ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
            Get

            End Get
        End Property

        ' CollectionBase
        Protected Overrides Sub OnClearComplete()
            ' Reset makes bound controls reload the whole list after Clear.
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, 0))
        End Sub

        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            ' Each inserted item gets this collection's RemoveChild as a RemoveMe handler.
            ' OnRemoveComplete undoes this, so a removed item no longer reaches this list.
            AddHandler CType(value, ChannelInfo).RemoveMe, AddressOf RemoveChild
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, index, -1))
        End Sub

        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            RemoveHandler CType(value, ChannelInfo).RemoveMe, AddressOf RemoveChild
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index, -1))
        End Sub

        ''' <summary>
        ''' Fires on indexer assignment, which Sort uses for every move.
        ''' </summary>
        Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index, -1))
        End Sub

#End Region ' IBindingList Interface Implementation / CollectionBase Overrides

    End Class

#End Region ' ChannelInfoCollection

End Namespace
