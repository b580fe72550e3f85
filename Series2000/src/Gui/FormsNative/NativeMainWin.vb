' Declares the main window's share of a partial Windows Forms class: the designer-managed controls
' (two tool strips, a status strip, panels, pictures and a context menu) and the instance state
' the window keeps. Option Strict On rejects implicit narrowing conversions and late binding in
' this part. No logic runs here, and every field starts as Nothing or False until other code in
' the class assigns it.
Option Strict On
Option Explicit On 

Imports Tools
Imports CommLibrary


Namespace Gui.FormsNative
Partial Public Class NativeMainWin
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'REQUIRED by the Win Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any Handles clause in the class bind to these controls' events. Assigning a
    ''' new control to one of these fields moves those handlers from the old control to the new one.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEditPack As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSendPack As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbReceivePack As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxEltalorLogo As System.Windows.Forms.PictureBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusBarPanelInfraredConnection As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusBarPanelMisc As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' MainMenu is a ToolStrip rather than a MenuStrip, so its top-level entries are
    ''' ToolStripDropDownButton items instead of ToolStripMenuItem items.
    ''' </summary>
    Friend WithEvents MainMenu As System.Windows.Forms.ToolStrip
    Friend WithEvents MenuItemFile As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MenuItemClients As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MenuItemTransceiver As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MenuItemHelp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItemTools As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbEditAle As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ContextMenuStrip only appears when it is assigned to a control's ContextMenuStrip property
    ''' or shown explicitly.
    ''' </summary>
    Friend WithEvents cmsPack As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuItemTransceiverEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemALEConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemTransceiverSend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemTransceiverReceive As System.Windows.Forms.ToolStripMenuItem
#End Region

#Region " Private Data "
    ''' <summary>
    ''' Each of these reference fields holds Nothing until it is assigned, so any code that reads
    ''' one must allow for that.
    ''' </summary>
    Private m_ApplicationIni As IniManager
    Private m_Transceivers As BLL.Transceiver.TransceiverInfoCollection
    Private m_ActiveDatabase As String
    Private m_TitleBarToolTip As System.Windows.Forms.ToolTip
    Private m_tableStyle As System.Windows.Forms.DataGridTableStyle
    ''' <summary>
    ''' A Boolean field defaults to False, so commLock reads as cleared until code sets it.
    ''' </summary>
    Private commLock As Boolean

#End Region

#Region " Private constant "
    ' Base title of MDI Client form.

    Private copyPhoneBook As BLL.PhoneBookEntry.PhoneBookEntryInfoCollection
    ''' <summary>
    ''' Like the phone book copy above, these collection fields are ordinary mutable instance fields
    ''' rather than constants, and each starts as Nothing until it is assigned.
    ''' </summary>
    Private copyAddressBook As BLL.IdBookEntry.IdBookEntryInfoCollection
    Private copyABSelfIds As BLL.SelfId.SelfIdInfoCollection
    Private copyChannelLabels As BLL.ChannelLabel.ChannelLabelInfoCollection
    Private copyScanTableLabels As BLL.ScanTableLabel.ScanTableLabelInfoCollection
#End Region

End Class
End Namespace
