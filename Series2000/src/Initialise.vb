' Starts the native application: sets the application path, opens log.txt beside the executable as
' a Debug listener target, shows the main window modally, and flushes and closes the log on exit.
' Failure to create the log file is treated as another running instance and ends startup.
Imports Series2000.Gui.Framework
Imports Series2000.Gui.FormsNative
Imports Series2000.Gui.FormsAle

Public Class Initialise
    <STAThread()> Public Shared Sub Main()
        ' execute the correct application version

        ' handling of command line for create
        Dim strList() As String = Environment.GetCommandLineArgs

        ' Fixed to Native, so the branch below always runs.
        Dim type As ApplicationConstants.ApplicationTypeEnum = ApplicationConstants.ApplicationTypeEnum.Native

        If type = ApplicationConstants.ApplicationTypeEnum.Native Then
            Globals.AppPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

            Application.EnableVisualStyles()

            'to write debug information in a log file.
            Dim fs As System.IO.FileStream = Nothing

            Try
                Try
                    ' FileMode.Create truncates any existing log; an IOException here, such as the
                    ' file being held open, is reported as a running instance.
                    fs = New System.IO.FileStream(globals.AppPath & "\log.txt", System.IO.FileMode.Create)

                    System.Diagnostics.Debug.Listeners.Add(New System.Diagnostics.TextWriterTraceListener(fs))

                Catch exp As System.IO.IOException
                    MessageBox.Show("An instance of Programming Software is already running. Please close it first before trying again.", "Programming Software", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Return
                End Try

                Dim mainWin As New NativeMainWin

                ' ShowDialog blocks until the main window closes, so the Finally runs only at
                ' shutdown.
                mainWin.ShowDialog()

                If System.Environment.OSVersion.Platform <> PlatformID.Win32Windows Then
                End If

            Catch ex As Exception

                ' Shows any exception escaping the main window with its stack trace.
                MessageBox.Show(ex.Message & vbNewLine & "Stack Trace: " & ex.StackTrace, "Exception", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Finally
                If Not IsNothing(fs) Then
                    ' Debug is flushed first so buffered listener output reaches fs before fs is
                    ' flushed and closed.
                    System.Diagnostics.Debug.Flush()
                    fs.Flush()
                    fs.Close()
                End If
            End Try
        End If
    End Sub
End Class
