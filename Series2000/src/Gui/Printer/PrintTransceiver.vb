' Prints a multi-page text report of one transceiver's stored configuration through a
' PrintDocument. The constructor loads the transceiver record and all its related tables from the
' database, and Print starts the job. Each PrintPage event builds blocks of plain text with the
' Get functions and draws them with PrintString and PrintDivider, which move a shared vertical
' cursor down the page. Pages 1 to 4 hold settings and lock states. Every page from 5 on lists
' channel rows, continuing from an index kept in a Static local until GetChannels marks the list
' as finished with -1. Column alignment relies on padding in composite format strings and a
' monospaced font.
Imports System.Drawing.Printing
Imports SharedConstants
Imports BLL
Imports DatabaseConfig

Namespace Gui.Printer

    ''' <summary>
    ''' Holds one transceiver's loaded data and the page layout state (print area, margins, cursor,
    ''' line budget). PrintPage recomputes that state at the start of each page, and the drawing
    ''' helpers update it as text is placed.
    ''' </summary>
    Public Class PrintTransceiver

        ''' <summary>
        ''' Caps the channel rows per page regardless of paper size. The space left below the
        ''' headers can cap them lower still.
        ''' </summary>
        Private Const MAX_CHANNELS_ON_PAGE As Integer = 57

        ''' <summary>
        ''' WithEvents lets the PrintPage handler below receive every page request raised during
        ''' Print. The same instance is exposed through the PrintDocument property.
        ''' </summary>
        Private WithEvents m_printDocumentTransceiver As New Printing.PrintDocument
        ''' <summary>
        ''' The one transceiver being printed, filled by the constructor with its related tables;
        ''' every page builder reads from it.
        ''' </summary>
        Private m_Transceiver As Transceiver.TransceiverInfo
        ''' <summary>
        ''' Monospaced so that the padded columns built with String.Format line up on paper. Its
        ''' height also sets the line budget and the channel row limit.
        ''' </summary>
        Private m_font As New Font(FontFamily.GenericMonospace, 9)
        Private m_intCurrentChar As Integer
        ''' <summary>
        ''' Filled by MeasureString in PrintString with the number of lines the last string
        ''' occupies, and used to advance m_ypos.
        ''' </summary>
        Private m_intLinesFilled As Integer
        Private m_intCharsFitted As Integer
        ''' <summary>
        ''' Drawing cursor in page units. It is reset to the top-left margin at the start of every
        ''' page and advanced by PrintString and PrintDivider.
        ''' </summary>
        Private m_xpos As Single = 0
        Private m_ypos As Single = 0
        ''' <summary>
        ''' LineLimit makes MeasureString count only whole lines that fit in the layout size it is
        ''' given.
        ''' </summary>
        Private m_fmt As New StringFormat(StringFormatFlags.LineLimit)
        ''' <summary>
        ''' Printable size between the margins, with width and height swapped when the page is
        ''' landscape.
        ''' </summary>
        Private m_intPrintAreaHeight As Integer
        Private m_intPrintAreaWidth As Integer
        ''' <summary>
        ''' Left and top margins of the current page, used to place the cursor and the divider bar
        ''' and to limit the channel rows.
        ''' </summary>
        Private m_marginLeft As Integer
        Private m_marginTop As Integer
        ''' <summary>
        ''' Line budget for a page: m_intLineCount is the print height divided by the font height,
        ''' and m_intLinesLeft counts down from it as PrintString places text.
        ''' </summary>
        Private m_intLineCount As Integer
        Private m_intLinesLeft As Integer
        ''' <summary>
        ''' Database name used to build the connection string and shown by GetPageHeader.
        ''' </summary>
        Private m_ActiveDatabase As String

        ''' <summary>
        ''' Looks up the transceiver by ID in the database named by ActiveDatabase, keeps the first
        ''' entry of the result, then loads every related table into it. The page builders read
        ''' TransceiverSettings(0), MenuLockSettings(0), ScanTableLabels, ChannelLabels and
        ''' Channels, so these loads must finish here before Print is called.
        ''' </summary>
        Public Sub New(ByVal transceiverID As Integer, ByRef ActiveDatabase As String)
            Dim transceivers As Transceiver.TransceiverInfoCollection
            m_ActiveDatabase = ActiveDatabase
            transceivers = New BLL.Transceiver.TransceiverInfoCollection(DatabaseConfig.Database.ConstructConnectionString(m_ActiveDatabase))

            ' Precondition: transceiverID must match a stored entry, because only index 0 of the
            ' collection is read and its count is not checked.
            transceivers.GetTransceiverEntry(transceiverID)
            Me.m_Transceiver = transceivers.Item(0)

            m_Transceiver.GetChannelEntries()
            m_Transceiver.GetChannelLabelEntries()
            m_Transceiver.GetIdBookEntries()
            m_Transceiver.GetPhoneBookEntries()
            m_Transceiver.GetScanTableEntries()
            m_Transceiver.GetScanTableLabelEntries()
            m_Transceiver.GetTransceiverSettings()
            m_Transceiver.GetMenuLockSettings()
        End Sub


        ''' <summary>
        ''' Starts the print job on the calling thread. The PrintDocument raises PrintPage again
        ''' after each page for as long as the handler sets HasMorePages to True.
        ''' </summary>
        Public Sub Print()
            m_printDocumentTransceiver.Print()
        End Sub

        ''' <summary>
        ''' Lays out and draws one page per call, choosing its content from the page counter.
        ''' </summary>
        Private Sub m_printDocumentTransceiver_PrintPage(ByVal sender As Object, _
                                                         ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
                                                         Handles m_printDocumentTransceiver.PrintPage

            ' Static locals keep their values between PrintPage calls on this instance: the next
            ' channel index to print and the page number. Both go back to 0 and 1 when the channel
            ' list ends, so a later Print call starts again from page 1.
            Static intCurrentTransceiverIndexToPrint As Integer = 0
            Static intCurrentPageNumberToPrint As Integer = 1

            Dim moreCharsToPrint As Boolean
            Dim tempInt As Integer


            'Setup defaults for page etc.
            Dim settings As Printing.PageSettings = Me.m_printDocumentTransceiver.DefaultPageSettings

            ' Layout comes from DefaultPageSettings, not e.PageSettings, so changes made to the
            ' document's defaults before printing set the area. Example: paper 850 by 1100 with
            ' 100 on each margin gives an area 650 wide by 900 high, in hundredths of an inch.
            m_intPrintAreaHeight = settings.PaperSize.Height - settings.Margins.Top - settings.Margins.Bottom
            m_intPrintAreaWidth = settings.PaperSize.Width - settings.Margins.Left - settings.Margins.Right
            m_marginLeft = settings.Margins.Left
            m_marginTop = settings.Margins.Top
            ' The cursor returns to the top-left corner of the print area on every page.
            m_xpos = m_marginLeft
            m_ypos = m_marginTop

            settings = Nothing

            ' Width and height are swapped for landscape, so the example above becomes 900 wide by
            ' 650 high.
            If Me.m_printDocumentTransceiver.DefaultPageSettings.Landscape Then
                tempInt = m_intPrintAreaHeight
                m_intPrintAreaHeight = m_intPrintAreaWidth
                m_intPrintAreaWidth = tempInt
            End If

            ' The / operator gives a Double, which is rounded into the Integer field. With a
            ' 900-high area and a font height of 15, the budget is 60 lines.
            m_intLineCount = Me.m_intPrintAreaHeight / m_font.Height
            m_intLinesLeft = m_intLineCount

            ' Receives PrintString's page-full flag; each call overwrites it.
            moreCharsToPrint = False


            ' Every page starts with the transceiver listing and a divider. Pages 1 to 4 each add
            ' one fixed settings block and always ask for another page, so those four pages print
            ' even when the transceiver has no channels.
            Select Case intCurrentPageNumberToPrint
                Case 1
                    PrintString(GetTransceiverListing(m_Transceiver), moreCharsToPrint, e)
                    PrintDivider(e, m_ypos)
                    ' Each page block is drawn in a single PrintString call and does not continue
                    ' onto another page.
                    PrintString(GetPage1, moreCharsToPrint, e)
                    e.HasMorePages = True
                    intCurrentPageNumberToPrint += 1

                Case 2
                    PrintString(GetTransceiverListing(m_Transceiver), moreCharsToPrint, e)
                    PrintDivider(e, m_ypos)
                    PrintString(GetPage2, moreCharsToPrint, e)
                    e.HasMorePages = True
                    intCurrentPageNumberToPrint += 1

                Case 3
                    PrintString(GetTransceiverListing(m_Transceiver), moreCharsToPrint, e)
                    PrintDivider(e, m_ypos)
                    PrintString(GetPage3, moreCharsToPrint, e)
                    e.HasMorePages = True
                    intCurrentPageNumberToPrint += 1

                Case 4
                    PrintString(GetTransceiverListing(m_Transceiver), moreCharsToPrint, e)
                    PrintDivider(e, m_ypos)
                    PrintString(GetPage4, moreCharsToPrint, e)
                    e.HasMorePages = True
                    intCurrentPageNumberToPrint += 1

                ' From page 5 on, each page prints the channel header and a divider, then as many
                ' channel rows as fit. The rows continue from intCurrentTransceiverIndexToPrint,
                ' which GetChannels advances ByRef. HasMorePages is set to True here and cleared
                ' below once the list is done.
                Case Is >= 5 'The rest of the pages 
                    PrintString(GetTransceiverListing(m_Transceiver), moreCharsToPrint, e)
                    PrintDivider(e, m_ypos)
                    PrintString(GetChannelHeader, moreCharsToPrint, e)
                    PrintDivider(e, m_ypos)
                    PrintString(GetChannels(intCurrentTransceiverIndexToPrint), moreCharsToPrint, e)
                    e.HasMorePages = True
                    intCurrentPageNumberToPrint += 1

                Case Else
                    e.HasMorePages = False
                    intCurrentTransceiverIndexToPrint = 0
                    intCurrentPageNumberToPrint = 1

            End Select

            ' -1 is GetChannels' signal that the last channel was written on this page. Example:
            ' 100 channels with room for 58 rows print rows 0 to 57 on page 5 and 58 to 99 on page
            ' 6, ending the job at six pages. With no channels at all, page 5 holds only the
            ' headers and ends the job.
            If intCurrentTransceiverIndexToPrint = -1 Then
                e.HasMorePages = False
                intCurrentTransceiverIndexToPrint = 0
                intCurrentPageNumberToPrint = 1
            End If

        End Sub

        ''' <summary>
        ''' Builds the text for page 4: the rest of the protected menu locks (RF settings), then the
        ''' program menu, standard menu, key and mode locks. Menu entries come from
        ''' MenuLockSettings(0) and key and mode entries from TransceiverSettings(0); each value
        ''' prints as its ToString text.
        ''' </summary>
        Private Function GetPage4() As String

            Dim tempMenuLockInfo As BLL.MenuLock.MenuLockInfo
            Dim TS As BLL.TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

            tempMenuLockInfo = Me.m_Transceiver.MenuLockSettings(0)

            Dim tempString As New Text.StringBuilder
            ' A pool of 30 dots for the leader. Mid(spaces, text.Length + 1) returns the 30 -
            ' length dots after the label's position, so label plus leader fills 30 columns and
            ' the value starts in column 31. Example: "RX Preamp" has 9 characters and gets 21
            ' dots. A label of 30 characters or more gets an empty leader, and its value follows
            ' it directly.
            Dim spaces As String = ".............................."
            Dim text As String

            ' A leading blank line separates the block from the divider drawn above it.
            tempString.Append(ControlChars.NewLine)
            tempString.Append(String.Format("{0}", "--- PROTECTED MENU LOCKS continued ---"))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "RF SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "RX Preamp"
            ' Row format used throughout: {0} is the label, {2} the leader, and {1,-15} the value,
            ' left-aligned and padded to 15 characters. Longer values are not cut.
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_RFSettings_RxPreampLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Clarify Range"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_RFSettings_ClarifyRangeLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Noise Blanker"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_RFSettings_NoiseBlankerLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Power Level"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_RFSettings_PowerLevelLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            ' Sections are separated by two extra blank lines before the next heading.
            tempString.Append(String.Format("{0}", "--- PROGRAM MENU LOCKS --- "))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)
            text = "Rx Frequency"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProgramMenuRxFreqLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Tx Frequency"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProgramMenuTxFreqLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Channel Label"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProgramMenuChannelLabelLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Operating Mode"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProgramMenuOperatingModeLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Power Setting"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProgramMenuPowerSettingLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Antenna Socket"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProgramMenuAntennaSocketLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Selcall Format"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProgramMenuSelcallFormatLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)


            tempString.Append(String.Format("{0}", "--- STANDARD MENU LOCKS --- "))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)
            text = "Display Options"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.StandardMenuDisplayOptionsLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Call History"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.StandardMenuCallHistoryLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Address Books"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.StandardMenuAddressBooksLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            'print key locks
            tempString.Append(String.Format("{0}", "--- KEY LOCKS ---"))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)
            text = "Channel"

            ' Key lock states come from the settings record, not from the menu lock record used
            ' for the sections above.
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.ChannelKeyLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Mode"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.ModeKeyLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Mute"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.MuteKeyLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Scan"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.ScanKeyLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Alarm"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.AlarmKeyLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "RX Scroll"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.RxScrollLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            'print mode locks
            tempString.Append(String.Format("{0}", "--- MODE LOCKS ---"))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)
            text = "USB"
            ' Mode lock states are also read from the settings record.
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.USBLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "LSB"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.LSBLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "AM"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.AMLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "CW"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.CWLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "FSK"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.FSKLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            Return tempString.ToString
        End Function
        ''' <summary>
        ''' Builds the text for page 3: the first part of the protected menu locks, grouped as
        ''' general, scan tables, selcall, audio, IO and scan settings, all read from
        ''' MenuLockSettings(0).
        ''' </summary>
        Private Function GetPage3() As String
            Dim tempMenuLockInfo As BLL.MenuLock.MenuLockInfo
            Dim TS As BLL.TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)
            tempMenuLockInfo = m_Transceiver.MenuLockSettings(0)
            Dim tempString As New Text.StringBuilder
            Dim spaces As String = ".............................."
            Dim text As String

            tempString.Append(ControlChars.NewLine)
            tempString.Append(String.Format("{0}", "--- PROTECTED MENU LOCKS ---"))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "GENERAL"))
            tempString.Append(ControlChars.NewLine)
            text = "Mic Up/Down Keys"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_General_MicKeysLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Tx Over Beep"
            ' Some rows pass the lock value without .ToString. String.Format then formats the
            ' value itself with G, which for an enum gives the member name, the same text ToString
            ' gives.
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_General_TxOverBeepLockState, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Transmit Timeout"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_General_TransmitTimeoutLockState, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Channel Labels"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_General_ChannelLabelsLockState, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "B.I.T.E. Test"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_General_BiteTestLockState, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Option Installation"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_General_OptionInstallationLockState, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Hopping Pin"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_General_HoppingPinLockState, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Upload Pack"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_General_UploadPackLockState, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "SCAN TABLES"))
            tempString.Append(ControlChars.NewLine)
            ' Scan table rows for tables 1 to 8 are labelled with each table's stored label rather
            ' than fixed text. A stored label of 30 or more characters leaves no dot leader.
            text = Me.m_Transceiver.ScanTableLabels.GetScanTableLabel(1).ScanTableLabel
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanTables_Table1LockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = Me.m_Transceiver.ScanTableLabels.GetScanTableLabel(2).ScanTableLabel
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanTables_Table2LockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = Me.m_Transceiver.ScanTableLabels.GetScanTableLabel(3).ScanTableLabel
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanTables_Table3LockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = Me.m_Transceiver.ScanTableLabels.GetScanTableLabel(4).ScanTableLabel
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanTables_Table4LockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = Me.m_Transceiver.ScanTableLabels.GetScanTableLabel(5).ScanTableLabel
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanTables_Table5LockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = Me.m_Transceiver.ScanTableLabels.GetScanTableLabel(6).ScanTableLabel
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanTables_Table6LockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = Me.m_Transceiver.ScanTableLabels.GetScanTableLabel(7).ScanTableLabel
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanTables_Table7LockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = Me.m_Transceiver.ScanTableLabels.GetScanTableLabel(8).ScanTableLabel
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanTables_Table8LockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Add Entry"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanTables_AddEntryLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Change Label"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanTables_ChangedLabelLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "SELCALL SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "Selcall MMSI"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_SelcallSettings_MMSILockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Alarm"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_SelcallSettings_AlarmLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Sel Audio in Tx"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_SelcallSettings_SelAudioInTxLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Preamble"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_SelcallSettings_PreambleLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "TXCVR Lock"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_SelcallSettings_TxcvrLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "OEM Privacy Key"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_SelcallSettings_OEMPrivacyKeyState, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "AUDIO SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "Scrambler Code"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_AudioSettings_ScramblerCodeLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Audio Bandwidth"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_AudioSettings_AudioBandwidthLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Beep Level"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_AudioSettings_BeepLevelLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Rx Configuration"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_AudioSettings_RxConfigLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Tx Configuration"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_AudioSettings_TxConfigLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Line Audio"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_AudioSettings_LineAudioLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Noise Reduction"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_AudioSettings_NoiseReductionLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            ' "Syllabic Mute Sensitivity" has 25 characters, so its leader is 5 dots; these two
            ' mute rows are listed under the audio heading.
            text = "Syllabic Mute Sensitivity"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_MuteSettings_SMSLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Signal Strength Mute Level"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_MuteSettings_SSMLLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            ' Each section here ends with one blank line rather than the two used on page 4.
            tempString.Append(String.Format("{0}", "IO SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "RS232 Out"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_IOSettings_RS232OutLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "External Alarm Type"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_IOSettings_ExtAlarmTypeLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Antenna Type"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_IOSettings_AntennaTypeLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "GPS"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_IOSettings_GpsLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Line Out Level"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_IOSettings_LineOutLevelLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Line In Level"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_IOSettings_LineInLevelLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "SCAN SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "Scan Rate"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanSettings_ScanRateLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Scan Dwell"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanSettings_ScanDwellLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Scan Resume Time"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanSettings_ScanResumeLockState.ToString, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Scan Select"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, tempMenuLockInfo.ProtectedMenu_ScanSettings_ScanSelectLockState.ToString, Mid(spaces, text.Length + 1)))

            tempString.Append(ControlChars.NewLine)

            Return tempString.ToString

        End Function

        ''' <summary>
        ''' Builds the text for page 2: audio, scan, receive, transmit, backlight and alarm settings
        ''' from TransceiverSettings(0). Most values are the strings returned by the settings
        ''' object's GetFriendly methods. Boolean settings go through BoolToEnabledDisabled.
        ''' </summary>
        Private Function GetPage2() As String
            Dim text As String

            Dim TS As BLL.TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

            Dim tempString As New Text.StringBuilder
            Dim spaces As String = ".............................."

            tempString.Append(ControlChars.NewLine)
            tempString.Append(String.Format("{0}", "AUDIO SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "Selcall Tx Audio"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlySelAudioInTxName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Rx Configuration"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyRxConfigurationName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Tx Configuration"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyTxConfigurationName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Audio Bandwidth"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyAudioBWName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Line Out Level"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyLineOutLevelName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Line In Level"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyLineInLevelName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Beep Level"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyBeepStateName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "SCAN SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "Scanning"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, BoolToEnabledDisabled(TS.IsScanningEnabled), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            ' The default scan table keeps "[Unknown]" unless ScanTable is numeric and between 1
            ' and ConstSCANTABLE_NUMBER; in that case the table's stored label is shown. Example:
            ' a ScanTable of 0 prints "[Unknown]".
            Dim ts2 As String = "[Unknown]"
            If IsNumeric(TS.ScanTable) Then
                ' And, not AndAlso, evaluates both comparisons. Both only read the value, so the
                ' result is the same.
                If TS.ScanTable >= 1 And TS.ScanTable <= Constants.ConstSCANTABLE_NUMBER Then
                    ts2 = Me.m_Transceiver.ScanTableLabels.GetScanTableLabel(TS.ScanTable).ScanTableLabel
                End If
            End If
            text = "Default Scan Table"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, ts2, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Scan Rate"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyScanRateName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Scan Dwell"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyScanDwellName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Scan Resume"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyScanResumeName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "RECEIVE SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "Clarifier Limit"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyClarifyLimitName(), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "TRANSMIT SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "Transmit Power"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyTransmitPowerName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "PTT Over Beep"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, BoolToEnabledDisabled(TS.IsPTTOverNoiseEnabled), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "PTT Timeout"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyPttTimeoutName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "BACKLIGHT SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "Backlight Level"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyBackLightLevelName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Backlight Timeout"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyBackLightTimeoutName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "ALARM TYPES"))
            tempString.Append(ControlChars.NewLine)
            text = "External Alarm Fitted"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, BoolToEnabledDisabled(TS.IsExternalAlarmEnabled), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "External Alarm Type"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyExternalAlarmTypeName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            Return tempString.ToString
        End Function

        ''' <summary>
        ''' Builds the text for page 1, all from TransceiverSettings(0). It is a two-column block
        ''' with general settings on the left and mute settings on the right, followed by the mute
        ''' state, antenna and selcall sections.
        ''' </summary>
        Private Function GetPage1() As String
            Dim TS As BLL.TransceiverSettings.TransceiverSettingsInfo = m_Transceiver.TransceiverSettings(0)

            Dim tempString As New Text.StringBuilder
            Dim spaces As String = ".............................."
            Dim text As String

            tempString.Append(ControlChars.NewLine)
            ' The heading row sets the columns: GENERAL is padded to 30 and STATE to 15, so the
            ' right-hand column starts at character 46.
            tempString.Append(String.Format("{0,-30:G}{1,-15:G}{2,-15:G}", "GENERAL", "STATE", "MUTE SETTINGS"))
            tempString.Append(ControlChars.NewLine)

            text = "Secure Mode"
            ' The left half is the usual label, leader and 15-wide state. The right half adds "SSL
            ' Mute: " padded to 10, then the lock state from LockEnumToEnabledDisabled.
            tempString.Append(String.Format("{0}{4}{1,-15:G}{2,-10:G}{3,-10:G}", text, BoolToEnabledDisabled(TS.IsSecureModeEnabled), _
                            "SSL Mute: ", LockEnumToEnabledDisabled(TS.SSLMuteLockState), _
                            Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)

            text = "Pin Enabled"
            ' Rows under a mute heading pad the state to 17 instead of 15, so the level name sits
            ' two columns further right, indented under the heading. PrintCross puts "x" after the
            ' level whose number equals TS.SSLMute: 0 Low, 1 Medium, 2 High. Any other value marks
            ' none.
            tempString.Append(String.Format("{0}{5}{1,-17:G}{2,-7:G}{3}{4}", text, BoolToEnabledDisabled(TS.IsPinEnabled), _
                            "Low", ": ", PrintCross(TS.SSLMute, 0), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)

            text = "RS232 Out"
            tempString.Append(String.Format("{0}{5}{1,-17:G}{2,-7:G}{3}{4}", text, BoolToEnabledDisabled(TS.IsRS232ControlEnabled), _
                            "Medium", ": ", PrintCross(TS.SSLMute, 1), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)

            text = "GPS Enabled"
            tempString.Append(String.Format("{0}{5}{1,-17:G}{2,-7:G}{3}{4}", text, BoolToEnabledDisabled(TS.IsGPSEnabled), _
                            "High", ": ", PrintCross(TS.SSLMute, 2), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)


            ' Rows with no right-hand part use the plain single-column format.
            text = "PreProgrammed Overwrite"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, BoolToEnabledDisabled(TS.IsPreProgrammedEnabled), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)


            Dim tempString2 As String
            text = "Noise Blanker Threshold"
            ' NoiseBlanker is a Boolean printed as On or Off rather than Enabled or Disabled.
            If (TS.NoiseBlanker = False) Then
                tempString2 = "Off"
            Else
                tempString2 = "On"
            End If

            ' "Audio Mute: " has 12 characters, wider than its 10-column slot. Padding never
            ' truncates, so this lock state prints two columns further right than the SSL one.
            tempString.Append(String.Format("{0}{4}{1,-15:G}{2,-10:G}{3,-10:G}", text, tempString2, _
                            "Audio Mute: ", LockEnumToEnabledDisabled(TS.AudioMuteLockState), _
                            Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)

            text = "Optional IF Filter Fitted"
            ' Same Low, Medium and High marking as the SSL rows, tested against TS.AudioMute.
            tempString.Append(String.Format("{0}{5}{1,-17:G}{2,-7:G}{3}{4}", text, BoolToEnabledDisabled(TS.IsOptionalIfFilterFitted), _
                            "Low", ": ", PrintCross(TS.AudioMute, 0), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)

            text = "Optional IF Filter"
            tempString.Append(String.Format("{0}{5}{1,-17:G}{2,-7:G}{3}{4}", text, BoolToEnabledDisabled(TS.IsOptionalIfFilterFitted), _
                            "Medium", ": ", PrintCross(TS.AudioMute, 1), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)

            text = "Preamplifier"
            tempString.Append(String.Format("{0}{5}{1,-17:G}{2,-7:G}{3}{4}", text, BoolToEnabledDisabled(TS.IsPreampEnabled), _
                            "High", ": ", PrintCross(TS.AudioMute, 2), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)


            text = "ALE Enabled"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, BoolToEnabledDisabled(TS.IsALEEnabled), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)

            text = "Mic. Function"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyMicFunctionName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)

            ' An empty string right-aligned in 45 columns gives 45 spaces. This places "Selcall
            ' Mute: " in the right-hand column with nothing on the left.
            tempString.Append(String.Format("{0,45:G}{1:G}{2:G}", String.Empty, "Selcall Mute: ", LockEnumToEnabledDisabled(TS.SelcallMuteLockState)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)


            text = "Mute State"
            tempString.Append(String.Format("{0,45:G}{1,-10:G}", "", text))
            tempString.Append(ControlChars.NewLine)

            ' Mute state rows are 47 spaces, the name padded to 13, ": " and the cross, so the
            ' names sit two columns in from the "Mute State" heading.
            Const mask As String = "{0,47:G}{1,-13:G}{2}{3,-10:G}"

            ' Rows are not in the order of their MuteState numbers: No Mute 0, SSL 3, Audio 2,
            ' Selcall 1. At most one row gets an "x", and a value outside 0 to 3 marks none.
            text = "No Mute"
            tempString.Append(String.Format(mask, "", text, ": ", PrintCross(TS.MuteState, 0)))
            tempString.Append(ControlChars.NewLine)

            text = "SSL Mute"
            tempString.Append(String.Format(mask, "", text, ": ", PrintCross(TS.MuteState, 3)))
            tempString.Append(ControlChars.NewLine)

            text = "Audio Mute"
            tempString.Append(String.Format(mask, "", text, ": ", PrintCross(TS.MuteState, 2)))
            tempString.Append(ControlChars.NewLine)

            text = "Selcall Mute"
            tempString.Append(String.Format(mask, "", text, ": ", PrintCross(TS.MuteState, 1)))
            tempString.Append(ControlChars.NewLine)

            ' This heading follows the last mute row directly, with no blank line between them.
            tempString.Append(String.Format("{0}", "ANTENNA SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "Antenna 2 Fitted"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, BoolToEnabledDisabled(TS.IsAntenna2Enabled), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Antenna Type"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlyAntennaTypeName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            tempString.Append(String.Format("{0}", "SELCALL SETTINGS"))
            tempString.Append(ControlChars.NewLine)
            text = "Emergency Transceiver"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, BoolToEnabledDisabled(TS.IsEmergencySelcallsEnabled), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "Selcall Preamble"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, TS.GetFriendlySelcallPreambleName, Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)

            tempString.Append(ControlChars.NewLine)
            tempString.Append(String.Format("{0}", "Selcall Locks"))
            tempString.Append(ControlChars.NewLine)
            ' The two leading spaces are part of the label, so the leader shrinks by two and the
            ' value column stays at 31.
            text = "  Sub Group"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, BoolToEnabledDisabled(TS.IsSelcallSubGroupLockEnabled), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "  Group"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, BoolToEnabledDisabled(TS.IsSelcallGroupLockEnabled), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            text = "  All Calls"
            tempString.Append(String.Format("{0}{2}{1,-15:G}", text, BoolToEnabledDisabled(TS.IsSelcallAllLockEnabled), Mid(spaces, text.Length + 1)))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)

            Return tempString.ToString

        End Function

        ''' <summary>
        ''' Builds the column heading for the channel rows. Its widths match both row formats in
        ''' GetChannels: 5 for the number and a space, 6 for the PP flag, 11 each for the two
        ''' frequencies, a space, then 5 mode, 20 label, 6 power and 13 selcall type. A width
        ''' changed here needs the same change in GetChannels.
        ''' </summary>
        Private Function GetChannelHeader() As String
            Dim tempString As New Text.StringBuilder

            tempString.Append(String.Format("{1,-5}{2,-6}{3,11}{4,11}{0}{5,-5}{6,-20}{7,-6}{8,-13}", " ", _
                                            "Chan", "PP", "Rx Freq", "Tx Freq", "Mode", "Label", _
                                            "Power", "Selcall Type"))
            tempString.Append(ControlChars.NewLine)

            Return tempString.ToString
        End Function

        ''' <summary>
        ''' Appends one formatted row per channel, starting at currentTransceiverIndexToPrint. It
        ''' stops when the list ends, when the row cap is reached, or when the next row would not
        ''' fit above the bottom of the print area. The index is ByRef, so the caller's Static
        ''' counter carries on from here on the next page.
        ''' </summary>
        Private Function GetChannels(ByRef currentTransceiverIndexToPrint As Integer) As String
            Dim channels As BLL.Channel.ChannelInfoCollection
            Dim tempString As New Text.StringBuilder
            Dim intPageChannelNumber As Integer = 0
            Dim tempSelcallString As String

            ' Rows are also limited by space: Int((m_marginTop + m_intPrintAreaHeight - m_ypos) /
            ' m_font.Height) is the number of font-height rows between the cursor and the bottom
            ' of the area. Example: top margin 100, area height 900, cursor at 300 and font height
            ' 15 give Int(700 / 15) = 46 rows.
            channels = Me.m_Transceiver.Channels

            ' intPageChannelNumber starts at 0 and the test is <=, so one page takes up to
            ' MAX_CHANNELS_ON_PAGE + 1 rows, 58 with the current constant, and no more rows than
            ' fit between m_ypos and the bottom margin.
            Do While currentTransceiverIndexToPrint < channels.Count And intPageChannelNumber <= MAX_CHANNELS_ON_PAGE _
                    And intPageChannelNumber < Int((m_marginTop + m_intPrintAreaHeight - m_ypos) / m_font.Height)

                With channels.Item(currentTransceiverIndexToPrint)
                    Dim channellabel As String
                    ' A label number with no matching label prints "[Undefined]" in the 20-wide
                    ' label column.
                    If Me.m_Transceiver.ChannelLabels.GetChannelLabel(.ChannelLabelNumber) Is Nothing Then
                        channellabel = "[Undefined]"
                    Else
                        channellabel = Me.m_Transceiver.ChannelLabels.GetChannelLabel(.ChannelLabelNumber).ChannelLabel
                    End If

                    ' A SelcallType of 0 leaves the column blank. Other values print their
                    ' SelcallEnum name, or the number itself if no member has that value.
                    If .SelcallType = 0 Then
                        tempSelcallString = String.Empty
                    Else
                        tempSelcallString = CType(.SelcallType, BLL.Channel.SelcallEnum).ToString
                    End If

                    ' A Tx frequency of zero or less prints "Disabled", right-aligned in the Tx
                    ' column, instead of a number.
                    If .TXFrequency > 0 Then
                        ' Frequencies pass through HertzToKiloHertz and the "###0.000" format: at
                        ' least one integer digit and exactly three decimals, right-aligned in 11.
                        ' Example: a converted value of 2182.5 prints as "   2182.500". Mode and
                        ' power print their enum names.
                        tempString.Append(String.Format("{1,4}{0}{2,-6}{3,11:###0.000}{4,11:###0.000}{0}{5,-5}{6,-20}{7,-6}{8,-13}", " ", _
                                                        .ChannelNumber, BoolToYesNo(.IsPreprogrammedChannel), _
                                                       BLL.Channel.ChannelInfo.HertzToKiloHertz(.RXFrequency), _
                                                       BLL.Channel.ChannelInfo.HertzToKiloHertz(.TXFrequency), _
                                                       CType(.Mode, BLL.Channel.ModeEnum).ToString, channellabel, _
                                                       CType(.PowerSelect, BLL.Channel.PowerSelectEnum).ToString, _
                                                       tempSelcallString))
                    Else
                        tempString.Append(String.Format("{1,4}{0}{2,-6}{3,11:###0.000}{4,11:G}{0}{5,-5}{6,-20}{7,-6}{8,-13}", " ", _
                                                        .ChannelNumber, BoolToYesNo(.IsPreprogrammedChannel), _
                                                       BLL.Channel.ChannelInfo.HertzToKiloHertz(.RXFrequency), _
                                                       "Disabled", _
                                                       CType(.Mode, BLL.Channel.ModeEnum).ToString, channellabel, _
                                                       CType(.PowerSelect, BLL.Channel.PowerSelectEnum).ToString, _
                                                       tempSelcallString))
                    End If

                    tempString.Append(ControlChars.NewLine)

                    ' Both counters advance per row: the page count for the loop limits, and the
                    ' ByRef index for the next page.
                    intPageChannelNumber += 1
                    currentTransceiverIndexToPrint += 1

                End With
            Loop


            ' The index becomes -1 only when the whole list is done, and PrintPage reads that as
            ' the end of the job. A page that stopped early leaves the index at the next unprinted
            ' channel for the following call.
            If currentTransceiverIndexToPrint >= channels.Count Then
                currentTransceiverIndexToPrint = -1
            End If

            Return tempString.ToString
        End Function

        ' Print a string and compute the maximum characters and lines
        ' that can fit.
        Private Sub PrintString(ByVal strPrint As String, ByRef PageFull As Boolean, ByVal e As PrintPageEventArgs)
            ' Measures the text against the whole print area, not the space left, with LineLimit,
            ' to get the number of lines it fills. That count, times the font's line height on
            ' this Graphics, moves m_ypos down.
            With e.Graphics
                .MeasureString(strPrint, m_font, _
                    New SizeF(m_intPrintAreaWidth, m_intPrintAreaHeight), _
                     m_fmt, m_intCharsFitted, m_intLinesFilled)
            End With

            ' The text is drawn at a point rather than in a rectangle, so it breaks only at its
            ' own newlines and is not clipped at the margins. MeasureString above wraps at the
            ' print-area width, so a line wider than the area is counted as more than one line.
            e.Graphics.DrawString(strPrint, m_font, Brushes.Black, _
                                  m_xpos, m_ypos, m_fmt)
            m_ypos += m_font.GetHeight(e.Graphics) * m_intLinesFilled
            ' PageFull becomes True when the lines left are fewer than the lines this string just
            ' used. Example: a 60-line budget and a 20-line string leave 40, so PageFull is False;
            ' a second 25-line string leaves 15 and sets it True.
            m_intLinesLeft -= m_intLinesFilled
            If m_intLinesLeft < m_intLinesFilled Then
                PageFull = True
            Else
                PageFull = False
            End If
        End Sub

        ''' <summary>
        ''' Builds the header block repeated at the top of every page. It holds the client name, the
        ''' four self IDs, and the created and modified dates in the current culture's short date
        ''' format, with a blank line before and after.
        ''' </summary>
        Private Function GetTransceiverListing(ByVal transceiver As Transceiver.TransceiverInfo) As String
            Dim tempString As New Text.StringBuilder
            tempString.Append(ControlChars.NewLine)
            tempString.Append(String.Format("{0,-8:G}{1,-25:G}", "Client: ", transceiver.ClientName))
            tempString.Append(ControlChars.NewLine)
            ' The values are strings, and String.Format applies format specifiers only to
            ' IFormattable values. So D4 and D6 have no effect here, and only the 25-column
            ' padding applies.
            tempString.Append(String.Format("{0,-8:G}{1,-25:D4}", "INT1: ", transceiver.SelfIDINT4AsString))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(String.Format("{0,-8:G}{1,-25:D4}", "INT2: ", transceiver.SelfIDINT6AsString))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(String.Format("{0,-8:G}{1,-25:D4}{2,-15:G}{3,-25:G}", "OEM1: ", transceiver.SelfIDOEM4AsString, "Date Created: ", transceiver.DateCreated.ToShortDateString))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(String.Format("{0,-8:G}{1,-25:D6}{2,-15:G}{3,-25:G}", "OEM2: ", transceiver.SelfIDOEM6AsString, "Last Modified: ", transceiver.DateModified.ToShortDateString))
            tempString.Append(ControlChars.NewLine)
            tempString.Append(ControlChars.NewLine)
            Return tempString.ToString
        End Function

        ''' <summary>
        ''' Builds a two-line header naming the active database in quotes and giving the current
        ''' local date and time in short formats.
        ''' </summary>
        Private Function GetPageHeader() As String
            Dim tempString As New Text.StringBuilder
            tempString.Append("Client listing for database '")
            tempString.Append(m_ActiveDatabase & "'" & ControlChars.NewLine)
            tempString.Append(Now.ToShortDateString & " " & Now.ToShortTimeString & ControlChars.NewLine)
            Return tempString.ToString
        End Function

        ''' <summary>
        ''' Draws a solid bar one page unit tall across the full print width at the given height,
        ''' then moves the shared cursor down by that height. The parameter named m_ypos hides the
        ''' field inside this method, so the bar uses the value passed in while Me.m_ypos updates
        ''' the field. Callers pass the Single field, which is rounded to Integer.
        ''' </summary>
        Private Sub PrintDivider(ByVal e As PrintPageEventArgs, ByVal m_ypos As Integer)
            Dim _lineHeightMM As Integer = 1
            With e.Graphics
                .FillRectangle(Brushes.Black, New Rectangle(m_marginLeft, m_ypos, m_intPrintAreaWidth, _lineHeightMM))
            End With
            Me.m_ypos += _lineHeightMM
        End Sub

        ''' <summary>
        ''' Returns the document that Print uses. PrintPage reads its DefaultPageSettings for every
        ''' page, so changes made there before printing, such as Landscape, decide the layout.
        ''' </summary>
        Public ReadOnly Property PrintDocument() As Printing.PrintDocument
            Get
                Return m_printDocumentTransceiver
            End Get
        End Property

        ''' <summary>
        ''' Text for Boolean settings in the report rows.
        ''' </summary>
        Private Function BoolToEnabledDisabled(ByVal value As Boolean) As String
            If value Then
                Return "Enabled"
            Else
                Return "Disabled"
            End If
        End Function

        ''' <summary>
        ''' Any LockEnum value other than Locked prints "Enabled".
        ''' </summary>
        Private Function LockEnumToEnabledDisabled(ByVal value As BLL.Enumerations.LockEnum) As String
            ' Used for the lock states beside "SSL Mute", "Audio Mute" and "Selcall Mute" on page
            ' 1.
            If value = BLL.Enumerations.LockEnum.Locked Then
                Return "Disabled"
            Else
                Return "Enabled"
            End If
        End Function

        ''' <summary>
        ''' Marks a choice in a list: "x" when the stored value equals this row's number, otherwise
        ''' an empty string so the column stays blank.
        ''' </summary>
        Private Function PrintCross(ByVal value As Integer, ByVal constant As Integer) As String
            If value = constant Then
                Return "x"
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Single-letter flag for the 6-wide PP column of the channel rows.
        ''' </summary>
        Private Function BoolToYesNo(ByVal value As Boolean) As String
            If value Then
                Return "Y"
            Else
                Return "N"
            End If
        End Function

    End Class

End Namespace
