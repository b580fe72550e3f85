Namespace Gui.FormsNative
Partial Class NativeMainWin
    Inherits System.Windows.Forms.Form

    Public Sub New()
        m_ApplicationIni = New Tools.IniManager(globals.AppPath & "\MainWin.ini")
        m_ActiveDatabase = String.Empty
        m_TitleBarToolTip = New System.Windows.Forms.ToolTip()
        m_tableStyle = New System.Windows.Forms.DataGridTableStyle()
        commLock = False
        copyPhoneBook = Nothing
        copyAddressBook = Nothing
        copyABSelfIds = Nothing
        copyChannelLabels = Nothing
        copyScanTableLabels = Nothing
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ImageListToolBar As System.Windows.Forms.ImageList
    Friend WithEvents DataGridTableStyleTransceiver As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTransceiver As CustomDataGrid.CustomDataGrid
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemTransceiverPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemTransceiverPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemClientsEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemPackEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuItemClientsAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemClientsDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemClientsCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsTools As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuItemFileConvertClientList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemFileEditDefaultTransceiverPacks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemTransceiverSendBlank As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemTransceiverUnlock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemTransceiverUpdateFirmware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemFileOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuItemFileNewClientList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemFileOpenClientList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemFileCloseClientList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemClientsImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemFilePageSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemFilePrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemFilePrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsHelp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuItemHelpHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboTransportMedium As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MenuItemEditCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemEditCopyAddressBook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemEditCopyPhoneBook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemEditCopyChannelLabels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemEditCopyScanTableLabels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemEditPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpPDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemPackEditSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
End Class
End Namespace
