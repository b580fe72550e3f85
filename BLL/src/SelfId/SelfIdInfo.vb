' Wraps one DataRow of a SelfIdInfoCollection and exposes its columns as typed properties, mapping
' DBNull to -1 for numbers and to an empty string for text. Each setter writes the row, then
' raises its own event and SelfIDChanged, which the constructor routes to the container's
' SelfIDChanged. Delete and Undo keep the container's list and the row's state in step. The
' selcall ID is stored as a number built by EncodeSelcallID and read back through DecodeSelcallID.
' The IEditableObject members let a binding cancel a new item by raising RemoveMe.
Namespace BLL.SelfId
Public Class SelfIdInfo
    Implements ComponentModel.IEditableObject, ComponentModel.IDataErrorInfo

    Private m_Container As SelfIdInfoCollection
    Private m_Row As DataRow

    Public Event IDChanged As EventHandler
    Public Event TransceiverIDChanged As EventHandler
    Public Event SelcallIDChanged As EventHandler
    Public Event LabelChanged As EventHandler
    Public Event SelcallTypeChanged As EventHandler
    Public Event SelfIDChanged As EventHandler

    Public Const COL_ID As String = "ID"
    Public Const COL_TRANSCEIVER_ID As String = "TransceiverID"
    Public Const COL_SELCALL_ID As String = "SelcallID"
    Public Const COL_LABEL As String = "Label"
    Public Const COL_SELCALL_TYPE As String = "SelcallType"
    Public Sub New(ByVal Container As SelfIdInfoCollection, ByVal Row As DataRow)
        m_Container = Container
        m_Row = Row
        ' A row that is Added or Detached counts as new, so cancelling its first edit raises
        ' RemoveMe.
        mIsNew = (Row.RowState = DataRowState.Added OrElse Row.RowState = DataRowState.Detached)
        AddHandler SelfIDChanged, AddressOf OnSelfIDChanged
    End Sub

    Sub OnSelfIDChanged(ByVal sender As Object, ByVal e As EventArgs)
        m_Container.SelfIDChanged(Me)
    End Sub

    Public ReadOnly Property Parent() As SelfIdInfoCollection
        Get
            Return m_Container
        End Get
    End Property

    Public ReadOnly Property RowStatus() As DataRowState
        Get
            Return m_Row.RowState
        End Get
    End Property

    Public Sub Delete()
        ' The item leaves the list before its row is deleted. Deleting an Added row detaches it at
        ' once, while other rows stay in Deleted state until their changes are accepted or
        ' rejected.
        m_Container.Remove(Me)
        m_Row.Delete()
    End Sub

    Public Sub Undo()
        ' Unchanged and Detached rows are left as they are.
        Select Case m_Row.RowState
            Case DataRowState.Deleted
                ' Me was deleted
                m_Container.Add(Me)
                ' Rejecting a deletion restores the row's original values, and SelfIDChanged then
                ' lets the container report the item as changed.
                m_Row.RejectChanges()
                RaiseEvent SelfIDChanged(Me, New System.EventArgs())

            Case DataRowState.Modified
                m_Row.RejectChanges()
                RaiseEvent SelfIDChanged(Me, New System.EventArgs)

            Case DataRowState.Added
                m_Container.Remove(Me)
                m_Row.RejectChanges()
        End Select
    End Sub

    Public ReadOnly Property Transceiver() As Transceiver.TransceiverInfo
        Get
            Return m_Container.Transceiver
        End Get
    End Property

    Public Property ID() As Integer
        Get
            If m_Row.Item(COL_ID) Is DBNull.Value Then
                Return -1
            Else
                ' The value is turned into text and then parsed, so any column type whose text is
                ' an integer is accepted.
                Return CInt(m_Row.Item(COL_ID).ToString)
            End If
        End Get
        Set(ByVal Value As Integer)
            m_Row.Item(COL_ID) = Value
            RaiseEvent IDChanged(Me, New System.EventArgs())
            RaiseEvent SelfIDChanged(Me, New System.EventArgs())
        End Set
    End Property
    Public Property TransceiverID() As Integer
        Get
            If m_Row.Item(COL_TRANSCEIVER_ID) Is DBNull.Value Then
                Return -1
            Else
                Return CInt(m_Row.Item(COL_TRANSCEIVER_ID).ToString)
            End If
        End Get
        Set(ByVal Value As Integer)
            m_Row.Item(COL_TRANSCEIVER_ID) = Value
            RaiseEvent TransceiverIDChanged(Me, New System.EventArgs())
            RaiseEvent SelfIDChanged(Me, New System.EventArgs())
        End Set
    End Property
    Public Property SelcallType() As Integer
        Get
            If m_Row.Item(COL_SELCALL_TYPE) Is DBNull.Value Then
                Return -1
            Else
                ' Only 0 and 1 are recognised, and any other stored value reads back as -1, the
                ' same as DBNull.
                Select Case m_Row.Item(COL_SELCALL_TYPE)
                    Case 0
                        Return 0
                    Case 1
                        Return 1
                    Case Else
                        Return -1
                End Select
            End If
        End Get
        Set(ByVal Value As Integer)
            m_Row.Item(COL_SELCALL_TYPE) = Value
            RaiseEvent SelcallTypeChanged(Me, New System.EventArgs())
            RaiseEvent SelfIDChanged(Me, New System.EventArgs())
        End Set
    End Property
    Public Property Label() As String
        Get
            If m_Row.Item(COL_LABEL) Is DBNull.Value Then
                Return String.Empty
            Else
                Return m_Row.Item(COL_LABEL).ToString
            End If
        End Get
        Set(ByVal Value As String)
            m_Row.Item(COL_LABEL) = Value
            RaiseEvent LabelChanged(Me, New System.EventArgs())
            RaiseEvent SelfIDChanged(Me, New System.EventArgs())
        End Set
    End Property

    Public Property SelcallID() As String
        Get
            If m_Row.Item(COL_SELCALL_ID) Is DBNull.Value Then
                Return String.Empty
            Else
                Return DecodeSelcallID(CLng(m_Row.Item(COL_SELCALL_ID)))
            End If
        End Get
        Set(ByVal Value As String)
            ' EncodeSelcallID throws if the text holds a character that is not a decimal digit.
            m_Row.Item(COL_SELCALL_ID) = EncodeSelcallID(Value)

            RaiseEvent SelcallIDChanged(Me, New System.EventArgs())
            RaiseEvent SelfIDChanged(Me, New System.EventArgs())

        End Set
    End Property
    'Common Encoding/Decoding methods
    Public Shared Function EncodeSelcallID(ByVal value As String) As Long

        ' Starts with an F nibble as a marker, then shifts in one nibble per digit. For example,
        ' "123" is padded to "0123" and gives &HF0123, and "12345" is padded to "012345" and gives
        ' &HF012345.
        Dim EncodedVal As Long = &HF
        If value.Length <= 4 Then
            value = value.PadLeft(4, CChar("0"))
        Else
            value = value.PadLeft(6, CChar("0"))
        End If

        For n As Integer = 0 To value.Length - 1
            EncodedVal <<= 4
            EncodedVal += Long.Parse(value.Substring(n, 1))
        Next
        Return CLng(EncodedVal)
    End Function

    Public Shared Function DecodeSelcallID(ByVal value As Long) As String

        ' Where the marker sits gives the length. &HF0123 has F in bits 16-19 and decodes to
        ' "0123". &HF123456 has F in bits 24-27 instead and decodes to "123456". Hex writes
        ' nibbles 0-9 as the same digits, and without a marker the low 16 bits are read as four
        ' digits.
        If (value And &HF0000) = &HF0000 Then
            Return Convert.ToString(Hex(value And &HFFFF)).PadLeft(4, CChar("0"))
        ElseIf (value And &HF000000) = &HF000000 Then
            Return Convert.ToString(Hex(value And &HFFFFFF)).PadLeft(6, CChar("0"))
        Else
            Return Convert.ToString(Hex(value And &HFFFF)).PadLeft(4, CChar("0"))
        End If

    End Function

    ''' <summary>
    ''' Raised only by CancelEdit, asking whoever handles it to drop this item.
    ''' </summary>
    Friend Event RemoveMe(ByVal LineItem As SelfIdInfo)

    ' Editing state fields
    Private mEditing As Boolean
    Private mIsNew As Boolean = True
    Private mOldProduct As String
    Private mOldPrice As Double
    Private mOldQuantity As Integer

    ''' <summary>
    ''' Only records that an edit is in progress. No values are saved, so nothing is restored on
    ''' cancel.
    ''' </summary>
    Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
        If Not mEditing Then
            mEditing = True
        End If
    End Sub

    Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
        mEditing = False
        ' mIsNew is cleared before raising, so a second CancelEdit on the same item does not raise
        ' RemoveMe again.
        If mIsNew = True Then
            mIsNew = False
            RaiseEvent RemoveMe(Me)
        End If
    End Sub

    ''' <summary>
    ''' After a committed edit the item is no longer new, so a later CancelEdit leaves it in place.
    ''' </summary>
    Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
        mEditing = False
        mIsNew = False
    End Sub

    ''' <summary>
    ''' Both IDataErrorInfo members return an empty string, so binding never shows a validation
    ''' error for this item.
    ''' </summary>
    Private ReadOnly Property [Error]() As String Implements System.ComponentModel.IDataErrorInfo.Error
        Get
            Return ""
        End Get
    End Property

    Private ReadOnly Property Item(ByVal columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
        Get
            Return ""
        End Get
    End Property


End Class

End Namespace
