' Wraps one DataRow of a scan-table label record as a bindable object, with columns for ID,
' transceiver, scan table number and label text. Each setter writes its column, raises its own
' event and then ScanTableLabelItemChanged. The constructor routes that event to the owning
' ScanTableLabelInfoCollection. Delete and Undo keep the row state and the item's membership in
' that collection in step, and IEditableObject uses RemoveMe to drop a new item whose edit is
' cancelled.
Imports System.ComponentModel

Namespace BLL.ScanTableLabel
Public Class ScanTableLabelInfo
	Implements IEditableObject
	Implements IDataErrorInfo

	Private m_Container As ScanTableLabelInfoCollection
	Private m_Row As DataRow

	Public Const COL_ID As String = "ID"
	Public Const COL_TRANSCEIVER_ID As String = "TransceiverID"
	Public Const COL_SCAN_TABLE_NUMBER As String = "ScanTableNumber"
	Public Const COL_SCAN_TABLE_LABEL As String = "ScanTableLabel"

	Friend Event RemoveMe(ByVal LineItem As ScanTableLabelInfo)

	Private mEditing As Boolean
	Private mIsNew As Boolean = True
	Private mOldProduct As String
	Private mOldPrice As Double
	Private mOldQuantity As Integer

	Public Event IDChanged As EventHandler
	Public Event TransceiverIDChanged As EventHandler
	Public Event ScanTableNumberChanged As EventHandler
	Public Event ScanTableLabelChanged As EventHandler

	Public Event ScanTableLabelItemChanged As EventHandler

	Public Sub New(ByVal Parent As ScanTableLabelInfoCollection, ByVal dr As DataRow)
		m_Container = Parent
		m_Row = dr
		' True for a row in the Added or Detached state, meaning one not yet saved; only such
		' items are removed by CancelEdit.
		mIsNew = (dr.RowState = DataRowState.Added OrElse dr.RowState = DataRowState.Detached)

		AddHandler ScanTableLabelItemChanged, AddressOf OnScanTableLabelItemChanged
	End Sub

	Public Sub OnScanTableLabelItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		m_Container.ScanTableLabelItemChanged(Me)
	End Sub

	''' <summary>
	''' Unlike ScanTableInfo.Delete, no channel notification follows; the row is marked Deleted, or
	''' dropped from its table if still Added, and the item leaves the list.
	''' </summary>
	Public Sub Delete()
		m_Row.Delete()
		m_Container.Remove(Me)
	End Sub

	Public Sub Undo()
		' In the Deleted case the item rejoins the list before its row is restored, and the change
		' event then reports the restored values; an Added row leaves both the list and the table,
		' and other states are ignored.
		Dim status As DataRowState = Me.RowStatus

		If status = DataRowState.Deleted Then
			m_Container.Add(Me)
			m_Row.RejectChanges()
			RaiseEvent ScanTableLabelItemChanged(Me, New System.EventArgs)
		ElseIf status = DataRowState.Modified Then
			m_Row.RejectChanges()
			RaiseEvent ScanTableLabelItemChanged(Me, New System.EventArgs)
		ElseIf status = DataRowState.Added Then
			m_Container.Remove(Me)
			m_Row.RejectChanges()
		End If
	End Sub

	Public ReadOnly Property Parent() As ScanTableLabelInfoCollection
		Get
			Return m_Container
		End Get
	End Property

	Public ReadOnly Property RowStatus() As DataRowState
		Get
			Return m_Row.RowState
		End Get
	End Property

	Public Property ID() As Integer
		Get
			' DBNull reads as -1 here and in the other Integer properties.
			If m_Row(COL_ID) Is System.DBNull.Value Then
				Return -1
			End If
			Return CType(m_Row(COL_ID), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_Row(COL_ID) = Value
			RaiseEvent IDChanged(Me, New System.EventArgs)
			RaiseEvent ScanTableLabelItemChanged(Me, New System.EventArgs)
		End Set
	End Property

	Public Property TransceiverID() As Integer
		Get
			If m_Row(COL_TRANSCEIVER_ID) Is System.DBNull.Value Then
				Return -1
			End If
			Return CType(m_Row(COL_TRANSCEIVER_ID), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_Row(COL_TRANSCEIVER_ID) = Value
			RaiseEvent TransceiverIDChanged(Me, New System.EventArgs)
			RaiseEvent ScanTableLabelItemChanged(Me, New System.EventArgs)
		End Set
	End Property

	Public Property ScanTableNumber() As Integer
		Get
			If m_Row(COL_SCAN_TABLE_NUMBER) Is System.DBNull.Value Then
				Return -1
			End If
			Return CType(m_Row(COL_SCAN_TABLE_NUMBER), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_Row(COL_SCAN_TABLE_NUMBER) = Value
			RaiseEvent ScanTableNumberChanged(Me, New System.EventArgs)
			RaiseEvent ScanTableLabelItemChanged(Me, New System.EventArgs)
		End Set
	End Property

	Public Property ScanTableLabel() As String
		Get
			' A DBNull label, as in a newly added row, reads as String.Empty rather than failing
			' the String conversion.
			If m_Row(COL_SCAN_TABLE_LABEL) Is System.DBNull.Value Then
				Return String.Empty
			End If
			Return CType(m_Row(COL_SCAN_TABLE_LABEL), String)
		End Get
		Set(ByVal Value As String)
			m_Row(COL_SCAN_TABLE_LABEL) = Value
			RaiseEvent ScanTableLabelChanged(Me, New System.EventArgs)
			RaiseEvent ScanTableLabelItemChanged(Me, New System.EventArgs)
		End Set
	End Property

    Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
        If mEditing = False Then
            mEditing = True
        End If
    End Sub

    ''' <summary>
    ''' Only an item still flagged new raises RemoveMe, and only once; BeginEdit saves nothing, so
    ''' column changes made during the edit stay in the row.
    ''' </summary>
    Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
        mEditing = False
        If mIsNew Then
            mIsNew = False
            RaiseEvent RemoveMe(Me)
        End If
    End Sub

    Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
        mEditing = False
        mIsNew = False
    End Sub

	''' <summary>
	''' Both IDataErrorInfo members return empty strings, so bound controls show no validation
	''' errors.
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
