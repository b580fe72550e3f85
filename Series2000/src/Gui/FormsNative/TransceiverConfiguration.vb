' Declares the state and the control references of a Windows Forms window whose tab pages hold
' channels, scan tables, contacts, labels, settings and locks. It holds one transceiver info
' object, three currency managers, two scan table list arrays and four change events, and lays out
' lists, buttons, check boxes, radio buttons and track bars. No methods appear here, so no data
' moves through these members yet. Each reference field starts as Nothing, and the arrays and
' managers must be assigned before they are used. Every control is declared WithEvents, so
' handlers tied to it with Handles clauses follow whichever instance the field holds.
Namespace Gui.FormsNative

    Partial Public Class TransceiverConfiguration
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Holds the single transceiver info object the form works on. It is Nothing until
        ''' assigned, so any member that reads it must run after that assignment.
        ''' </summary>
        Private m_Transceiver As BLL.Transceiver.TransceiverInfo
        ''' <summary>
        ''' A CurrencyManager keeps one current position in one bound list and moves every control
        ''' bound to that list together. Keeping three separate managers lets the selfid, channel
        ''' and idbook lists each hold their own current item without one moving the others.
        ''' </summary>
        Private m_selfidCurrencyManager As System.Windows.Forms.CurrencyManager
        Private m_channelCurrencyManager As System.Windows.Forms.CurrencyManager
        Private m_idbookCurrencyManager As System.Windows.Forms.CurrencyManager
        ''' <summary>
        ''' The empty parentheses make these arrays with no bounds yet. Both stay Nothing until they
        ''' are sized or assigned, and reading Length or an element before then throws
        ''' NullReferenceException.
        ''' </summary>
        Private m_ScanTableListChannelsAvailable() As ScanTableList
        Private m_ScanTableListChannelsUnavailable() As ScanTableList
        ''' <summary>
        ''' WithEvents lets Handles clauses attach to whatever PictureBox this field holds.
        ''' Assigning a new instance detaches those handlers from the old control and attaches them
        ''' to the new one.
        ''' </summary>
        Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

        ''' <summary>
        ''' Each event uses the plain EventHandler signature of sender and EventArgs, so it carries
        ''' no new value and a subscriber must read the state it cares about itself. RaiseEvent with
        ''' no subscribers does nothing, so raising one when nobody listens has no effect.
        ''' </summary>
        Public Event IsIdBookSelectedChanged As System.EventHandler
        Public Event IsPhoneBookSelectedChanged As System.EventHandler
        Public Event IsChannelLabelSelectedChanged As System.EventHandler
        ''' <summary>
        ''' The four events are separate, so a listener that needs every one of these selection
        ''' changes must subscribe to each of them.
        ''' </summary>
        Public Event IsExclusionZoneSelectedChanged As System.EventHandler

#Region " Windows Form Designer generated code "

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' Controls on tab pages that are not selected still exist and keep their values, so
        ''' reading a setting from a hidden page returns whatever was last set there.
        ''' </summary>
        Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
        ''' <summary>
        ''' Friend makes these controls reachable from any code in the same assembly, not only from
        ''' this form.
        ''' </summary>
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents TabPageChannels As System.Windows.Forms.TabPage
        Friend WithEvents TabPageScanTables As System.Windows.Forms.TabPage
        Friend WithEvents TabPageContacts As System.Windows.Forms.TabPage
        Friend WithEvents TabPageLabels As System.Windows.Forms.TabPage
        Friend WithEvents TabPageSettings1 As System.Windows.Forms.TabPage
        Friend WithEvents TabPageSettings2 As System.Windows.Forms.TabPage
        Friend WithEvents TabPageLocks1 As System.Windows.Forms.TabPage
        Friend WithEvents TabPageLocks2 As System.Windows.Forms.TabPage
        Friend WithEvents GroupBoxPhoneBook As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBoxIDBook As System.Windows.Forms.GroupBox
        ''' <summary>
        ''' A ListBox reports SelectedIndex as -1 when nothing is selected, so edit and delete
        ''' actions on the phone book must treat -1 as no selection.
        ''' </summary>
        Friend WithEvents lstPhoneBook As System.Windows.Forms.ListBox
        Friend WithEvents btnAddPhoneBook As System.Windows.Forms.Button
        Friend WithEvents btnEditPhoneBook As System.Windows.Forms.Button
        Friend WithEvents btnDeletePhoneBook As System.Windows.Forms.Button
        Friend WithEvents GroupBoxScanTables As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBoxChannels As System.Windows.Forms.GroupBox
        Friend WithEvents btnDeleteChannel As System.Windows.Forms.Button
        Friend WithEvents btnEditChannel As System.Windows.Forms.Button
        Friend WithEvents btnAddChannel As System.Windows.Forms.Button
        ''' <summary>
        ''' A ComboBox also gives SelectedIndex -1 with no selection. The current scan table choice
        ''' has to allow for that, and so does the default scan table box further down.
        ''' </summary>
        Friend WithEvents cboCurrentScanTable As System.Windows.Forms.ComboBox
        Friend WithEvents btnAddToScanTable As System.Windows.Forms.Button
        Friend WithEvents btnRemoveFromScanTable As System.Windows.Forms.Button
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents lblLabel1 As System.Windows.Forms.Label
        Friend WithEvents lblLabel2 As System.Windows.Forms.Label
        Friend WithEvents lblLabel3 As System.Windows.Forms.Label
        Friend WithEvents GroupBoxScanTableChannelInfo As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBoxScanTableChannelEntries As System.Windows.Forms.GroupBox
        Friend WithEvents lblScanTable1 As System.Windows.Forms.Label
        Friend WithEvents lblScanTable2 As System.Windows.Forms.Label
        ''' <summary>
        ''' Field order here has no effect on layout or tab order. Position comes from each
        ''' control's Location and tab order from TabIndex, so declaring lblScanTable4 before
        ''' lblScanTable3 changes nothing on screen.
        ''' </summary>
        Friend WithEvents lblScanTable4 As System.Windows.Forms.Label
        Friend WithEvents lblScanTable3 As System.Windows.Forms.Label
        Friend WithEvents lblScanTable8 As System.Windows.Forms.Label
        Friend WithEvents lblScanTable7 As System.Windows.Forms.Label
        Friend WithEvents lblScanTable6 As System.Windows.Forms.Label
        Friend WithEvents lblScanTable5 As System.Windows.Forms.Label
        Friend WithEvents lblScanTablesChannel As System.Windows.Forms.Label
        Friend WithEvents lblScanTablesRxFreq As System.Windows.Forms.Label
        Friend WithEvents lblScanTablesTxFreq As System.Windows.Forms.Label
        Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
        Friend WithEvents chkSecureMode As System.Windows.Forms.CheckBox
        Friend WithEvents chkPinEnabled As System.Windows.Forms.CheckBox
        Friend WithEvents chkRs232Out As System.Windows.Forms.CheckBox
        Friend WithEvents chkGpsEnabled As System.Windows.Forms.CheckBox
        Friend WithEvents chkAleEnabled As System.Windows.Forms.CheckBox
        Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
        ''' <summary>
        ''' Radio buttons with AutoCheck are exclusive only among siblings that share a parent. The
        ''' off, low and high beep levels therefore act as one choice only while they sit in the
        ''' same container.
        ''' </summary>
        Friend WithEvents radBeepLevelOff As System.Windows.Forms.RadioButton
        Friend WithEvents radBeepLevelLow As System.Windows.Forms.RadioButton
        Friend WithEvents radBeepLevelHigh As System.Windows.Forms.RadioButton
        Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
        Friend WithEvents radRxConfigIntAudio As System.Windows.Forms.RadioButton
        Friend WithEvents radRxConfigExtAudio As System.Windows.Forms.RadioButton
        Friend WithEvents radTxConfigRemote As System.Windows.Forms.RadioButton
        Friend WithEvents radTxConfigLocal As System.Windows.Forms.RadioButton
        ''' <summary>
        ''' A TrackBar holds an integer between its Minimum and Maximum, and setting Value outside
        ''' that range throws ArgumentOutOfRangeException. A stored level must be checked against
        ''' the range before it is shown here, and the same rule holds for the three scan track
        ''' bars.
        ''' </summary>
        Friend WithEvents TrkBrAudioBandwidth As System.Windows.Forms.TrackBar
        Friend WithEvents TrkBrLineOutLevel As System.Windows.Forms.TrackBar
        Friend WithEvents TrkBrLineInLevel As System.Windows.Forms.TrackBar
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents Label6 As System.Windows.Forms.Label
        Friend WithEvents chkScanning As System.Windows.Forms.CheckBox
        Friend WithEvents Label7 As System.Windows.Forms.Label
        Friend WithEvents cboDefaultScanTable As System.Windows.Forms.ComboBox
        Friend WithEvents lblScanResume As System.Windows.Forms.Label
        Friend WithEvents lblScanDwell As System.Windows.Forms.Label
        Friend WithEvents lblScanRate As System.Windows.Forms.Label
        Friend WithEvents Label11 As System.Windows.Forms.Label
        Friend WithEvents Label12 As System.Windows.Forms.Label
        Friend WithEvents Label13 As System.Windows.Forms.Label
        Friend WithEvents TrkBrScanResume As System.Windows.Forms.TrackBar
        Friend WithEvents TrkBrScanDwell As System.Windows.Forms.TrackBar
        Friend WithEvents TrkBrScanRate As System.Windows.Forms.TrackBar
        Friend WithEvents GroupBoxProtectedGeneralMenuLocks As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBoxProtectedScanTableMenuLocks As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBoxProtectedSelcallMenuLocks As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBoxProtectedIOMenuLocks As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
        ''' <summary>
        ''' Checked is a plain Boolean. CheckState reports Indeterminate only when ThreeState is on,
        ''' so Checked alone gives the full state unless that property is set.
        ''' </summary>
        Friend WithEvents chkPreProgrammedOverwrite As System.Windows.Forms.CheckBox
        Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
        Friend WithEvents lblClarifierLimit As System.Windows.Forms.Label
        Friend WithEvents Label9 As System.Windows.Forms.Label
        Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
        Friend WithEvents Label10 As System.Windows.Forms.Label
        Friend WithEvents Label15 As System.Windows.Forms.Label
        Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
        Friend WithEvents Label17 As System.Windows.Forms.Label
        Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
        Friend WithEvents Label18 As System.Windows.Forms.Label
        Friend WithEvents GroupBox25 As System.Windows.Forms.GroupBox
        Friend WithEvents Label20 As System.Windows.Forms.Label
        Friend WithEvents Label22 As System.Windows.Forms.Label
        Friend WithEvents GroupBox26 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox27 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
        Friend WithEvents RadioButton27 As System.Windows.Forms.RadioButton
        Friend WithEvents RadioButton28 As System.Windows.Forms.RadioButton
        Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
        Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
        Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
        Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
        Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
        Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
        Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
        Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
        Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
        Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
        Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
        Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
        Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
        Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox29 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox30 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox31 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox32 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox33 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox34 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
        Friend WithEvents btnEditScanTableLabel As System.Windows.Forms.Button
        Friend WithEvents btnDeleteChannelLabel As System.Windows.Forms.Button
        Friend WithEvents btnEditChannelLabel As System.Windows.Forms.Button
        Friend WithEvents btnAddChannelLabel As System.Windows.Forms.Button
        ''' <summary>
        ''' The line audio pair and the four mute states form two separate choices only while each
        ''' set has its own parent. If all six shared one container, checking any of them would
        ''' clear the other five.
        ''' </summary>
        Friend WithEvents radLineAudioFollowsMute As System.Windows.Forms.RadioButton
        Friend WithEvents radLineAudioUnmuted As System.Windows.Forms.RadioButton
        Friend WithEvents radMuteStateSelcallMute As System.Windows.Forms.RadioButton
        Friend WithEvents radMuteStateSyllabicMute As System.Windows.Forms.RadioButton
        Friend WithEvents radMuteStateSSLMute As System.Windows.Forms.RadioButton
        Friend WithEvents radMuteStateNone As System.Windows.Forms.RadioButton
        Friend WithEvents chkSelcallEnabled As System.Windows.Forms.CheckBox
        Friend WithEvents chkSyllabicMuteEnabled As System.Windows.Forms.CheckBox
        ''' <summary>
        ''' When the checked radio button in a group changes, CheckedChanged fires on both the
        ''' button being cleared and the one being set. A handler shared across a group therefore
        ''' runs twice per change and should act only when Checked is True.
        ''' </summary>
        Friend WithEvents radSyllabicMuteHigh As System.Windows.Forms.RadioButton

#End Region

    End Class

End Namespace
