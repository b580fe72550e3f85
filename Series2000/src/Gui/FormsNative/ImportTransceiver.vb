' Runs a modal dialog that lists transceivers from an external collection and copies the selected
' ones into the current collection. The selection is rebuilt on every grid repaint, and OK is
' enabled only while that selection is non-empty. On OK, each selection gets a new target created
' in the current collection. That target is filled by a background copy worker inside a nested
' progress dialog, one selection at a time. Targets that fail are deleted, and successful ones are
' exposed through ImportedTransceivers.
Imports BLL
Imports System.ComponentModel
Imports CustomDataGrid
Imports ALE.ComCtl
Imports ALECDCL

Namespace Gui.FormsNative
Public Class ImportTransceiver
    Inherits System.Windows.Forms.Form

#Region " Private Declarations "
    Private m_CurrentTransceiverCollection As Transceiver.TransceiverInfoCollection
    Private m_ExternalTransceiverCollection As Transceiver.TransceiverInfoCollection
    ''' <summary>
    ''' Rebuilt on each repaint of the grid, so btnOK_Click works on the selection as of the last
    ''' paint.
    ''' </summary>
    Private m_ExternalTransceiversSelected As ArrayList = New ArrayList()
    ''' <summary>
    ''' Targets whose progress dialog did not return Abort, in import order.
    ''' </summary>
    Private m_ExternalTransceiversImported As ArrayList = New ArrayList()
#End Region

#Region " Constructors "
    ''' <summary>
    ''' New entries go into CurrentTransceiverCollection. The column styles of the passed
    ''' DataGridTableStyle are copied so this grid shows the same columns as the caller's grid.
    ''' </summary>
    Public Sub New(ByRef CurrentTransceiverCollection As Transceiver.TransceiverInfoCollection, ByVal ExternalTransceiverCollection As Transceiver.TransceiverInfoCollection, ByRef DataGridTableStyle As DataGridTableStyle)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_CurrentTransceiverCollection = CurrentTransceiverCollection
        m_ExternalTransceiverCollection = ExternalTransceiverCollection

        ' Create DataGridTableStyles for transceivers, copying column properties
        Dim newDataGridTableStyle As DataGridTableStyle = New DataGridTableStyle
        DatagridUtil.CopyDefaultTableStyle(newDataGridTableStyle)
        DatagridUtil.CopyGridColumnStyles(DataGridTableStyle, newDataGridTableStyle)
        ' The mapping name matches the type name of the bound collection, so the DataGrid applies
        ' this style once the DataSource is set in Load.
        newDataGridTableStyle.MappingName = "TransceiverInfoCollection"
        DataGridTransceiver.TableStyles.Add(newDataGridTableStyle)
    End Sub
#End Region

#Region " Control Events "
    ''' <summary>
    ''' Reads the selection on every repaint, so selection changes are picked up whenever the grid
    ''' redraws.
    ''' </summary>
    Private Sub DataGridTransceiver_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DataGridTransceiver.Paint
        ' The CurrencyManager for the bound source gives the list object behind each grid row
        ' index.
        Dim cm As CurrencyManager = CType(Me.BindingContext.Item(DataGridTransceiver.DataSource), CurrencyManager)
        m_ExternalTransceiversSelected.Clear()
        ' Creates new ArrayList of selected transceivers
        For i As Integer = 0 To m_ExternalTransceiverCollection.Count - 1
            If DataGridTransceiver.IsSelected(i) Then
                m_ExternalTransceiversSelected.Add(cm.List(i))
            End If
        Next

        If m_ExternalTransceiversSelected.Count > 0 Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Binding happens here, after the constructor has added the table style, so the style is in
    ''' place when the data first appears.
    ''' </summary>
    Private Sub ImportTransceiver_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        DataGridTransceiver.DataSource = m_ExternalTransceiverCollection
        DataGridTransceiver.DataMember = String.Empty
    End Sub

#End Region

#Region " Public Properties "
    Public ReadOnly Property ImportedTransceivers() As ArrayList
        Get
            Return m_ExternalTransceiversImported
        End Get
    End Property
#End Region

#Region " Create Transceiver "
    ''' <summary>
    ''' Closing the modal progress dialog ends its ShowDialog call in btnOK_Click. A plain Close on
    ''' a modal form returns Cancel, which btnOK_Click counts as success. The handler is then
    ''' detached from the finished dialog.
    ''' </summary>
    Private Sub ImportTransceiverFinished(ByVal sender As Object)
        Dim DeviceProgressForm As ImportTransceiverProgressForm = CType(sender, ImportTransceiverProgressForm)
        DeviceProgressForm.Close()
        RemoveHandler DeviceProgressForm.TaskFinished, AddressOf ImportTransceiverFinished
    End Sub

    ''' <summary>
    ''' Modal dialog that runs one source-to-target copy on a background controller and reports
    ''' progress through the IClient callbacks.
    ''' </summary>
    Private Class ImportTransceiverProgressForm
        Inherits FormProgress
        Implements Background.IClient

#Region " Declarations "

        Public Event TaskFinished(ByVal sender As Object)

        Private m_SourceTransceiver As Transceiver.TransceiverInfo
        Private m_TargetTransceiver As Transceiver.TransceiverInfo

        Private m_CreateTransceiverActive As Boolean = False
        Private m_Controller As Background.Controller
        Private m_CopyTransceiverWorker As WorkerThread.CopyTransceiverWorker

#End Region

#Region " Constructors "
        Public Sub New(ByVal Title As String, ByVal Source As Transceiver.TransceiverInfo, ByRef Target As Transceiver.TransceiverInfo)
            MyBase.New()
            m_SourceTransceiver = Source
            m_TargetTransceiver = Target
            MyBase.SetTitle(Title)
            MyBase.Closeable = False
        End Sub
#End Region

#Region " Control Events "
        Private Sub Exit_Pressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ExitPressed
        End Sub

        Private Sub CreateTransceiverProgressForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            ' The copy starts when the dialog loads. The controller receives this form as its
            ' IClient and calls back Start, Display, Failed and Completed.
            m_CopyTransceiverWorker = New WorkerThread.CopyTransceiverWorker(m_SourceTransceiver, m_TargetTransceiver)
            m_Controller = New Background.Controller(Me)
            m_Controller.Start(m_CopyTransceiverWorker)
        End Sub
#End Region

#Region " IClient "
        ''' <summary>
        ''' Resets the description, bar and percentage before the worker reports anything.
        ''' </summary>
        Private Sub IClient_Start(ByVal Controller As Background.Controller) Implements Background.IClient.Start
            m_CreateTransceiverActive = True
            MyBase.lblDescription.Text = String.Empty
            MyBase.ProgressBar.Value = 0
            MyBase.lblPercentage.Text = "0%"
        End Sub

        Private Sub IClient_Display(ByVal Text As String) Implements Background.IClient.Display
            MyBase.lblDescription.Text = Text
            ' The percentage comes from the controller, not from the text passed in.
            MyBase.ProgressBar.Value = m_Controller.Percent
            MyBase.lblPercentage.Text = CStr(m_Controller.Percent) & "%"
        End Sub

        ''' <summary>
        ''' Setting DialogResult on the modal form closes it with Abort. TaskFinished is not raised
        ''' on this path.
        ''' </summary>
        Private Sub IClient_Failed(ByVal e As System.Exception) Implements Background.IClient.Failed
            m_CreateTransceiverActive = False
            Me.DialogResult = DialogResult.Abort
        End Sub

        ''' <summary>
        ''' The Cancelled flag is not consulted. The serial number is copied here, after the worker
        ''' finishes, and Parent.Update stores the change before TaskFinished closes the dialog.
        ''' </summary>
        Private Sub IClient_Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed
            MyBase.lblDescription.Text = "Completed"
            MyBase.ProgressBar.Value = m_Controller.Percent
            MyBase.lblPercentage.Text = CStr(m_Controller.Percent) & "%"
            m_TargetTransceiver.SerialNumber = m_SourceTransceiver.SerialNumber
            m_TargetTransceiver.Parent.Update()
            m_CreateTransceiverActive = False
            RaiseEvent TaskFinished(Me)
        End Sub

#End Region
    End Class
#End Region

#Region " Control Events "

    ' Adds new transceivers to current transceiver collection
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' One import at a time, because each progress dialog is modal and blocks the loop until it
        ' closes.
        For i As Integer = 0 To m_ExternalTransceiversSelected.Count - 1
            Dim SourceTransceiver As Transceiver.TransceiverInfo = CType(m_ExternalTransceiversSelected(i), Transceiver.TransceiverInfo)
            ' The target is created and the collection updated before the copy, so the worker gets
            ' a stored entry to fill.
            Dim TargetTransceiver As Transceiver.TransceiverInfo = m_CurrentTransceiverCollection.Create
            m_CurrentTransceiverCollection.Update()
            ' Title example: with three selections, i = 1 gives "Importing Client 2 of 3".
            Dim DeviceProgressForm As New ImportTransceiverProgressForm(String.Format("Importing Client {0} of {1}", i + 1, m_ExternalTransceiversSelected.Count), CType(SourceTransceiver, Transceiver.TransceiverInfo), TargetTransceiver)
            AddHandler DeviceProgressForm.TaskFinished, AddressOf ImportTransceiverFinished
            ' Returns Abort on failure. Otherwise it returns the result of the Close call in
            ' ImportTransceiverFinished.
            Dim hresult As Windows.Forms.DialogResult = DeviceProgressForm.ShowDialog(Me)
            DeviceProgressForm.Dispose()
            Select Case hresult
                Case Windows.Forms.DialogResult.Abort
                    Dim msg As String
                    Dim ret As DialogResult
                    Const caption As String = "Failed to Import Client"
                    ' Only offers to continue while selections remain. On the last one, OK is the
                    ' only choice, so ret is never No and the loop simply ends.
                    If i < m_ExternalTransceiversSelected.Count - 1 Then
                        msg = "Database Error - Continue with remaining selections?"
                        ret = MessageBox.Show(msg, caption, MessageBoxButtons.YesNo)
                    Else
                        msg = "Database Error"
                        ret = MessageBox.Show(msg, caption, MessageBoxButtons.OK)
                    End If
                    ' Removes the target created for this failed copy so no empty entry stays in
                    ' the current collection.
                    TargetTransceiver.Delete()
                    m_CurrentTransceiverCollection.Update()
                    If ret = Windows.Forms.DialogResult.No Then
                        Exit For
                    End If
                Case Else
                    m_ExternalTransceiversImported.Add(TargetTransceiver)
            End Select
        Next
        ' If nothing was imported the dialog stays open, so the user can pick again or leave with
        ' Escape.
        If m_ExternalTransceiversImported.Count > 0 Then
            Me.Close()
        End If
    End Sub

    Private Sub DataGridTransceiver_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridTransceiver.DoubleClick
        ' Ctrl is excluded so that Ctrl-clicks used for multi-selection do not start an import.
        If (DataGridTransceiver.RowClicked >= 0 AndAlso Not Control.ModifierKeys.Equals([Keys].Control)) Then
            btnOK.PerformClick()
        End If
    End Sub

    Private Sub TabControl1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TabControl1.KeyDown
        ' Escape closes without importing, and Enter acts like OK.
        Select Case e.KeyCode
            Case Keys.Escape : Close()
            Case Keys.Enter : btnOK.PerformClick()
        End Select
    End Sub

#End Region

End Class
End Namespace
