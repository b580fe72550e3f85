Imports Printing = System.Drawing.Printing
Imports Series2000.Gui.Utilities

Namespace Gui.Printer

#Region "PrintClients"


    ''' -----------------------------------------------------------------------------
    ''' Project	 : 
    ''' Class	 : PrintClient
    ''' 
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Class for printing clients.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Class PrintClient

#Region " Private Members "

        Private WithEvents m_printDocumentClients As New Printing.PrintDocument
        Dim m_Transceiver As BLL.Transceiver.TransceiverInfoCollection

        'handle to the font used during printing
        Private m_font As Font
        'handle to the boldfont used during printing
        Private m_boldFont As Font

        'char counter
        Private m_intCurrentChar As Integer
        'lines counter
        Private m_intLinesFilled As Integer
        'filled char counter
        Private m_intCharsFitted As Integer

        'x & y position of print
        Private m_xpos As Single = 0
        Private m_ypos As Single = 0
        ''' <summary>
        ''' LineLimit makes MeasureString and DrawString lay out only lines that fit whole, so a
        ''' partly visible last line is neither drawn nor counted in the lines filled.
        ''' </summary>
        Private m_fmt As New StringFormat(StringFormatFlags.LineLimit)

        Private m_intPrintAreaHeight As Integer
        Private m_intPrintAreaWidth As Integer

        Private m_marginLeft As Integer
        Private m_marginTop As Integer

        Private m_intLineCount As Integer
        Private m_intLinesLeft As Integer

        'the active database
        Private m_ActiveDatabase As String

#End Region

#Region " Constructors "
        ''' <summary>
        ''' Constructor.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Public Sub New( _
            ByRef ActiveDatabase As String _
            )

            'set the database
            m_ActiveDatabase = ActiveDatabase

            'load the transceivers from the indicated database.
            m_Transceiver = New BLL.Transceiver.TransceiverInfoCollection(DatabaseConfig.Database.ConstructConnectionString(m_ActiveDatabase))
            ' Clients are read once here, so printing the same instance again lists the same data
            ' and only the header time changes.
            m_Transceiver.GetAllTransceivers()

            ' Monospace is needed because the listing lines up its columns by padding with spaces.
            m_font = New Font(FontFamily.GenericMonospace, 10)
            m_boldFont = New Font(m_font, FontStyle.Bold)
        End Sub
#End Region

#Region " Events "

#Region " Printing Events "

        ''' <summary>
        ''' Call the printing method of the print document.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Public Sub Print()
            ' This raises PrintPage once per page until a handler sets HasMorePages to False.
            m_printDocumentClients.Print()
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Prints information about a transceiver client, based upon the view
        ''' picked.
        ''' </summary>
        ''' <param name="sender">
        ''' </param>
        ''' <param name="e">
        ''' The print page event argument
        ''' </param>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Private Sub m_printDocumentClients_PrintPage( _
            ByVal sender As Object, _
            ByVal e As Printing.PrintPageEventArgs _
            ) Handles m_printDocumentClients.PrintPage

            ' These statics keep their values between PrintPage calls, so each page resumes after
            ' the last client printed. They are reset when the last page is done, so a later Print
            ' starts again at the first client.
            Static mintPreviousTransceiver As Integer = -1
            Static mintpass As Integer = 1

            ' Page geometry is read from DefaultPageSettings, so printer or page changes must be
            ' made there before Print is called.
            Dim pdPrintDefault As Printing.PageSettings = m_printDocumentClients.DefaultPageSettings

            'set the print area height
            Me.m_intPrintAreaHeight = _
                pdPrintDefault.PaperSize.Height _
                - pdPrintDefault.Margins.Top _
                - pdPrintDefault.Margins.Bottom

            'set the print area width
            Me.m_intPrintAreaWidth = _
                pdPrintDefault.PaperSize.Width _
                - pdPrintDefault.Margins.Left _
                - pdPrintDefault.Margins.Right

            'set the left margin
            Me.m_marginLeft = pdPrintDefault.Margins.Left

            'set the top margin
            Me.m_marginTop = pdPrintDefault.Margins.Top

            m_xpos = m_marginLeft

            m_ypos = m_marginTop

            pdPrintDefault = Nothing

            ' PaperSize reports portrait dimensions, so the print area is swapped to match a
            ' landscape page.
            If m_printDocumentClients.DefaultPageSettings.Landscape Then
                Dim intTemp As Integer = m_intPrintAreaHeight
                m_intPrintAreaHeight = m_intPrintAreaWidth
                m_intPrintAreaWidth = intTemp
            End If

            'do the correct lines fit measurement
            m_intLineCount = CInt(m_intPrintAreaHeight / m_font.Height)
            ' The line budget restarts at a full page on every call. For example, a 900 high area
            ' with a 15 high font gives 60 lines.
            m_intLinesLeft = m_intLineCount

            Dim bPageFull As Boolean = False

            ' Every page begins with the header, even a page with no clients.
            PrintString(GetPageHeader, bPageFull, e, m_font)
            PrintDivider(e, CInt(m_ypos))

            'print as many transceivers as possible with a summary
            Dim i As Integer
            i = mintPreviousTransceiver + 1
            ' A client is printed only if the block before it left room for another block of the
            ' same height.
            Do While Not bPageFull And i < m_Transceiver.Count
                PrintString(GetTransceiverListing(m_Transceiver.Item(i)), bPageFull, e, m_font)
                PrintDivider(e, CInt(m_ypos))
                ' The last printed index is what the next page resumes from.
                mintPreviousTransceiver = i
                i += 1
            Loop

            ' With no clients, Count - 1 is -1, so the job ends after one page that holds only the
            ' header.
            If mintPreviousTransceiver < m_Transceiver.Count - 1 Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                mintPreviousTransceiver = -1
                mintpass = 1
            End If

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Prints dividing lines during the printing process
        ''' </summary>
        ''' <param name="e">
        ''' The print page event argument
        ''' </param>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Private Sub PrintDivider( _
            ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
            ByVal m_ypos As Integer _
            )

            Dim intDividerHeight As Integer = 1

            e.Graphics.FillRectangle(Brushes.Black, _
                        New Rectangle(Me.m_marginLeft, m_ypos, m_intPrintAreaWidth, intDividerHeight))
            Me.m_ypos = m_ypos + intDividerHeight

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Prints a string during the printing process
        ''' </summary>
        ''' <param name="strPrint">
        ''' The string to print
        ''' </param>
        ''' <param name="PageFull">
        ''' False if print can continue, true if print must stop
        ''' </param>
        ''' <param name="e">
        ''' The print page event args
        ''' </param>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Private Sub PrintString( _
            ByVal strPrint As String, _
            ByRef PageFull As Boolean, _
            ByVal e As Printing.PrintPageEventArgs, _
            ByVal myFont As Font)

            With e.Graphics

                ' The measured height is what remains below the current position. For example, an
                ' area of 900, a position of 300 and a top margin of 100 leave 700.
                .MeasureString(strPrint, myFont, _
                    New SizeF(CSng(Me.m_intPrintAreaWidth), CSng(Me.m_intPrintAreaHeight - (Me.m_ypos - m_printDocumentClients.DefaultPageSettings.Margins.Top))), _
                    m_fmt, m_intCharsFitted, m_intLinesFilled)

                Dim printRect As RectangleF = New RectangleF(m_xpos, m_ypos, CSng(Me.m_intPrintAreaWidth), CSng(Me.m_intPrintAreaHeight))

                e.Graphics.DrawString(strPrint, _
                        myFont, _
                        Brushes.Black, _
                        printRect, _
                        Me.m_fmt)

                ' The position advances by whole lines filled. The check below assumes the next
                ' block needs as many lines as this one.
                m_ypos = m_ypos + (m_font.GetHeight(e.Graphics) * m_intLinesFilled)

                'subtract the number of lines filled
                m_intLinesLeft = m_intLinesLeft - m_intLinesFilled

                'see if this line will fit
                If m_intLinesLeft < m_intLinesFilled Then
                    'page is full!
                    PageFull = True
                Else
                    PageFull = False
                End If

            End With

        End Sub

        ''' <summary>
        ''' Any result that is not a SelfIdInfo, including Nothing, yields "N/A".
        ''' </summary>
        Public Shared Function GetSelcallIDAsString_Safe(ByVal transceiver As BLL.Transceiver.TransceiverInfo, ByVal SelfIdKey As Integer) As String
            Dim Item As Object

            Item = transceiver.SelfIDs.GetItem(SelfIdKey)
            If TypeOf Item Is BLL.SelfId.SelfIdInfo Then
                Return (CType(Item, BLL.SelfId.SelfIdInfo)).SelcallID
            Else
                Return "N/A"
            End If

        End Function
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Gets a string form of the transceiver.
        ''' </summary>
        ''' <param name="transceiver">
        ''' The Transceiver Info Instance
        ''' </param>
        ''' <returns>
        ''' </returns>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Private Function GetTransceiverListing( _
            ByVal transceiver As BLL.Transceiver.TransceiverInfo _
            ) As String

            Dim strString As String = String.Empty

            ' Each block starts with a blank line and ends with an extra line break, so blocks
            ' stay apart on the page.
            strString = strString & vbCrLf
            strString = strString & _
                String.Format( _
                    "{0,-8:G}{1,-25:G}", _
                    "Client: ", _
                    transceiver.ClientName _
                )

            strString = strString & vbCrLf
            ' A format such as D4 has no effect on a string argument. Only the -25 alignment
            ' applies, padding the value on the right to 25 characters. For example, the
            ' six-character "INT1: " is padded to 8.
            strString = strString & _
                String.Format( _
                    "{0,-8:G}{1,-25:D4}", _
                    "INT1: ", _
                    transceiver.SelfIDINT4AsString _
                )

            strString = strString & vbCrLf
            strString = strString & _
                String.Format( _
                    "{0,-8:G}{1,-25:D4}", _
                    "INT2: ", _
                    transceiver.SelfIDINT6AsString _
                )

            strString = strString & vbCrLf
            strString = strString & _
                String.Format( _
                    "{0,-8:G}{1,-25:D4}{2,-15:G}{3,-25:G}", _
                    "OEM1: ", _
                    transceiver.SelfIDOEM4AsString, _
                    "Date Created: ", _
                    transceiver.DateCreated.ToShortDateString _
                )

            strString = strString & vbCrLf
            ' "Last Modified: " is exactly 15 characters, so its column just fits. Values longer
            ' than their width are not cut off and push later columns right.
            strString = strString & _
                String.Format( _
                    "{0,-8:G}{1,-25:D6}{2,-15:G}{3,-25:G}", _
                    "OEM2: ", _
                    transceiver.SelfIDOEM6AsString, _
                    "Last Modified: ", _
                    transceiver.DateModified.ToShortDateString _
                )

            strString = strString & vbCrLf
            strString = strString & vbCrLf

            Return strString

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Gets a header for a print job.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Private Function GetPageHeader() As String

            Dim strString As String = String.Empty

            strString = "Client listing for database '"

            strString = strString & Me.m_ActiveDatabase & "'" & Microsoft.VisualBasic.vbCrLf

            ' The date and time are taken when each page prints, so pages of one job can show
            ' different times.
            strString = strString & Now.ToShortDateString & " " & Now.ToShortTimeString & _
                Microsoft.VisualBasic.vbCrLf

            Return strString

        End Function


#End Region

#End Region

#Region " Public Properties "

        ''' <summary>
        ''' Gets the print document instance associated with this class.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        Public ReadOnly Property PrintDocument() As Printing.PrintDocument
            Get
                ' Callers can use this to set printer or page settings, or to attach a preview.
                ' Any change to DefaultPageSettings changes the page layout.
                Return Me.m_printDocumentClients
            End Get
        End Property

#End Region

#Region " Public Methods "

#End Region

    End Class

#End Region

End Namespace
