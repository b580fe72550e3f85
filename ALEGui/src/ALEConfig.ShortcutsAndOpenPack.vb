' Lets the configuration form reload its datasets, forward settings-change events, map keyboard
' shortcuts to buttons on the active tab, and show progress while a background worker opens an ALE
' pack. RefreshAll reloads every dataset for the current transceiver before repainting each grid
' and settings panel. ButtonShortcut entries tie a button to the tab page that owns it; the tab
' control's KeyDown handler searches them. OpenALEPackForm starts its worker when it loads, and
' the controller then calls back through Start, Display, Failed and Completed. A flag set in Start
' and cleared in Failed or Completed decides whether Exit closes the form or cancels the work.
Imports ALEConstants
Imports ALE.Library
Imports System.Collections.Generic

Partial Public Class ALEConfig
    Inherits System.Windows.Forms.Form

#Region " Members "

#End Region 'Members

#Region " Construction and Destruction "


#End Region 'Construction and Destruction

#Region " Properties "


#End Region 'Properties

#Region " Methods "

    ''' <summary>
    ''' All seven datasets are reloaded before any GUI is repopulated. Because the settings fields
    ''' raise events handled below, assigning new objects to them moves those handlers onto the
    ''' fresh instances.
    ''' </summary>
    Private Sub RefreshAll()

        'Refresh the contents of the datasets from the ale database
        m_AddressList = AddressList.GetAddressList(m_TransceiverID, m_ConnectionString)
        m_NetworkList = NetworkList.GetNetworkList(m_TransceiverID, m_ConnectionString)
        m_PresetMessages = PresetMessages.GetPresetMessages(m_TransceiverID, m_ConnectionString)
        m_PresetMapList = PresetMapList.GetPresetMapList(m_TransceiverID, m_ConnectionString)
        m_ChannelPresetList = ALE.Library.ChannelPresetList.GetChannelPresetList(m_TransceiverID, m_ConnectionString)
        m_SystemSettings = SystemSettings.GetSystemSettings(m_TransceiverID, m_ConnectionString)
        m_SoundingSettings = SoundingSettings.GetSoundingSettings(m_TransceiverID, m_ConnectionString)

        ' The Nothing arguments are passed to every populate call, so none of them receives a
        ' selection or filter to restore.
        PopulateAddressListGUI(m_AddressList, Nothing, Nothing)
        PopulateNetworkListGUI(m_NetworkList, Nothing, Nothing)
        PopulatePresetMessagesListGUI(m_PresetMessages, Nothing)
        PopulatePresetMapListGUI(m_PresetMapList, Nothing)
        PopulateChannelPresetListGUI(m_ChannelPresetList, Nothing, Nothing)
        PopulateSystemSettingsGUI(m_SystemSettings)
        PopulateSoundingSettingsGUI(m_SoundingSettings)
    End Sub

#End Region 'Methods

#Region " Locally Raised Events "
    Public Delegate Sub ALEConfigChangedEventHandler(ByVal TransceiverID As Integer)
#End Region 'Events

#Region " Event Handlers "
    ''' <summary>
    ''' One handler serves both settings objects and re-raises their change as a single
    ''' configuration-changed event carrying the same transceiver ID.
    ''' </summary>
    Private Sub ConfigChanged(ByVal TransceiverID As Integer) Handles m_SystemSettings.ALESystemSettingsChanged, _
        m_SoundingSettings.ALESoundingSettingsChanged
        RaiseEvent ALEConfigChanged(TransceiverID)
    End Sub
#End Region 'Event handlers


#Region "Assigning shortcut keys to buttons"
    ''' <summary>
    ''' Holds one keyboard shortcut. ButtonOwner is compared by reference with the selected tab
    ''' page, so the shortcut only fires while that page is showing.
    ''' </summary>
    Public Class ButtonShortcut

#Region " Members "
        Public ButtonObject As Button
        Public ButtonOwner As Object
        Public KeyCode As Keys
        Public ControlKeyModifierRequired, ShiftKeyModifierRequired As Boolean
        Private Tip As ToolTip = New ToolTip

#End Region 'Members

#Region " Construction and Destruction "
        ''' <summary>
        ''' Builds the tooltip as the caption followed by the key combination. For example, Tip
        ''' "Save" with Control set, Shift clear and Keys.S gives "Save (CTRL + S)".
        ''' </summary>
        Public Sub New(ByVal ButtonObject As Button, ByRef ButtonOwner As Object, ByVal KeyCode As Keys, ByVal ControlKeyModifierRequired As Boolean, ByVal ShiftKeyModifierRequired As Boolean, ByVal Tip As String)
            Dim Temp As String = ""
            Me.ButtonObject = ButtonObject
            Me.ButtonOwner = ButtonOwner
            Me.KeyCode = KeyCode
            Me.ControlKeyModifierRequired = ControlKeyModifierRequired
            Me.ShiftKeyModifierRequired = ShiftKeyModifierRequired
            If Me.ControlKeyModifierRequired Then
                Temp = Temp + "CTRL + "
            End If
            If Me.ShiftKeyModifierRequired Then
                Temp = Temp + "SHIFT + "
            End If

            Me.Tip.SetToolTip(Me.ButtonObject, String.Format("{0} ({1})", Tip, Temp + Me.KeyCode.ToString))
        End Sub

#End Region 'Construction and Destruction

    End Class

    Private Sub TabControl1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TabControl1.KeyDown
        Dim btnShortcut As ButtonShortcut
        ' Escape always triggers Cancel, whichever tab is selected and whatever modifiers are
        ' held.
        If e.KeyCode.Equals(Keys.Escape) Then
            btnCancel.PerformClick()
        Else
            ' The loop does not stop at the first match, so each enabled shortcut on the selected
            ' tab that matches fires.
            For Each btnShortcut In ALEConfigButtonShortcut
                If TabControl1.SelectedTab Is btnShortcut.ButtonOwner AndAlso btnShortcut.ButtonObject.Enabled Then
                    If btnShortcut.KeyCode.Equals(e.KeyCode) Then
                        ' The Control and Shift states must match exactly, so Ctrl+Shift+S does
                        ' not fire a Ctrl+S shortcut. Alt is not checked.
                        If e.Control.Equals(btnShortcut.ControlKeyModifierRequired) Then
                            If e.Shift.Equals(btnShortcut.ShiftKeyModifierRequired) Then
                                btnShortcut.ButtonObject.PerformClick()
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub
#End Region


#Region " OpenALEPackForm Class "
    Private Class OpenALEPackForm
        Inherits FormProgress
        Implements Background.IClient
        Public Event TaskFinished(ByVal sender As Object)
        Public Event TaskError(ByVal sender As Object, ByVal e As System.Exception)

#Region " Members "
        Private m_OpenALEPackActive As Boolean = False
        Private m_Controller As Background.Controller
        Private m_OpenALEPackWorker As ALEGui.Gui.WorkerThread.OpenALEPackWorker
        Private m_TransceiverID As Integer
        Private m_ConnectionString As String
#End Region 'Members

#Region " Construction and Destruction "
        Public Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
            MyBase.New()
            m_TransceiverID = TransceiverID
            m_ConnectionString = ConnectionString
            SetTitle("Open ALE Pack")
        End Sub

        ''' <summary>
        ''' The worker and controller are created here rather than in the constructor, so the work
        ''' starts only once the form is shown. Until then OpenALEPackWorker returns Nothing.
        ''' </summary>
        Private Sub OpenDatabaseProgressForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            'Instantiate the OpenALEPack worker object
            m_OpenALEPackWorker = New ALEGui.Gui.WorkerThread.OpenALEPackWorker(m_TransceiverID, m_ConnectionString)
            'Now create a controller for the worker
            m_Controller = New Background.Controller(Me)

            'And then start it on it's merry way
            m_Controller.Start(m_OpenALEPackWorker)
        End Sub

#End Region 'Construction and Destruction

#Region " Properties "
        Public ReadOnly Property OpenALEPackWorker() As ALEGui.Gui.WorkerThread.OpenALEPackWorker
            Get
                Return m_OpenALEPackWorker
            End Get
        End Property
#End Region 'Properties

#Region " IClient methods "

#Region " Backgorund.IClient "
        ''' <summary>
        ''' Marks the task active so that Exit cancels it instead of closing the form, and resets
        ''' the progress display.
        ''' </summary>
        Private Sub Start(ByVal Controller As Background.Controller) Implements Background.IClient.Start
            m_OpenALEPackActive = True
            lblDescription.Text = String.Empty
            ProgressBar.Value = 0
            lblPercentage.Text = "0%"
        End Sub

        ''' <summary>
        ''' The bar and the label both show the controller's current percent next to the latest
        ''' status text.
        ''' </summary>
        Private Sub Display(ByVal Text As String) Implements Background.IClient.Display
            lblDescription.Text = Text
            ProgressBar.Value = m_Controller.Percent.ToString
            lblPercentage.Text = m_Controller.Percent.ToString + "%"
        End Sub

        ''' <summary>
        ''' The form is closed before TaskError is raised, so handlers see a closed form.
        ''' </summary>
        Private Sub Failed(ByVal e As System.Exception) Implements Background.IClient.Failed
            Me.Cursor = Cursors.Default
            m_OpenALEPackActive = False
            Me.Close()
            RaiseEvent TaskError(Me, e)
        End Sub

        ''' <summary>
        ''' The form stays open on completion. Clearing the flag lets the next Exit press close it
        ''' with an OK result.
        ''' </summary>
        Private Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed
            lblDescription.Text = "Completed"
            ProgressBar.Value = m_Controller.Percent.ToString
            lblPercentage.Text = m_Controller.Percent.ToString + "%"
            m_OpenALEPackActive = False
            RaiseEvent TaskFinished(Me)
        End Sub

#End Region 'ALEGui.Backgorund.IClient
#End Region 'IClient

#Region " Event Handlers "
        ''' <summary>
        ''' While the task runs, Exit only sets Cancel and asks the controller to stop. The form
        ''' remains open until Completed or Failed is called back.
        ''' </summary>
        Private Sub Exit_Pressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ExitPressed
            If Not m_OpenALEPackActive Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Else
                Me.DialogResult = DialogResult.Cancel
                m_Controller.Cancel()
            End If
        End Sub

#End Region 'Event Handlers


    End Class

#End Region 'OpenALEPackForm


End Class
