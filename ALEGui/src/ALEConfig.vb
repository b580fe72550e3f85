' Defines a Windows Forms dialog that edits the ALE configuration of one transceiver, chosen by
' the ID and connection string passed to its constructor. The form holds one reference for each
' configuration list it edits: addresses, networks, preset messages, channel presets, preset maps,
' system settings and sounding settings. Each reference starts as Nothing and is declared
' WithEvents, so handlers can subscribe once an instance is assigned. Capacity limits for those
' lists are read from the shared constants when the form is created, and an IniManager field opens
' a settings file beside the executable. The constructor must run InitializeComponent before its
' tab-page loop, and listeners can subscribe to the ALEConfigChanged event.
Imports ALE.Library.Enums
Imports ALE.Library
Imports SharedConstants.Constants
Imports Tools
Imports System.Drawing
Imports CustomDataGrid

Partial Public Class ALEConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds -1 until the constructor assigns the transceiver ID passed in, which happens before
    ''' InitializeComponent runs.
    ''' </summary>
    Private m_TransceiverID As Integer = -1
    ''' <summary>
    ''' Stored exactly as the caller passes it, with no check on format or Nothing.
    ''' </summary>
    Private m_ConnectionString As String
    Public Event ALEConfigChanged As ALEConfigChangedEventHandler
    ''' <summary>
    ''' Application.StartupPath is the directory of the running executable, so the settings file is
    ''' found next to it regardless of the current working directory; the path is built when the
    ''' form instance is created.
    ''' </summary>
    Private m_ApplicationIni As New IniManager(Application.StartupPath & "\ALEConfig.ini")
#Region "Lists owned by Transceiver"
    ''' <summary>
    ''' Each list starts as Nothing; WithEvents lets methods with Handles clauses bind to a list's
    ''' events once an instance is assigned, and moves those bindings automatically when the field
    ''' is replaced.
    ''' </summary>
    Private WithEvents m_AddressList As ALE.Library.AddressList = Nothing
    Private WithEvents m_NetworkList As ALE.Library.NetworkList = Nothing
    Private WithEvents m_PresetMessages As ALE.Library.PresetMessages = Nothing
    Private WithEvents m_ChannelPresetList As ALE.Library.ChannelPresetList = Nothing
    Private WithEvents m_PresetMapList As ALE.Library.PresetMapList = Nothing
    Private WithEvents m_SystemSettings As ALE.Library.SystemSettings = Nothing
    Private WithEvents m_SoundingSettings As ALE.Library.SoundingSettings = Nothing
#End Region
    ''' <summary>
    ''' Starts False for every new form instance.
    ''' </summary>
    Private m_finishLoading As Boolean = False
    ''' <summary>
    ''' Horizontal start of the slot label column; with SLOT_ALIAS_BASE_X at 72, the alias column
    ''' begins 64 units to its right.
    ''' </summary>
    Const SLOT_LABEL_BASE_X As Integer = 8

    'Network DataGrid Constants
    Const SLOT_ALIAS_BASE_X As Integer = 72

    ''' <summary>
    ''' The start and the step are both 24, so the first row sits exactly one step below the top
    ''' edge.
    ''' </summary>
    Const SLOT_BASE_Y As Integer = 24
    Const SLOT_DELTA_Y As Integer = 24

    ''' <summary>
    ''' These are name prefixes for the network slot controls; the paired ArrayLists below are
    ''' untyped, so anything read back from them needs a cast to its control type.
    ''' </summary>
    Const NetworkSlotLabelPrefix As String = "NetworkSlotLabel"
    Const NetworkSlotAliasPrefix As String = "NetworkSlotAlias"

    Private NetworkSlotLabelList As New ArrayList
    Private NetworkSlotAliasList As New ArrayList

    ''' <summary>
    ''' These limits are read once per form instance when the field initializers run, so each form
    ''' keeps the values it was created with; the preset map entry limit is fixed in this class at
    ''' 100 instead of coming from the shared constants.
    ''' </summary>
    Private MAXADDRESSES As Integer = ConstALELIST_NUMBER()
    Private MAXNETWORKS As Integer = ConstNETWORKLIST_NUMBER()
    Private MAXMESSAGES As Integer = ConstMESSAGE_PRESET_NUMBER()
    Private MAXPRESETS As Integer = ConstPRESET_NUMBER()
    Private MAXPRESETMAPS As Integer = ConstPRESETMAP_NUMBER()
    Private MAXPRESETMAPENTRIES As Integer = 100

    ''' <summary>
    ''' Like the designer fields further down, these are Friend WithEvents, which makes them
    ''' reachable within the assembly and lets Handles clauses bind to them.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Private ALEConfigButtonShortcut As New ArrayList


#Region " Windows Form Generated Code " 'Windows Form Designer generated code 

    ''' <summary>
    ''' Both arguments are stored before InitializeComponent so that anything the designer code
    ''' triggers already sees the transceiver ID and connection string; the tab-page loop has to
    ''' come after InitializeComponent because TabControl1 and its pages are created there.
    ''' </summary>
    Public Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
        MyBase.New()
        m_TransceiverID = TransceiverID
        m_ConnectionString = ConnectionString
        InitializeComponent()
        ' .NET suspends every control's layout while it autoscales the form; Mono suspends only the
        ' form, so the pages' anchors would move their controls before they are scaled.
        For Each page As TabPage In TabControl1.TabPages
            page.SuspendLayout()
        Next
    End Sub

    ''' <summary>
    ''' Disposes the designer container only when called through Dispose rather than from a
    ''' finalizer, and always passes the call on so the base form releases its own resources.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' This designer-owned container can be Nothing, which is why Dispose checks it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

    ''' <summary>
    ''' These designer-created controls are Friend WithEvents, so each is reachable inside the
    ''' assembly and handlers attach through Handles clauses, with the bindings following any
    ''' reassignment of the field.
    ''' </summary>
    Friend WithEvents cboLQAExchangeMode As System.Windows.Forms.ComboBox
    Friend WithEvents cboLQADecayRate As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboLQAAveraging As System.Windows.Forms.ComboBox
    Friend WithEvents chkAcceptAnycall As System.Windows.Forms.CheckBox
    Friend WithEvents numSinadThreshold As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboGlobalAutoResponse As System.Windows.Forms.ComboBox
    Friend WithEvents chkAcceptWildcardCall As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboScanRate As System.Windows.Forms.ComboBox
    Friend WithEvents chkAcceptAllcall As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents numActivityTimeout As System.Windows.Forms.NumericUpDown
    Friend WithEvents radActivityTimeout_SpecifyTimeout As System.Windows.Forms.RadioButton
    Friend WithEvents radActivityTimeout_NoTimeout As System.Windows.Forms.RadioButton
    Friend WithEvents cboAutoTransmit As System.Windows.Forms.ComboBox
    Friend WithEvents numListenTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents numScanningCallLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents radScanningCallLength_Manual As System.Windows.Forms.RadioButton
    Friend WithEvents radScanningCallLength_Auto As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkLQAExchangeEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboSoundingAddress As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents radTxSoundLengthSelectLength As System.Windows.Forms.RadioButton
    Friend WithEvents radTxSoundLengthAuto As System.Windows.Forms.RadioButton
    Friend WithEvents numTxSoundLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSoundingControl As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnAddPresetMessage As System.Windows.Forms.Button
    Friend WithEvents btnEditPresetMessage As System.Windows.Forms.Button
    Friend WithEvents btnDeletePresetMessage As System.Windows.Forms.Button
    ''' <summary>
    ''' The constructor walks the TabPages collection of this control, so the control must already
    ''' exist when InitializeComponent returns.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents btnAddNetwork As System.Windows.Forms.Button
    Friend WithEvents btnEditNetwork As System.Windows.Forms.Button
    Friend WithEvents btnDeleteNetwork As System.Windows.Forms.Button
    Friend WithEvents btnDeleteAddress As System.Windows.Forms.Button
    Friend WithEvents btnEditAddress As System.Windows.Forms.Button
    Friend WithEvents btnAddAddress As System.Windows.Forms.Button
    Friend WithEvents btnDeleteChannelPreset As System.Windows.Forms.Button
    Friend WithEvents btnEditChannelPreset As System.Windows.Forms.Button
    Friend WithEvents btnAddChannelPreset As System.Windows.Forms.Button
    Friend WithEvents TabAddress As System.Windows.Forms.TabPage
    Friend WithEvents TabNetwork As System.Windows.Forms.TabPage
    Friend WithEvents TabPresetMessages As System.Windows.Forms.TabPage
    Friend WithEvents TabChannelPresets As System.Windows.Forms.TabPage
    Friend WithEvents TabSystemSettings As System.Windows.Forms.TabPage
    Friend WithEvents TabSoundingSettings As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboScanTable As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    ''' <summary>
    ''' The grids are declared with the CustomDataGrid type from the imported library, not the
    ''' standard Windows Forms grid, so their members come from that library.
    ''' </summary>
    Friend WithEvents dgAddress As CustomDataGrid.CustomDataGrid
    Friend WithEvents TabPresetMap As System.Windows.Forms.TabPage
    Friend WithEvents btnAssignChannelPreset As System.Windows.Forms.Button
    Friend WithEvents btnRemoveChannelPresetAssignment As System.Windows.Forms.Button
    Friend WithEvents btnDeletePresetMap As System.Windows.Forms.Button
    Friend WithEvents btnEditPresetMap As System.Windows.Forms.Button
    Friend WithEvents btnAddPresetMap As System.Windows.Forms.Button
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents dgPresetMessages As CustomDataGrid.CustomDataGrid
    Friend WithEvents dgNetwork As CustomDataGrid.CustomDataGrid
    Friend WithEvents dgChannelPresets As CustomDataGrid.CustomDataGrid
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents lblChannelNumber As System.Windows.Forms.Label
    Friend WithEvents lblRxFreq As System.Windows.Forms.Label
    Friend WithEvents lblPreProgrammed As System.Windows.Forms.Label
    Friend WithEvents lblTxPower As System.Windows.Forms.Label
    Friend WithEvents lblSelcallType As System.Windows.Forms.Label
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblTxFreq As System.Windows.Forms.Label
    Friend WithEvents lstPresetMap As System.Windows.Forms.ListBox
    Friend WithEvents lstChannelPresets As System.Windows.Forms.ListBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents numRetriesPerScanField As System.Windows.Forms.NumericUpDown
    Friend WithEvents numCallRetryLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents numBERThreshold As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSinadVsBER As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpboxNetworkConfiguration As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each of the two time values on the sounding page is entered through three separate combo
    ''' boxes, one each for hours, minutes and seconds, so any code that reads or writes a time must
    ''' handle all three boxes together.
    ''' </summary>
    Friend WithEvents cboNextSound_hours As System.Windows.Forms.ComboBox
    Friend WithEvents cboNextSound_seconds As System.Windows.Forms.ComboBox
    Friend WithEvents cboNextSound_minutes As System.Windows.Forms.ComboBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents cboSoundingInterval_seconds As System.Windows.Forms.ComboBox
    Friend WithEvents cboSoundingInterval_minutes As System.Windows.Forms.ComboBox
    Friend WithEvents cboSoundingInterval_hours As System.Windows.Forms.ComboBox
    Friend WithEvents btnReassignSelfAddress As System.Windows.Forms.Button
End Class
