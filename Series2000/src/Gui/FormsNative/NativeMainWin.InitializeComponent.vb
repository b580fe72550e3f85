Imports Eltalor.Utilities
Imports CSLA
Imports Microsoft.Win32
Imports Series2000.Biz
Imports Series2000.Gui.Forms

Namespace Gui.FormsNative
Partial Class NativeMainWin
    Inherits Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NativeMainWin))
        Me.ImageListToolBar = New System.Windows.Forms.ImageList(Me.components)
        Me.DataGridTableStyleTransceiver = New System.Windows.Forms.DataGridTableStyle
        Me.cmsPack = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuItemPackEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuItemClientsAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemClientsDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemClientsCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemEditCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemEditCopyAddressBook = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemEditCopyPhoneBook = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemEditCopyChannelLabels = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemEditCopyScanTableLabels = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemEditPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemTransceiverEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemALEConfig = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemTransceiverSend = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemTransceiverReceive = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemTransceiverPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemTransceiverPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemClientsEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemTransceiver = New System.Windows.Forms.ToolStripDropDownButton
        Me.MenuItemClients = New System.Windows.Forms.ToolStripDropDownButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.StatusBarPanelInfraredConnection = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBarPanelMisc = New System.Windows.Forms.ToolStripStatusLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBoxEltalorLogo = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.cmsFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuItemFileNewClientList = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemFileOpenClientList = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemFileCloseClientList = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemClientsImport = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemFilePageSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemFilePrint = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemFilePrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemFile = New System.Windows.Forms.ToolStripDropDownButton
        Me.cmsTools = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuItemFileConvertClientList = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemFileEditDefaultTransceiverPacks = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemTransceiverSendBlank = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemTransceiverUnlock = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemTransceiverUpdateFirmware = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemFileOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemTools = New System.Windows.Forms.ToolStripDropDownButton
        Me.cmsHelp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuItemHelpHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemHelp = New System.Windows.Forms.ToolStripDropDownButton
        Me.DataGridTransceiver = New CustomDataGrid.CustomDataGrid
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsbNew = New System.Windows.Forms.ToolStripButton
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbAdd = New System.Windows.Forms.ToolStripButton
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton
        Me.tsbEdit = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbEditPack = New System.Windows.Forms.ToolStripButton
        Me.tsbEditAle = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSendPack = New System.Windows.Forms.ToolStripButton
        Me.tsbReceivePack = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.MainMenu = New System.Windows.Forms.ToolStrip
        Me.cboTransportMedium = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.MenuItemPackEditSep = New System.Windows.Forms.ToolStripSeparator
        Me.cmsPack.SuspendLayout()
        Me.cmsEdit.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxEltalorLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsFile.SuspendLayout()
        Me.cmsTools.SuspendLayout()
        Me.cmsHelp.SuspendLayout()
        CType(Me.DataGridTransceiver, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.MainMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListToolBar
        '
        Me.ImageListToolBar.ImageStream = CType(resources.GetObject("ImageListToolBar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListToolBar.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListToolBar.Images.SetKeyName(0, "")
        '
        'DataGridTableStyleTransceiver
        '
        Me.DataGridTableStyleTransceiver.DataGrid = Nothing
        Me.DataGridTableStyleTransceiver.HeaderForeColor = System.Drawing.SystemColors.ControlText
        '
        'cmsPack
        '
        Me.cmsPack.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemPackEdit, Me.MenuItemPackEditSep, Me.MenuItemTransceiverEdit, Me.MenuItemALEConfig, Me.ToolStripSeparator4, Me.MenuItemTransceiverSend, Me.MenuItemTransceiverReceive, Me.ToolStripSeparator5, Me.MenuItemTransceiverPrint, Me.MenuItemTransceiverPrintPreview, Me.ToolStripSeparator6, Me.MenuItemClientsEdit})
        Me.cmsPack.Name = "cmsPack"
        Me.cmsPack.Size = New System.Drawing.Size(239, 226)
        '
        'MenuItemPackEdit
        '
        Me.MenuItemPackEdit.DropDown = Me.cmsEdit
        Me.MenuItemPackEdit.Name = "MenuItemPackEdit"
        Me.MenuItemPackEdit.Size = New System.Drawing.Size(238, 22)
        Me.MenuItemPackEdit.Text = "Edit"
        Me.MenuItemPackEdit.Visible = False
        '
        'cmsEdit
        '
        Me.cmsEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemClientsAdd, Me.MenuItemClientsDelete, Me.ToolStripMenuItem5, Me.MenuItemClientsCopy, Me.ToolStripMenuItem7, Me.MenuItemEditCopy, Me.MenuItemEditPaste})
        Me.cmsEdit.Name = "cmsEdit"
        Me.cmsEdit.Size = New System.Drawing.Size(208, 126)
        '
        'MenuItemClientsAdd
        '
        Me.MenuItemClientsAdd.Image = My.Resources.Resources.radio__plus
        Me.MenuItemClientsAdd.Name = "MenuItemClientsAdd"
        Me.MenuItemClientsAdd.Size = New System.Drawing.Size(207, 22)
        Me.MenuItemClientsAdd.Text = "&Add Pack..."
        '
        'MenuItemClientsDelete
        '
        Me.MenuItemClientsDelete.Image = My.Resources.Resources.radio__minus
        Me.MenuItemClientsDelete.Name = "MenuItemClientsDelete"
        Me.MenuItemClientsDelete.Size = New System.Drawing.Size(207, 22)
        Me.MenuItemClientsDelete.Text = "&Delete Pack"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(204, 6)
        '
        'MenuItemClientsCopy
        '
        Me.MenuItemClientsCopy.Image = My.Resources.Resources.radio_clone
        Me.MenuItemClientsCopy.Name = "MenuItemClientsCopy"
        Me.MenuItemClientsCopy.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.MenuItemClientsCopy.Size = New System.Drawing.Size(207, 22)
        Me.MenuItemClientsCopy.Text = "&Clone Pack"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(204, 6)
        '
        'MenuItemEditCopy
        '
        Me.MenuItemEditCopy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemEditCopyAddressBook, Me.MenuItemEditCopyPhoneBook, Me.MenuItemEditCopyChannelLabels, Me.MenuItemEditCopyScanTableLabels})
        Me.MenuItemEditCopy.Image = My.Resources.Resources.documents_text
        Me.MenuItemEditCopy.Name = "MenuItemEditCopy"
        Me.MenuItemEditCopy.Size = New System.Drawing.Size(207, 22)
        Me.MenuItemEditCopy.Text = "Copy"
        '
        'MenuItemEditCopyAddressBook
        '
        Me.MenuItemEditCopyAddressBook.Name = "MenuItemEditCopyAddressBook"
        Me.MenuItemEditCopyAddressBook.Size = New System.Drawing.Size(167, 22)
        Me.MenuItemEditCopyAddressBook.Text = "Address Book"
        '
        'MenuItemEditCopyPhoneBook
        '
        Me.MenuItemEditCopyPhoneBook.Name = "MenuItemEditCopyPhoneBook"
        Me.MenuItemEditCopyPhoneBook.Size = New System.Drawing.Size(167, 22)
        Me.MenuItemEditCopyPhoneBook.Text = "Phone Book"
        '
        'MenuItemEditCopyChannelLabels
        '
        Me.MenuItemEditCopyChannelLabels.Name = "MenuItemEditCopyChannelLabels"
        Me.MenuItemEditCopyChannelLabels.Size = New System.Drawing.Size(167, 22)
        Me.MenuItemEditCopyChannelLabels.Text = "Channel Labels"
        '
        'MenuItemEditCopyScanTableLabels
        '
        Me.MenuItemEditCopyScanTableLabels.Name = "MenuItemEditCopyScanTableLabels"
        Me.MenuItemEditCopyScanTableLabels.Size = New System.Drawing.Size(167, 22)
        Me.MenuItemEditCopyScanTableLabels.Text = "Scan Table Labels"
        '
        'MenuItemEditPaste
        '
        Me.MenuItemEditPaste.Image = My.Resources.Resources.clipboard_paste_document_text
        Me.MenuItemEditPaste.Name = "MenuItemEditPaste"
        Me.MenuItemEditPaste.Size = New System.Drawing.Size(207, 22)
        Me.MenuItemEditPaste.Text = "Paste"
        '
        'MenuItemTransceiverEdit
        '
        Me.MenuItemTransceiverEdit.Image = My.Resources.Resources.application_detail
        Me.MenuItemTransceiverEdit.Name = "MenuItemTransceiverEdit"
        Me.MenuItemTransceiverEdit.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.MenuItemTransceiverEdit.Size = New System.Drawing.Size(238, 22)
        Me.MenuItemTransceiverEdit.Text = "Edit &Transceiver..."
        '
        'MenuItemALEConfig
        '
        Me.MenuItemALEConfig.Image = My.Resources.Resources.application_list
        Me.MenuItemALEConfig.Name = "MenuItemALEConfig"
        Me.MenuItemALEConfig.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.MenuItemALEConfig.Size = New System.Drawing.Size(238, 22)
        Me.MenuItemALEConfig.Text = "Edit &ALE..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(312, 6)
        '
        'MenuItemTransceiverSend
        '
        Me.MenuItemTransceiverSend.Image = My.Resources.Resources.drive_download
        Me.MenuItemTransceiverSend.Name = "MenuItemTransceiverSend"
        Me.MenuItemTransceiverSend.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.MenuItemTransceiverSend.Size = New System.Drawing.Size(315, 22)
        Me.MenuItemTransceiverSend.Text = "&Send"
        '
        'MenuItemTransceiverReceive
        '
        Me.MenuItemTransceiverReceive.Image = My.Resources.Resources.drive_upload
        Me.MenuItemTransceiverReceive.Name = "MenuItemTransceiverReceive"
        Me.MenuItemTransceiverReceive.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.MenuItemTransceiverReceive.Size = New System.Drawing.Size(315, 22)
        Me.MenuItemTransceiverReceive.Text = "&Receive"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(312, 6)
        '
        'MenuItemTransceiverPrint
        '
        Me.MenuItemTransceiverPrint.Name = "MenuItemTransceiverPrint"
        Me.MenuItemTransceiverPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.MenuItemTransceiverPrint.Size = New System.Drawing.Size(315, 22)
        Me.MenuItemTransceiverPrint.Text = "&Print..."
        '
        'MenuItemTransceiverPrintPreview
        '
        Me.MenuItemTransceiverPrintPreview.Name = "MenuItemTransceiverPrintPreview"
        Me.MenuItemTransceiverPrintPreview.Size = New System.Drawing.Size(315, 22)
        Me.MenuItemTransceiverPrintPreview.Text = "Print Pre&view..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(312, 6)
        '
        'MenuItemClientsEdit
        '
        Me.MenuItemClientsEdit.Image = My.Resources.Resources.radio__pencil
        Me.MenuItemClientsEdit.Name = "MenuItemClientsEdit"
        Me.MenuItemClientsEdit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.MenuItemClientsEdit.Size = New System.Drawing.Size(315, 22)
        Me.MenuItemClientsEdit.Text = "Prop&erties..."
        '
        'MenuItemTransceiver
        '
        Me.MenuItemTransceiver.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuItemTransceiver.DropDown = Me.cmsPack
        Me.MenuItemTransceiver.ForeColor = System.Drawing.Color.Black
        Me.MenuItemTransceiver.Image = CType(resources.GetObject("MenuItemTransceiver.Image"), System.Drawing.Image)
        Me.MenuItemTransceiver.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MenuItemTransceiver.Name = "MenuItemTransceiver"
        Me.MenuItemTransceiver.ShowDropDownArrow = False
        Me.MenuItemTransceiver.Size = New System.Drawing.Size(36, 21)
        Me.MenuItemTransceiver.Text = "&Pack"
        '
        'MenuItemClients
        '
        Me.MenuItemClients.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuItemClients.DropDown = Me.cmsEdit
        Me.MenuItemClients.ForeColor = System.Drawing.Color.Black
        Me.MenuItemClients.Image = CType(resources.GetObject("MenuItemClients.Image"), System.Drawing.Image)
        Me.MenuItemClients.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MenuItemClients.Name = "MenuItemClients"
        Me.MenuItemClients.ShowDropDownArrow = False
        Me.MenuItemClients.Size = New System.Drawing.Size(31, 21)
        Me.MenuItemClients.Text = "&Edit"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.StatusStrip1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.PictureBoxEltalorLogo)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 452)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(768, 49)
        Me.Panel1.TabIndex = 11
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AllowMerge = False
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.BackgroundImage = CType(resources.GetObject("StatusStrip1.BackgroundImage"), System.Drawing.Image)
        Me.StatusStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBarPanelInfraredConnection, Me.StatusBarPanelMisc})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 27)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(768, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusBarPanelInfraredConnection
        '
        Me.StatusBarPanelInfraredConnection.BackColor = System.Drawing.Color.Transparent
        Me.StatusBarPanelInfraredConnection.Name = "StatusBarPanelInfraredConnection"
        Me.StatusBarPanelInfraredConnection.Size = New System.Drawing.Size(19, 17)
        Me.StatusBarPanelInfraredConnection.Text = "    "
        '
        'StatusBarPanelMisc
        '
        Me.StatusBarPanelMisc.BackColor = System.Drawing.Color.Transparent
        Me.StatusBarPanelMisc.Name = "StatusBarPanelMisc"
        Me.StatusBarPanelMisc.Size = New System.Drawing.Size(19, 17)
        Me.StatusBarPanelMisc.Text = "    "
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(-3, -2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(186, 51)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'PictureBoxEltalorLogo
        '
        Me.PictureBoxEltalorLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxEltalorLogo.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxEltalorLogo.Image = CType(resources.GetObject("PictureBoxEltalorLogo.Image"), System.Drawing.Image)
        Me.PictureBoxEltalorLogo.Location = New System.Drawing.Point(441, 9)
        Me.PictureBoxEltalorLogo.Name = "PictureBoxEltalorLogo"
        Me.PictureBoxEltalorLogo.Size = New System.Drawing.Size(323, 12)
        Me.PictureBoxEltalorLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxEltalorLogo.TabIndex = 5
        Me.PictureBoxEltalorLogo.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(182, -2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(586, 51)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 13
        Me.PictureBox2.TabStop = False
        '
        'cmsFile
        '
        Me.cmsFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemFileNewClientList, Me.MenuItemFileOpenClientList, Me.MenuItemFileCloseClientList, Me.ToolStripMenuItem1, Me.MenuItemClientsImport, Me.ToolStripMenuItem2, Me.MenuItemFilePageSetup, Me.MenuItemFilePrint, Me.MenuItemFilePrintPreview, Me.ToolStripMenuItem4, Me.MenuItemFileExit})
        Me.cmsFile.Name = "cmsFile"
        Me.cmsFile.OwnerItem = Me.MenuItemFile
        Me.cmsFile.Size = New System.Drawing.Size(164, 198)
        '
        'MenuItemFileNewClientList
        '
        Me.MenuItemFileNewClientList.Image = My.Resources.Resources.document
        Me.MenuItemFileNewClientList.Name = "MenuItemFileNewClientList"
        Me.MenuItemFileNewClientList.Size = New System.Drawing.Size(163, 22)
        Me.MenuItemFileNewClientList.Text = "&New Database..."
        '
        'MenuItemFileOpenClientList
        '
        Me.MenuItemFileOpenClientList.Image = My.Resources.Resources.folder_horizontal_open
        Me.MenuItemFileOpenClientList.Name = "MenuItemFileOpenClientList"
        Me.MenuItemFileOpenClientList.Size = New System.Drawing.Size(163, 22)
        Me.MenuItemFileOpenClientList.Text = "&Open Database..."
        '
        'MenuItemFileCloseClientList
        '
        Me.MenuItemFileCloseClientList.Name = "MenuItemFileCloseClientList"
        Me.MenuItemFileCloseClientList.Size = New System.Drawing.Size(163, 22)
        Me.MenuItemFileCloseClientList.Text = "&Close Database"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(160, 6)
        '
        'MenuItemClientsImport
        '
        Me.MenuItemClientsImport.Image = My.Resources.Resources.database_import
        Me.MenuItemClientsImport.Name = "MenuItemClientsImport"
        Me.MenuItemClientsImport.Size = New System.Drawing.Size(163, 22)
        Me.MenuItemClientsImport.Text = "&Import..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(160, 6)
        '
        'MenuItemFilePageSetup
        '
        Me.MenuItemFilePageSetup.Name = "MenuItemFilePageSetup"
        Me.MenuItemFilePageSetup.Size = New System.Drawing.Size(163, 22)
        Me.MenuItemFilePageSetup.Text = "Page &Setup..."
        '
        'MenuItemFilePrint
        '
        Me.MenuItemFilePrint.Image = My.Resources.Resources.printer
        Me.MenuItemFilePrint.Name = "MenuItemFilePrint"
        Me.MenuItemFilePrint.Size = New System.Drawing.Size(163, 22)
        Me.MenuItemFilePrint.Text = "&Print..."
        '
        'MenuItemFilePrintPreview
        '
        Me.MenuItemFilePrintPreview.Image = My.Resources.Resources.magnifier_medium
        Me.MenuItemFilePrintPreview.Name = "MenuItemFilePrintPreview"
        Me.MenuItemFilePrintPreview.Size = New System.Drawing.Size(163, 22)
        Me.MenuItemFilePrintPreview.Text = "Print Pre&view..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(160, 6)
        '
        'MenuItemFileExit
        '
        Me.MenuItemFileExit.Name = "MenuItemFileExit"
        Me.MenuItemFileExit.Size = New System.Drawing.Size(163, 22)
        Me.MenuItemFileExit.Text = "E&xit"
        '
        'MenuItemFile
        '
        Me.MenuItemFile.BackColor = System.Drawing.Color.Transparent
        Me.MenuItemFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuItemFile.DropDown = Me.cmsFile
        Me.MenuItemFile.ForeColor = System.Drawing.Color.Black
        Me.MenuItemFile.Image = CType(resources.GetObject("MenuItemFile.Image"), System.Drawing.Image)
        Me.MenuItemFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MenuItemFile.Name = "MenuItemFile"
        Me.MenuItemFile.ShowDropDownArrow = False
        Me.MenuItemFile.Size = New System.Drawing.Size(29, 21)
        Me.MenuItemFile.Text = "&File"
        '
        'cmsTools
        '
        Me.cmsTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemFileConvertClientList, Me.MenuItemFileEditDefaultTransceiverPacks, Me.ToolStripMenuItem11, Me.MenuItemTransceiverSendBlank, Me.MenuItemTransceiverUnlock, Me.ToolStripMenuItem6, Me.MenuItemTransceiverUpdateFirmware, Me.ToolStripMenuItem12, Me.MenuItemFileOptions})
        Me.cmsTools.Name = "cmsTools"
        Me.cmsTools.Size = New System.Drawing.Size(187, 154)
        '
        'MenuItemFileConvertClientList
        '
        Me.MenuItemFileConvertClientList.Image = My.Resources.Resources.databases_relation
        Me.MenuItemFileConvertClientList.Name = "MenuItemFileConvertClientList"
        Me.MenuItemFileConvertClientList.Size = New System.Drawing.Size(186, 22)
        Me.MenuItemFileConvertClientList.Text = "Convert Database..."
        '
        'MenuItemFileEditDefaultTransceiverPacks
        '
        Me.MenuItemFileEditDefaultTransceiverPacks.Image = My.Resources.Resources.database__pencil
        Me.MenuItemFileEditDefaultTransceiverPacks.Name = "MenuItemFileEditDefaultTransceiverPacks"
        Me.MenuItemFileEditDefaultTransceiverPacks.Size = New System.Drawing.Size(186, 22)
        Me.MenuItemFileEditDefaultTransceiverPacks.Text = "&Edit Default Database"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(183, 6)
        '
        'MenuItemTransceiverSendBlank
        '
        Me.MenuItemTransceiverSendBlank.Name = "MenuItemTransceiverSendBlank"
        Me.MenuItemTransceiverSendBlank.Size = New System.Drawing.Size(186, 22)
        Me.MenuItemTransceiverSendBlank.Text = "&Default Transceiver"
        '
        'MenuItemTransceiverUnlock
        '
        Me.MenuItemTransceiverUnlock.Name = "MenuItemTransceiverUnlock"
        Me.MenuItemTransceiverUnlock.Size = New System.Drawing.Size(186, 22)
        Me.MenuItemTransceiverUnlock.Text = "&Unlock Transceiver"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(183, 6)
        '
        'MenuItemTransceiverUpdateFirmware
        '
        Me.MenuItemTransceiverUpdateFirmware.Image = My.Resources.Resources.radio__arrow
        Me.MenuItemTransceiverUpdateFirmware.Name = "MenuItemTransceiverUpdateFirmware"
        Me.MenuItemTransceiverUpdateFirmware.Size = New System.Drawing.Size(186, 22)
        Me.MenuItemTransceiverUpdateFirmware.Text = "Update &Firmware..."
        Me.MenuItemTransceiverUpdateFirmware.Visible = False
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(183, 6)
        Me.ToolStripMenuItem12.Visible = False
        '
        'MenuItemFileOptions
        '
        Me.MenuItemFileOptions.Name = "MenuItemFileOptions"
        Me.MenuItemFileOptions.Size = New System.Drawing.Size(186, 22)
        Me.MenuItemFileOptions.Text = "&Options..."
        '
        'MenuItemTools
        '
        Me.MenuItemTools.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuItemTools.DropDown = Me.cmsTools
        Me.MenuItemTools.ForeColor = System.Drawing.Color.Black
        Me.MenuItemTools.Image = CType(resources.GetObject("MenuItemTools.Image"), System.Drawing.Image)
        Me.MenuItemTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MenuItemTools.Name = "MenuItemTools"
        Me.MenuItemTools.ShowDropDownArrow = False
        Me.MenuItemTools.Size = New System.Drawing.Size(40, 21)
        Me.MenuItemTools.Text = "&Tools"
        '
        'cmsHelp
        '
        Me.cmsHelp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemHelpHelp, Me.HelpPDFToolStripMenuItem, Me.ToolStripMenuItem3, Me.MenuItemHelpAbout})
        Me.cmsHelp.Name = "cmsHelp"
        Me.cmsHelp.OwnerItem = Me.MenuItemHelp
        Me.cmsHelp.Size = New System.Drawing.Size(132, 76)
        '
        'MenuItemHelpHelp
        '
        Me.MenuItemHelpHelp.Name = "MenuItemHelpHelp"
        Me.MenuItemHelpHelp.Size = New System.Drawing.Size(131, 22)
        Me.MenuItemHelpHelp.Text = "&Help"
        '
        'HelpPDFToolStripMenuItem
        '
        Me.HelpPDFToolStripMenuItem.Name = "HelpPDFToolStripMenuItem"
        Me.HelpPDFToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.HelpPDFToolStripMenuItem.Text = "Help (PDF)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(128, 6)
        '
        'MenuItemHelpAbout
        '
        Me.MenuItemHelpAbout.Name = "MenuItemHelpAbout"
        Me.MenuItemHelpAbout.Size = New System.Drawing.Size(131, 22)
        Me.MenuItemHelpAbout.Text = "&About..."
        '
        'MenuItemHelp
        '
        Me.MenuItemHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuItemHelp.DropDown = Me.cmsHelp
        Me.MenuItemHelp.ForeColor = System.Drawing.Color.Black
        Me.MenuItemHelp.Image = CType(resources.GetObject("MenuItemHelp.Image"), System.Drawing.Image)
        Me.MenuItemHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MenuItemHelp.Name = "MenuItemHelp"
        Me.MenuItemHelp.ShowDropDownArrow = False
        Me.MenuItemHelp.Size = New System.Drawing.Size(36, 21)
        Me.MenuItemHelp.Text = "&Help"
        '
        'DataGridTransceiver
        '
        Me.DataGridTransceiver.AllowNavigation = False
        Me.DataGridTransceiver.AlternatingBackColor = System.Drawing.Color.MistyRose
        Me.DataGridTransceiver.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridTransceiver.BackColor = System.Drawing.Color.White
        Me.DataGridTransceiver.BackgroundColor = System.Drawing.Color.White
        Me.DataGridTransceiver.CaptionText = "Database Packs"
        Me.DataGridTransceiver.CaptionVisible = False
        Me.DataGridTransceiver.ContextMenuStrip = Me.cmsPack
        Me.DataGridTransceiver.DataMember = ""
        Me.DataGridTransceiver.ForeColor = System.Drawing.Color.Black
        Me.DataGridTransceiver.GridLineColor = System.Drawing.Color.Silver
        Me.DataGridTransceiver.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTransceiver.Location = New System.Drawing.Point(3, 74)
        Me.DataGridTransceiver.Name = "DataGridTransceiver"
        Me.DataGridTransceiver.Padding = New System.Windows.Forms.Padding(2)
        Me.DataGridTransceiver.ReadOnly = True
        Me.DataGridTransceiver.RowHeadersVisible = False
        Me.DataGridTransceiver.SelectionBackColor = System.Drawing.Color.IndianRed
        Me.DataGridTransceiver.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridTransceiver.Size = New System.Drawing.Size(762, 375)
        Me.DataGridTransceiver.TabIndex = 7
        Me.DataGridTransceiver.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BackgroundImage = My.Resources.Resources.gradient_bar_up
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.Controls.Add(Me.PictureBox3)
        Me.Panel2.Controls.Add(Me.ToolStrip1)
        Me.Panel2.Controls.Add(Me.MainMenu)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(768, 71)
        Me.Panel2.TabIndex = 12
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(0, 22)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(768, 2)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 10
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNew, Me.tsbOpen, Me.ToolStripSeparator1, Me.tsbAdd, Me.tsbDelete, Me.tsbEdit, Me.ToolStripSeparator2, Me.tsbEditPack, Me.tsbEditAle, Me.ToolStripSeparator3, Me.tsbSendPack, Me.tsbReceivePack, Me.ToolStripSeparator7})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 22)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(1, 2, 2, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(768, 51)
        Me.ToolStrip1.TabIndex = 8
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbNew
        '
        Me.tsbNew.BackgroundImage = CType(resources.GetObject("tsbNew.BackgroundImage"), System.Drawing.Image)
        Me.tsbNew.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tsbNew.Image = My.Resources.Resources.document
        Me.tsbNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNew.Name = "tsbNew"
        Me.tsbNew.Size = New System.Drawing.Size(85, 46)
        Me.tsbNew.Text = "New Database"
        Me.tsbNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbOpen
        '
        Me.tsbOpen.BackgroundImage = CType(resources.GetObject("tsbOpen.BackgroundImage"), System.Drawing.Image)
        Me.tsbOpen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tsbOpen.Image = My.Resources.Resources.folder_horizontal_open
        Me.tsbOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(91, 46)
        Me.tsbOpen.Text = "Open Database"
        Me.tsbOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.BackColor = System.Drawing.Color.Black
        Me.ToolStripSeparator1.ForeColor = System.Drawing.Color.White
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 49)
        '
        'tsbAdd
        '
        Me.tsbAdd.AutoSize = False
        Me.tsbAdd.BackgroundImage = CType(resources.GetObject("tsbAdd.BackgroundImage"), System.Drawing.Image)
        Me.tsbAdd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tsbAdd.Image = My.Resources.Resources.radio__plus
        Me.tsbAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAdd.Name = "tsbAdd"
        Me.tsbAdd.Size = New System.Drawing.Size(76, 46)
        Me.tsbAdd.Text = "Add Pack"
        Me.tsbAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbDelete
        '
        Me.tsbDelete.AutoSize = False
        Me.tsbDelete.BackgroundImage = CType(resources.GetObject("tsbDelete.BackgroundImage"), System.Drawing.Image)
        Me.tsbDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tsbDelete.Image = My.Resources.Resources.radio__minus
        Me.tsbDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Size = New System.Drawing.Size(76, 46)
        Me.tsbDelete.Text = "Delete Pack"
        Me.tsbDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbEdit
        '
        Me.tsbEdit.AutoSize = False
        Me.tsbEdit.BackgroundImage = CType(resources.GetObject("tsbEdit.BackgroundImage"), System.Drawing.Image)
        Me.tsbEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tsbEdit.Image = My.Resources.Resources.radio__pencil
        Me.tsbEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEdit.Name = "tsbEdit"
        Me.tsbEdit.Size = New System.Drawing.Size(76, 46)
        Me.tsbEdit.Text = "Properties"
        Me.tsbEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 49)
        '
        'tsbEditPack
        '
        Me.tsbEditPack.BackgroundImage = CType(resources.GetObject("tsbEditPack.BackgroundImage"), System.Drawing.Image)
        Me.tsbEditPack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tsbEditPack.Image = My.Resources.Resources.application_detail
        Me.tsbEditPack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbEditPack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditPack.Name = "tsbEditPack"
        Me.tsbEditPack.Size = New System.Drawing.Size(90, 46)
        Me.tsbEditPack.Text = "Edit Transceiver"
        Me.tsbEditPack.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbEditAle
        '
        Me.tsbEditAle.AutoSize = False
        Me.tsbEditAle.BackgroundImage = CType(resources.GetObject("tsbEditAle.BackgroundImage"), System.Drawing.Image)
        Me.tsbEditAle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tsbEditAle.Image = My.Resources.Resources.application_list
        Me.tsbEditAle.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbEditAle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditAle.Name = "tsbEditAle"
        Me.tsbEditAle.Size = New System.Drawing.Size(76, 46)
        Me.tsbEditAle.Text = "Edit ALE"
        Me.tsbEditAle.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 49)
        '
        'tsbSendPack
        '
        Me.tsbSendPack.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbSendPack.AutoSize = False
        Me.tsbSendPack.BackgroundImage = CType(resources.GetObject("tsbSendPack.BackgroundImage"), System.Drawing.Image)
        Me.tsbSendPack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tsbSendPack.Image = My.Resources.Resources.drive_download
        Me.tsbSendPack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSendPack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSendPack.Name = "tsbSendPack"
        Me.tsbSendPack.Size = New System.Drawing.Size(77, 46)
        Me.tsbSendPack.Text = "Send Pack"
        Me.tsbSendPack.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbReceivePack
        '
        Me.tsbReceivePack.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbReceivePack.AutoSize = False
        Me.tsbReceivePack.BackgroundImage = CType(resources.GetObject("tsbReceivePack.BackgroundImage"), System.Drawing.Image)
        Me.tsbReceivePack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tsbReceivePack.Image = My.Resources.Resources.drive_upload
        Me.tsbReceivePack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbReceivePack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReceivePack.Name = "tsbReceivePack"
        Me.tsbReceivePack.Size = New System.Drawing.Size(77, 46)
        Me.tsbReceivePack.Text = "Receive Pack"
        Me.tsbReceivePack.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator7.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 48)
        '
        'MainMenu
        '
        Me.MainMenu.AutoSize = False
        Me.MainMenu.BackColor = System.Drawing.Color.Transparent
        Me.MainMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MainMenu.CanOverflow = False
        Me.MainMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemFile, Me.MenuItemClients, Me.MenuItemTransceiver, Me.MenuItemTools, Me.MenuItemHelp, Me.cboTransportMedium, Me.ToolStripLabel1, Me.ToolStripSeparator8})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MainMenu.Size = New System.Drawing.Size(768, 24)
        Me.MainMenu.TabIndex = 9
        Me.MainMenu.Text = "ToolStrip2"
        '
        'cboTransportMedium
        '
        Me.cboTransportMedium.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cboTransportMedium.AutoSize = False
        Me.cboTransportMedium.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTransportMedium.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cboTransportMedium.Name = "cboTransportMedium"
        Me.cboTransportMedium.Size = New System.Drawing.Size(121, 23)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(32, 21)
        Me.ToolStripLabel1.Text = "Port:"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 24)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.ToolStripButton1.Size = New System.Drawing.Size(67, 42)
        Me.ToolStripButton1.Text = "New List"
        Me.ToolStripButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'MenuItemPackEditSep
        '
        Me.MenuItemPackEditSep.Name = "MenuItemPackEditSep"
        Me.MenuItemPackEditSep.Size = New System.Drawing.Size(312, 6)
        Me.MenuItemPackEditSep.Visible = False
        '
        'NativeMainWin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(768, 501)
        Me.Controls.Add(Me.DataGridTransceiver)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "NativeMainWin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = FORM_BASE_TITLE
        Me.cmsPack.ResumeLayout(False)
        Me.cmsEdit.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxEltalorLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsFile.ResumeLayout(False)
        Me.cmsTools.ResumeLayout(False)
        Me.cmsHelp.ResumeLayout(False)
        CType(Me.DataGridTransceiver, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
