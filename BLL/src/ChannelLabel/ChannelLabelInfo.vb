Imports System.ComponentModel

Namespace BLL.ChannelLabel

#Region " ChannelLabelInfo "

    Public Class ChannelLabelInfo
        ' Also implemented interfaces.
        Implements IEditableObject, IDataErrorInfo
        'individual Channel Item object.

#Region " Members "

        Private m_Container As ChannelLabelInfoCollection
        Private m_Row As DataRow

        Public Event IDChanged As EventHandler
        Public Event TransceiverIDChanged As EventHandler
        Public Event ChannelLabelChanged As EventHandler
        Public Event ChannelLabelItemChanged As EventHandler

        Public Const COL_ID As String = "ID"
        Public Const COL_TRANSCEIVER_ID As String = "TransceiverID"
        Public Const COL_CHANNEL_LABEL As String = "Label"

#End Region ' Members

#Region " Constructor "

        ''' <summary>
        ''' Routes every property set through the container, so bound lists get ItemChanged for this
        ''' item.
        ''' </summary>
        Public Sub New(ByVal Container As ChannelLabelInfoCollection, ByVal Row As DataRow)
            m_Container = Container
            m_Row = Row
            mIsNew = (Row.RowState = DataRowState.Added OrElse Row.RowState = DataRowState.Detached)
            AddHandler ChannelLabelItemChanged, AddressOf OnChannelLabelItemChanged
        End Sub

#End Region ' Constructor

#Region " Event Handlers "

        Private Sub OnChannelLabelItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            m_Container.ChannelLabelItemChanged(Me)
        End Sub

#End Region ' Event Handlers

#Region " Methods "

#Region " Delete "

        ''' <summary>
        ''' For a row never saved, DataRow.Delete detaches it instead of marking it Deleted, so
        ''' RowStatus becomes Detached and Undo then matches no case. Removing from the container
        ''' throws if the item was already removed.
        ''' </summary>
        Public Sub Delete()
            m_Container.Remove(Me)
            m_Row.Delete()
        End Sub

#End Region ' Delete

#Region " Undo "

        ''' <summary>
        ''' Deleted: re-add the item and restore the row to Unchanged. Modified: restore the
        ''' original values. Added: remove the item from the list; RejectChanges detaches the row
        ''' from its table.
        ''' </summary>
        Public Sub Undo()
            Select Case RowStatus
                Case DataRowState.Deleted
                    m_Container.Add(Me)
                    m_Row.RejectChanges()
                    RaiseEvent ChannelLabelItemChanged(Me, New EventArgs)
                Case DataRowState.Modified
                    m_Row.RejectChanges()
                    RaiseEvent ChannelLabelItemChanged(Me, New EventArgs)
                Case DataRowState.Added
                    m_Container.Remove(Me)
                    m_Row.RejectChanges()
            End Select
        End Sub

#End Region ' Undo

#End Region ' Methods

#Region " Properties "

#Region " Read/Write "

        ''' <summary>
        ''' Gets or sets the ID.
        ''' </summary>
        Public Property ID() As Integer
            Get
                ' CInt throws InvalidCastException while the column holds DBNull.
                Return CInt(m_Row(COL_ID))
            End Get
            Set(ByVal Value As Integer)
                m_Row(COL_ID) = Value
                RaiseEvent IDChanged(Me, New EventArgs)
                RaiseEvent ChannelLabelItemChanged(Me, New EventArgs)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the Transceiver ID.
        ''' </summary>
        Public Property TransceiverID() As Integer
            Get
                Return CInt(m_Row(COL_TRANSCEIVER_ID))
            End Get
            Set(ByVal Value As Integer)
                m_Row(COL_TRANSCEIVER_ID) = Value
                RaiseEvent TransceiverIDChanged(Me, New EventArgs)
                RaiseEvent ChannelLabelItemChanged(Me, New EventArgs)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the ChannelLabel.
        ''' </summary>
        Public Property ChannelLabel() As String
            Get
                ' A new row's label is DBNull until it is set; it reads as an empty string.
                If m_Row(COL_CHANNEL_LABEL) Is DBNull.Value Then Return String.Empty
                Return CStr(m_Row(COL_CHANNEL_LABEL))
            End Get
            Set(ByVal Value As String)
                ' Listeners get ChannelLabelChanged first, then the container raises ItemChanged.
                m_Row(COL_CHANNEL_LABEL) = Value
                RaiseEvent ChannelLabelChanged(Me, New EventArgs)
                RaiseEvent ChannelLabelItemChanged(Me, New EventArgs)
            End Set
        End Property

#End Region ' Read/Write

#Region " Read Only "

        ''' <summary>
        ''' Find out if the Channel Label is already in the collection.
        ''' </summary>
        Private Function IsChannelLabelInCollection(ByVal Value As String) As Boolean
            For i As Integer = 0 To m_Container.Count - 1
                If Not m_Container(i) Is Me Then 'Make sure we are not comparing ourselves.
                    If m_Container(i).ChannelLabel = Value Then
                        Return True
                    End If
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' Gets the parent of the Channel.
        ''' </summary>
        Public ReadOnly Property Parent() As ChannelLabelInfoCollection
            Get
                Return m_Container
            End Get
        End Property

        ''' <summary>
        ''' Gets the state of the object.
        ''' This is used when updating to let the database know if it has to add, modify or remove the object.
        ''' </summary>
        Public ReadOnly Property RowStatus() As DataRowState
            Get
                ' Becomes Detached after Undo or Delete on a new item, since the row then leaves
                ' its table.
                Return m_Row.RowState
            End Get
        End Property

#End Region ' Read Only

#End Region ' Properties

#Region " Interface Implementation "

        Friend Event RemoveMe(ByVal LineItem As ChannelLabelInfo)

        'IEditableObject
        Dim mEditing As Boolean

        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not mEditing Then
                mEditing = True
            End If
        End Sub

        ''' <summary>
        ''' True only when the row is new (Added or Detached) at construction, so a CancelEdit before
        ''' any EndEdit removes only a new item from its collection.
        ''' </summary>
        Dim mIsNew As Boolean = True
        Dim mOldProduct As String
        Dim mOldPrice As Double
        Dim mOldQuantity As Integer

        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            mEditing = False
            If mIsNew = True Then
                mIsNew = False
                ' Raised at most once per instance, since mIsNew is never set back to True.
                RaiseEvent RemoveMe(Me)
            End If
        End Sub

        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            mEditing = False
            mIsNew = False
        End Sub

        ' IDataErrorInfo
        Private ReadOnly Property Error_() As String Implements System.ComponentModel.IDataErrorInfo.Error
            Get
                ' An empty string tells binding clients there is no error to show.
                Return ""
            End Get
        End Property

        Private ReadOnly Property ErrorItem(ByVal columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
            Get
                Return ""
            End Get
        End Property

#End Region ' Interface Implementation

    End Class

#End Region ' ChannelLabelInfo

End Namespace
