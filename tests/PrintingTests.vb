Imports Xunit
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Series2000
Imports Series2000.Gui.FormsNative
Imports BLL.Transceiver

' File › Print / Print Preview / Page Setup (PrintClient) and Pack › Print / Print Preview
' (PrintTransceiver) from the main window under Xvfb. Print goes to the default CUPS printer
' (cups-pdf), whose PDF is read back with pdftotext. Mono's libgdiplus draws printed text 100/72
' too large and too far from the page's corner, so only text within the upper-left 72% of a page
' reaches the PDF: the printed lists here stay within it (the preview draws every line).
Public Class PrintingTests

    ' A client list whose packs each hold eight scan table labels, a label, channels, settings and
    ' menu locks, as Receive makes them.
    Private Shared Function NewList(ByVal channels As Integer, ByVal ParamArray names() As String) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "print-" & Guid.NewGuid().ToString("N") & ".brt")
        For Each t As TransceiverInfo In TestLists.NewList(path, names)
            AddRows(t, "HARBOUR")
            AddChannels(t, Enumerable.Range(1, channels).ToArray())
        Next
        Return path
    End Function

    Private Shared Function Inside(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) Inside(Of T)(c).Concat(If(TypeOf c Is T, {CType(c, T)}, {})))
    End Function

    Private Shared Sub PressOK(ByVal dialog As Form)
        Inside(Of Button)(dialog).First(Function(b) b.Text = "OK").PerformClick()
    End Sub

    ' The pages the previewed document draws, as the preview dialog renders them; then it closes.
    Private Shared Function PreviewPages(ByVal menuClick As Action) As PreviewPageInfo()
        Dim pages As PreviewPageInfo() = Nothing
        WhenShown(Function(f) TypeOf f Is PrintPreviewDialog,
                  Sub(dialog)
                      Dim document As PrintDocument = CType(dialog, PrintPreviewDialog).Document
                      Dim preview As New PreviewPrintController
                      document.PrintController = preview
                      document.Print()
                      pages = preview.GetPreviewPageInfo()
                      dialog.Close()
                  End Sub)
        menuClick()
        Return pages
    End Function

    ' Presses OK in the Print dialog, then waits for the PDF cups-pdf writes into ~/PDF and
    ' returns its text, a form feed after each page.
    Private Shared Function PrintedText(ByVal menuClick As Action, ByVal marker As String) As String
        Dim folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim before As String() = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder), New String() {})
        WhenShown(Function(f) f.Text = "Print", AddressOf PressOK)
        menuClick()
        For n As Integer = 1 To 120
            Threading.Thread.Sleep(500)
            If Not IO.Directory.Exists(folder) Then Continue For
            For Each pdf As String In IO.Directory.GetFiles(folder).Except(before)
                Dim reader As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim text As String = reader.StandardOutput.ReadToEnd().Normalize(System.Text.NormalizationForm.FormKC)
                reader.WaitForExit()
                If reader.ExitCode = 0 AndAlso text.Contains(marker) Then Return text
            Next
        Next
        Throw New Xunit.Sdk.XunitException("cups-pdf wrote no PDF holding " & marker & " in " & folder)
    End Function

    <Fact>
    Public Sub FilePrintPreviewPagesTheClientList()
        Dim form As NativeMainWin = ShowMainWin(NewList(0, "A1", "A2", "A3", "A4", "A5", "A6", "A7", "A8", "A9"))
        ' A page holds the header and eight client blocks; the ninth client starts page 2.
        Assert.Equal(2, PreviewPages(Sub() Item(form, "MenuItemFilePrintPreview").PerformClick()).Length)
        form.Close()
    End Sub

    <Fact>
    Public Sub FilePrintLeavesAPdfListingEveryClient()
        Dim list As String = NewList(0, "Base Camp", "Ridge Station", "Harbour Office")
        Dim form As NativeMainWin = ShowMainWin(list)
        Dim text As String = PrintedText(Sub() Item(form, "MenuItemFilePrint").PerformClick(), "Ridge Station")
        form.Close()
        ' The header names the list's file (its end may run past the page's right edge).
        Assert.Contains("Client listing for database '" & IO.Path.Combine(IO.Path.GetTempPath(), "print-"), text)
        For Each name As String In New String() {"Base Camp", "Ridge Station", "Harbour Office"}
            Assert.Contains("Client: " & name, text)
        Next
        Assert.Equal(1, text.Count(Function(c) c = ControlChars.FormFeed))
    End Sub

    ' Page Setup keeps the margins typed in its dialog for the next print, whose page then starts
    ' at the new left margin.
    <Fact>
    Public Sub FilePageSetupMarginsReachTheNextPrint()
        Dim form As NativeMainWin = ShowMainWin(NewList(0, "Base Camp"))
        Dim kept As Margins = ApplicationSettings.GetInstance.PageSettings.Margins
        Dim expected As Integer
        Try
            WhenShown(Function(f) f.Text = "Page Setup",
                      Sub(dialog)
                          ' Mono's dialog shows millimetres where the region is metric, else inches.
                          Dim margins As GroupBox = Inside(Of GroupBox)(dialog).First(Function(g) g.Text.StartsWith("Margins"))
                          Dim metric As Boolean = margins.Text.Contains("millimeters")
                          expected = If(metric, 157, 150)
                          Inside(Of TextBox)(margins).OrderBy(Function(b) b.Top).ThenBy(Function(b) b.Left).First().Text = If(metric, "40", "1.5")
                          PressOK(dialog)
                      End Sub)
            Item(form, "MenuItemFilePageSetup").PerformClick()
            Assert.Equal(expected, ApplicationSettings.GetInstance.PageSettings.Margins.Left)

            Dim page As System.Drawing.Bitmap = CType(PreviewPages(Sub() Item(form, "MenuItemFilePrintPreview").PerformClick())(0).Image, System.Drawing.Bitmap)
            ' Preview pages have one pixel per hundredth of an inch; the header's divider begins
            ' at the left margin and is the leftmost ink.
            Dim firstInk As Integer = Enumerable.Range(0, page.Width).First(Function(x) Enumerable.Range(0, page.Height).Any(Function(y) page.GetPixel(x, y).R < 128))
            Assert.Equal(expected, firstInk)
        Finally
            ApplicationSettings.GetInstance.PageSettings.Margins = kept
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PackPrintPreviewPagesSettingsLocksAndChannels()
        Dim form As NativeMainWin = ShowMainWin(NewList(70, "Base Camp"))
        ' Four pages of settings and locks, then 58 channels a page.
        Assert.Equal(6, PreviewPages(Sub() Item(form, "MenuItemTransceiverPrintPreview").PerformClick()).Length)
        form.Close()
    End Sub

    <Fact>
    Public Sub PackPrintLeavesAPdfWithSettingsLocksAndChannels()
        Dim form As NativeMainWin = ShowMainWin(NewList(20, "Base Camp"))
        Dim text As String = PrintedText(Sub() Item(form, "MenuItemTransceiverPrint").PerformClick(), "Base Camp")
        form.Close()
        Assert.Equal(5, text.Count(Function(c) c = ControlChars.FormFeed))
        For Each heading As String In New String() {"Client: Base Camp", "ANTENNA SETTINGS", "AUDIO SETTINGS", "--- PROTECTED MENU LOCKS ---", "--- KEY LOCKS ---", "Rx Freq"}
            Assert.Contains(heading, text)
        Next
        Assert.Contains("Antenna Type..................Base Station", text)
        For n As Integer = 1 To 20
            Assert.Matches("(?m)^\s*" & n & " N\s+" & (8290 + n) & "\.000\s+" & (8290 + n) & "\.000 USB HARBOUR", text)
        Next
    End Sub

End Class
