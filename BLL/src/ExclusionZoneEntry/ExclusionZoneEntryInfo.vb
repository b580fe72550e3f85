Imports System.ComponentModel
Imports Microsoft.VisualBasic

Namespace BLL.ExclusionZoneEntry

#Region " ExclusionZoneEntryInfo "

    ''' <summary>
    ''' Wraps one DataRow of the collection's data set; every property reads and writes that row
    ''' directly, so the row is the only state and the DataAdapter sees every change.
    ''' </summary>
    Public Class ExclusionZoneEntryInfo

        Implements IEditableObject, IDataErrorInfo

#Region " Constants "

        Public Const MIN_VALUE_Hz As Integer = 1600000     ' 1.6 MHz
        Public Const MAX_VALUE_Hz As Integer = 30000000    ' 30 MHz

#End Region

#Region " Member variables "

    Private m_Container As ExclusionZoneEntryInfoCollection
    Private m_Row As DataRow

    Public Event IDChanged As EventHandler
    Public Event TransceiverIDChanged As EventHandler
    Public Event LowChanged As EventHandler
    Public Event HighChanged As EventHandler
    Public Event ExclusionZoneEntryChanged As EventHandler

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Hooking its own change event here means any property setter ends with the collection
        ''' raising ItemChanged, which refreshes bound grids.
        ''' </summary>
        Public Sub New(ByVal Parent As ExclusionZoneEntryInfoCollection, ByVal dr As DataRow)
            m_Container = Parent
            m_Row = dr
            mIsNew = (dr.RowState = DataRowState.Added OrElse dr.RowState = DataRowState.Detached)
            AddHandler ExclusionZoneEntryChanged, AddressOf OnExclusionZoneEntryChanged
        End Sub

#End Region

#Region " Public methods & properties "

        ''' <summary>
        ''' The row is marked before the object leaves the list. For a row still in Added state,
        ''' DataRow.Delete removes it from the table outright instead of marking it.
        ''' </summary>
        Public Sub Delete()
            ' This object was created from an existing DataRows in this.Container.DataView.Table
            ' so there's nothing more to do than to remove it from Parent ExclusionZoneEntryInfoCollection 
            ' and mark the row for removal on next call to DataAdapter.Update
            m_Row.Delete()
            m_Container.Remove(Me)
        End Sub
        
        ''' <summary>
        ''' Only Deleted, Modified and Added rows are handled; an Unchanged or Detached row is left
        ''' as is.
        ''' </summary>
        Public Sub Undo()
            Select Case RowStatus
                ' The object is put back in the list before RejectChanges. The row then returns to
                ' Unchanged with its original values.
                Case DataRowState.Deleted
                    ' To return a deleted object to a state before it was deleted:
                    ' Add back to the container
                    m_Container.Add(Me)
                    ' Reject the change to the Row
                    m_Row.RejectChanges()
                    ' Raise event
                    RaiseEvent ExclusionZoneEntryChanged(Me, New EventArgs)

                Case DataRowState.Modified
                    ' To return a modified object to a state before it was modified: Reject the changes to the Row
                    ' Reject the change to the Row
                    m_Row.RejectChanges()
                    ' Raise event
                    RaiseEvent ExclusionZoneEntryChanged(Me, New EventArgs)

                ' No change event is needed here because Remove already raises ItemDeleted through
                ' OnRemoveComplete.
                Case DataRowState.Added
                    ' Undo an Add by removing the item from the Container. In this case it's not yet added to the DataRowCollection any way.
                    ' Remove from from the container
                    m_Container.Remove(Me)
                    ' Reject the change to the Row
                    m_Row.RejectChanges()
                    ' Do NOT raise event as we just removed the event from the list and so no update grid
            End Select

        End Sub

        ''' <summary>
        ''' The collection looks up this object's index, so the item must still be in its list for
        ''' the event to name a row.
        ''' </summary>
        Private Sub OnExclusionZoneEntryChanged(ByVal sender As Object, ByVal e As EventArgs)
            m_Container.ExclusionZoneEntryChanged(Me)
        End Sub

        Public ReadOnly Property Parent() As ExclusionZoneEntryInfoCollection
            Get
                Return m_Container
            End Get
        End Property

        Public ReadOnly Property RowStatus() As DataRowState
            Get
                Return m_Row.RowState
            End Get
        End Property

        ''' <summary>
        ''' CLng rounds rather than truncates, so 2182.4 kHz gives 2182400 Hz.
        ''' </summary>
        Public Shared Function KiloHertzToHertz(ByVal kHz As Double) As Long
            Return CLng(kHz * 1000)
        End Function

        ''' <summary>
        ''' AllowDecimalPoint only: a sign, group separators or surrounding spaces make Double.Parse
        ''' throw FormatException. The decimal separator is the current culture's.
        ''' </summary>
        Public Shared Function KiloHertzToHertz(ByVal kHz As String) As Long
            Return KiloHertzToHertz(Double.Parse(kHz, Globalization.NumberStyles.AllowDecimalPoint))
        End Function

        ''' <summary>
        ''' In VB "/" is floating division, so 2182400 Hz gives 2182.4 kHz, not 2182.
        ''' </summary>
        Public Shared Function HertzToKiloHertz(ByVal Hz As Long) As Double
            Return (Hz / 1000)
        End Function

#Region " Properties "

        Public Const COL_ID As String = "ID"
        ''' <summary>
        ''' A DBNull column reads as -1, for example on a row made by Create before a value is set.
        ''' The setter raises the specific event first, then the general one that drives the grid
        ''' refresh.
        ''' </summary>
        Public Shadows Property ID() As Integer
            Get
                If m_Row(COL_ID) Is System.DBNull.Value Then
                    Return -1
                Else
                    Return m_Row(COL_ID).ToString
                End If
            End Get
            Set(ByVal Value As Integer)
                m_Row(COL_ID) = Value
                RaiseEvent IDChanged(Me, New EventArgs)
                RaiseEvent ExclusionZoneEntryChanged(Me, New EventArgs)
            End Set
        End Property

        Public Const COL_TRANSCEIVER_ID As String = "TransceiverID"
        ''' <summary>
        ''' Same DBNull-as-minus-one rule and event order as ID.
        ''' </summary>
        Public Property TransceiverID() As Integer
            Get
                If m_Row(COL_TRANSCEIVER_ID) Is System.DBNull.Value Then
                    Return -1
                Else
                    Return m_Row(COL_TRANSCEIVER_ID).ToString
                End If
            End Get
            Set(ByVal Value As Integer)
                m_Row(COL_TRANSCEIVER_ID) = Value
                RaiseEvent TransceiverIDChanged(Me, New EventArgs)
                RaiseEvent ExclusionZoneEntryChanged(Me, New EventArgs)
            End Set
        End Property

        Public Const COL_LOW As String = "Low"
        ''' <summary>
        ''' Same DBNull-as-minus-one rule and event order as ID. An unset edge reads as -1 when the
        ''' collection compares ranges.
        ''' </summary>
        Public Shadows Property Low() As Integer
            Get
                If m_Row(COL_LOW) Is DBNull.Value Then
                    Return -1
                Else
                    Return m_Row(COL_LOW).ToString
                End If
            End Get
            Set(ByVal Value As Integer)
                m_Row(COL_LOW) = Value
                RaiseEvent LowChanged(Me, New EventArgs)
                RaiseEvent ExclusionZoneEntryChanged(Me, New EventArgs)
            End Set
        End Property

        Public Const COL_HIGH As String = "High"
        Public Shadows Property High() As Integer
            Get
                If m_Row(COL_HIGH) Is DBNull.Value Then
                    Return -1
                Else
                    Return m_Row(COL_HIGH).ToString
                End If
            End Get
            Set(ByVal Value As Integer)
                m_Row(COL_HIGH) = Value
                RaiseEvent HighChanged(Me, New EventArgs)
                RaiseEvent ExclusionZoneEntryChanged(Me, New EventArgs)
            End Set
        End Property

        ' Raised by CancelEdit to tell the parent collection that this new item
        ' is to be removed from its list

        Friend Event RemoveMe(ByVal LineItem As ExclusionZoneEntryInfo)

#End Region

#End Region

#Region " Editable Object implementation "

#Region " Member variables "

        Private mEditing As Boolean
        ''' <summary>
        ''' Starts True only for instances whose row is Added or Detached, not for ones built from
        ''' loaded rows. Only EndEdit or CancelEdit clears it.
        ''' </summary>
        Private mIsNew As Boolean = True
        Private mOldProduct As String
        Private mOldPrice As Double
        Private mOldQuantity As Integer

#End Region

#Region " Public methods "

        ' This method is called by the .NET DataGrid when an existing row in the grid
        ' is selected for editing. This class (the ExclusionZoneEntryInfo class) implements the 
        ' IEditableObject interface and calls this method with mEditing = True to indicate that 
        ' this item is currently in EDIT mode.  Note that if this item is a new (empty) 
        ' item added to the grid, then this procedure is not called and instead the 
        ' AddNew procedure is called to signal the start of the Edit.

        Public Sub BeginEdit() Implements IEditableObject.BeginEdit

            ' No values are saved here, so CancelEdit cannot restore earlier values; Undo restores
            ' them from the row instead.
            If Not mEditing Then

                mEditing = True

            End If

        End Sub

        ' This method is called by the .NET DataGrid control to cancel changes that
        ' have been made to the current object that is currently in EDIT mode or 
        ' if this item is a new (empty) item added to the grid, then this procedure 
        ' is called when the user presses Esc to cancel the data entry of the new item.

        Public Sub CancelEdit() Implements IEditableObject.CancelEdit

            ' mEditing will disable handling of broadcast events for this object
            mEditing = False

            ' mIsNew is cleared before RemoveMe is raised, so a second CancelEdit will not try to
            ' remove the item again. The handler only takes the object out of the list; the
            ' DataRow is left untouched.
            If mIsNew Then
                ' The user pressed ESC so remove the unchanged new row.
                ' mIsNew = True when this object was added to the Container and
                ' has not yet been committed by EndEdit, otherwise it is False.
                ' In this case we want this object to tell its Container to remove it
                ' by raising the RemoveMe event; the Container reacts to the RemoveMe
                ' event and removes it.

                ' Turn off "IsNewItem" but raise row removed anyway 
                mIsNew = False

                ' Raise the RemoveMe event so that our Parent will remove this object 
                ' all it's associate child objects collections.

                RaiseEvent RemoveMe(Me)

            End If

        End Sub

        ' This method is called by the .NET DataGrid to tell this object to
        ' end the edit and commit the current values into the Parent Collection and on 
        ' to the Container that contains the Collection.

        Public Sub EndEdit() Implements IEditableObject.EndEdit

            ' commit the pending updates in this object.
            ' This implementation here would essentially be a NO-OP since all the 
            ' properties are automatically updated in their Set methods.
            ' mEditing will disable handling of broadcast events for this object
            mEditing = False
            ' Once committed, a later CancelEdit never removes the item.
            mIsNew = False

        End Sub

        ' Not implemented; no data validation errors are reported.

        Private ReadOnly Property [Error]() As String Implements IDataErrorInfo.Error
            Get
                ' An empty string tells the binding layer there is no error, so grids show no
                ' error marks.
                Return ""
                'NO OP
            End Get
        End Property

        Private ReadOnly Property Item(ByVal columnName As String) As String Implements IDataErrorInfo.Item
            Get
                Return ""
                'NO OP
            End Get
        End Property

#End Region

#End Region

    End Class

#End Region

End Namespace
