' Runs long jobs behind progress dialogs: database work, transceiver unlock, erase, open, clone
' and convert, and firmware sending. Each dialog is a FormProgress that also implements
' Background.IClient. Its Load handler builds a worker, creates a Background.Controller bound to
' the form, and starts the worker. The controller then calls back Start, Display, Failed and
' Completed. Those callbacks keep a per-form active flag and the label, bar and percentage text in
' step with Controller.Percent, and end by closing the form or raising TaskFinished. The Exit
' button reads the active flag to choose between closing, cancelling then closing, or ignoring the
' press.
Imports System.Windows.Forms
Imports Series2000.Gui.FormsNative.TabControls
Imports Background
Imports System.Threading
Imports BLL.Transceiver
Imports Series2000.Gui.WorkerThread
Imports Comms
Imports BLL.TransceiverParameters
Imports Series2000.Constants

Namespace Gui.FormsNative
    Partial Public Class NativeMainWin
        Inherits Form

#Region "Update Code"

        ''' <summary>
        ''' Signature for a callback that receives only the sending object, the same shape as the
        ''' TaskFinished event of ConvertNonStandardTransceiverProgressForm.
        ''' </summary>
        Private Delegate Sub CreateDatabaseFinishedDelegate(ByVal Sender As Object)

        '-----------------------------------------------------------------
        ' Create database form
        '-----------------------------------------------------------------
        Partial Private Class CreateDatabaseProgressForm
            Inherits FormProgress
            Implements Background.IClient

            Public Delegate Sub TaskFinishedEventHandler(ByVal sender As Object)

            ''' <summary>
            ''' Closes only when no database creation is running. A press during creation is ignored
            ''' rather than turned into a cancel, so the form stays up until the work reports back.
            ''' </summary>
            Private Sub Exit_Pressed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ExitPressed

                If m_CreateDatabaseActive = False Then

                    Me.Close()
                End If

            End Sub

            ''' <summary>
            ''' Gives the owner access to the worker instance once the dialog has run.
            ''' </summary>
            ReadOnly Property CreateDatabaseWorker() As CreateDatabaseWorker
                Get
                    Return m_CreateDatabaseWorker
                End Get
            End Property

            ReadOnly Property DatabaseFilename() As String
                Get
                    Return m_databaseFilename
                End Get
            End Property

        End Class

        '-----------------------------------------------------------------
        ' Open database form
        '-----------------------------------------------------------------
        Private Class OpenDatabaseProgressForm
            Inherits FormProgress
            Implements Background.IClient

            ''' <summary>
            ''' Raised from Completed for both a normal finish and a cancellation, told apart by
            ''' Cancelled. The failure path closes the form without raising it.
            ''' </summary>
            Public Event TaskFinished(ByVal sender As Object, ByVal Cancelled As Boolean)

            ''' <summary>
            ''' True from the controller's Start callback until Failed or Completed. Exit_Pressed
            ''' reads it to decide whether a Cancel is needed before closing.
            ''' </summary>
            Private m_OpenDatabaseActive As Boolean = False
            ''' <summary>
            ''' Kept as a field because Display and Completed read Percent from it and Exit_Pressed
            ''' cancels through it.
            ''' </summary>
            Private m_Controller As Controller
            Private m_OpenDatabaseWorker As OpenDatabaseWorker
            Private m_databaseFilename As String

            ''' <summary>
            ''' Stores only the file name and title. No work starts until the form loads.
            ''' </summary>
            Public Sub New(ByVal filename As String, ByVal Title As String)

                MyBase.New()
                m_databaseFilename = filename
                MyBase.SetTitle(Title)

            End Sub

            ''' <summary>
            ''' The worker is built here rather than in the constructor, so the job begins only when
            ''' the form is about to be displayed. The worker receives this form and the file name,
            ''' and a Controller bound to this form as its IClient starts it.
            ''' </summary>
            Private Sub OpenDatabaseProgressForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

                'Perform OpenDatabase operation
                m_OpenDatabaseWorker = New OpenDatabaseWorker(Me, m_databaseFilename)
                m_Controller = New Controller(Me)
                m_Controller.Start(m_OpenDatabaseWorker)

            End Sub

#Region "IClient Methods"

            ''' <summary>
            ''' Marks the job active and resets the display to an empty description, an empty bar
            ''' and 0%.
            ''' </summary>
            Private Sub Started(ByVal Controller As Controller) Implements Background.IClient.Start

                m_OpenDatabaseActive = True

                Me.lblDescription.Text = String.Empty
                Me.ProgressBar.Value = 0
                Me.lblPercentage.Text = "0%"

            End Sub

            ''' <summary>
            ''' Each progress message also refreshes the bar and percentage from the controller, not
            ''' from the message. With Percent at 42, the bar goes to 42 and the label reads "42%".
            ''' A Percent outside the bar's Minimum to Maximum range makes the Value assignment
            ''' throw.
            ''' </summary>
            Private Sub Display(ByVal Text As String) Implements Background.IClient.Display

                Me.lblDescription.Text = Text
                Me.ProgressBar.Value = m_Controller.Percent.ToString
                Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"

            End Sub

            ''' <summary>
            ''' Shows the exception text unless the failure is a ThreadAbortException, which ends
            ''' silently. Then it clears the active flag and closes. TaskFinished is not raised on
            ''' this path.
            ''' </summary>
            Private Sub Failed(ByVal e As System.Exception) Implements Background.IClient.Failed

                Me.Cursor = System.Windows.Forms.Cursors.Default

                If Not TypeOf e Is System.Threading.ThreadAbortException Then

                    MsgBox(e.Message)
                End If

                m_OpenDatabaseActive = False
                Me.Close()

            End Sub

            ''' <summary>
            ''' Shows the final Percent, clears the active flag and raises TaskFinished with the
            ''' controller's Cancelled value. The form is not closed here, which leaves that to the
            ''' event handler or the Exit button.
            ''' </summary>
            Private Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed

                Me.lblDescription.Text = "Completed"
                Me.ProgressBar.Value = m_Controller.Percent.ToString
                Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"

                m_OpenDatabaseActive = False

                RaiseEvent TaskFinished(Me, Cancelled)
            End Sub

#End Region

            ''' <summary>
            ''' When idle it just closes. When running it asks the controller to cancel and then
            ''' closes at once, without waiting for Completed.
            ''' </summary>
            Private Sub Exit_Pressed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ExitPressed

                If m_OpenDatabaseActive = False Then

                    Me.Close()
                Else

                    m_Controller.Cancel()
                    Me.Close()
                End If

            End Sub

            ReadOnly Property OpenDatabaseWorker() As OpenDatabaseWorker
                Get
                    Return m_OpenDatabaseWorker
                End Get
            End Property

            ''' <summary>
            ''' File name supplied to the constructor, returned unchanged.
            ''' </summary>
            ReadOnly Property DatabaseFilename() As String
                Get
                    Return m_databaseFilename
                End Get
            End Property

        End Class


        '-----------------------------------------------------------------
        'Unlock Transceiver Form
        '-----------------------------------------------------------------
        Private Class UnlockTransceiverProgressForm
            Inherits FormProgress
            Implements Background.IClient

            Public Event TaskFinished(ByVal sender As Object, ByVal Cancelled As Boolean)

            ''' <summary>
            ''' Set by Started and cleared by Failed or the successful Completed path. Exit_Pressed
            ''' uses it to decide whether to cancel.
            ''' </summary>
            Private m_UnlockTransceiverActive As Boolean = False
            Private m_Controller As Controller

            Private m_UnlockTransceiverWorker As UnlockTransceiverWorker

            ''' <summary>
            ''' Takes no inputs; the title is fixed.
            ''' </summary>
            Public Sub New()
                MyBase.New()

                MyBase.SetTitle("Unlock Transceiver")

            End Sub

            ''' <summary>
            ''' Starts an UnlockTransceiverWorker, built with no arguments, under a new Controller
            ''' bound to this form.
            ''' </summary>
            Private Sub EraseE2ProgressForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

                m_UnlockTransceiverWorker = New UnlockTransceiverWorker
                m_Controller = New Controller(Me)

                m_Controller.Start(m_UnlockTransceiverWorker)

            End Sub

#Region "IClient Methods"

            ''' <summary>
            ''' Unlike the database forms, this one also switches to the wait cursor. Failed and the
            ''' non-cancelled Completed path set it back.
            ''' </summary>
            Private Sub Started(ByVal Controller As Controller) Implements Background.IClient.Start

                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                m_UnlockTransceiverActive = True

                Me.lblDescription.Text = String.Empty
                Me.ProgressBar.Value = 0
                Me.lblPercentage.Text = "0%"

            End Sub

            Private Sub Display(ByVal Text As String) Implements Background.IClient.Display

                Me.lblDescription.Text = Text
                Me.ProgressBar.Value = m_Controller.Percent.ToString
                Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"

            End Sub

            ''' <summary>
            ''' Turns communication exceptions into short user messages and any other exception into
            ''' its own text. The tests run in order, so an exception matching more than one gets
            ''' the first message. For example, a Comms.TimeoutException shows "Timeout Error -
            ''' Check Connection". A ThreadAbortException goes through the mapping but produces no
            ''' message box.
            ''' </summary>
            Private Sub Failed(ByVal e As System.Exception) Implements Background.IClient.Failed

                Me.Cursor = System.Windows.Forms.Cursors.Default
                Dim Msg As String = String.Empty
                If TypeOf e Is Comms.TimeoutException Then
                    Msg = ("Timeout Error - Check Connection")
                ElseIf TypeOf e Is Comms.ChecksumException Then
                    Msg = ("Checksum Error - Please Retry Last Operation")
                ElseIf TypeOf e Is Comms.CommunicationException Then
                    Msg = ("Communications Error - Check Connection")
                Else
                    Msg = e.Message
                End If
                If Not TypeOf e Is System.Threading.ThreadAbortException Then

                    MsgBox(Msg)
                End If

                m_UnlockTransceiverActive = False
                Me.Close()

            End Sub

            ''' <summary>
            ''' On cancellation it only raises TaskFinished. On success it shows the final
            ''' percentage, clears the flag and raises TaskFinished inside a Try. Any exception from
            ''' the control updates or from a TaskFinished handler is caught and dropped, and
            ''' Finally restores the default cursor.
            ''' </summary>
            Private Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed

                If Cancelled = True Then

                    RaiseEvent TaskFinished(Me, Cancelled)
                Else

                    Try

                        Me.lblDescription.Text = "Completed"
                        Me.ProgressBar.Value = m_Controller.Percent.ToString
                        Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"
                        m_UnlockTransceiverActive = False

                        ' Raised after the flag is cleared, so a handler that checks the form's
                        ' state sees it as idle.
                        RaiseEvent TaskFinished(Me, Cancelled)

                    Catch ex As Exception

                        'Must be an invalid update due to Transceiver defined
                    Finally

                        Me.Cursor = System.Windows.Forms.Cursors.Default
                    End Try
                End If


            End Sub

#End Region
            ReadOnly Property UnlockTransceiverWorker() As UnlockTransceiverWorker
                Get
                    Return m_UnlockTransceiverWorker
                End Get
            End Property


            ''' <summary>
            ''' Closes directly when idle. Otherwise it cancels through the controller and closes
            ''' without waiting for Completed.
            ''' </summary>
            Private Sub Exit_Pressed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ExitPressed

                If m_UnlockTransceiverActive = False Then

                    Me.Close()
                Else

                    m_Controller.Cancel()
                    Me.Close()
                End If

            End Sub

        End Class

        '-----------------------------------------------------------------
        'Erase E2 Form
        '-----------------------------------------------------------------
        Private Class EraseE2ProgressForm
            Inherits FormProgress
            Implements Background.IClient

            Public Event TaskFinished(ByVal sender As Object, ByVal Cancelled As Boolean)

            ''' <summary>
            ''' Running flag for the erase job, managed exactly as in the unlock form.
            ''' </summary>
            Private m_EraseTransceiverActive As Boolean = False
            Private m_Controller As Controller

            Private m_EraseTransceiverE2Worker As EraseTransceiverE2Worker

            Public Sub New()
                MyBase.New()

                MyBase.SetTitle("Default Transceiver")

            End Sub

            ''' <summary>
            ''' Runs an EraseTransceiverE2Worker, created with no arguments, under a new Controller
            ''' bound to this form.
            ''' </summary>
            Private Sub EraseE2ProgressForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

                m_EraseTransceiverE2Worker = New EraseTransceiverE2Worker
                m_Controller = New Controller(Me)

                m_Controller.Start(m_EraseTransceiverE2Worker)

            End Sub

#Region "IClient Methods"

            ''' <summary>
            ''' Same start-up as the unlock form: wait cursor, active flag set, display reset to 0%.
            ''' </summary>
            Private Sub Started(ByVal Controller As Controller) Implements Background.IClient.Start

                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                m_EraseTransceiverActive = True

                Me.lblDescription.Text = String.Empty
                Me.ProgressBar.Value = 0
                Me.lblPercentage.Text = "0%"

            End Sub

            Private Sub Display(ByVal Text As String) Implements Background.IClient.Display

                Me.lblDescription.Text = Text
                Me.ProgressBar.Value = m_Controller.Percent.ToString
                Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"

            End Sub

            ''' <summary>
            ''' Same exception-to-message mapping as the unlock and firmware forms. Adding a Comms
            ''' exception type means updating all three blocks to keep the messages consistent.
            ''' </summary>
            Private Sub Failed(ByVal e As System.Exception) Implements Background.IClient.Failed

                Me.Cursor = System.Windows.Forms.Cursors.Default
                Dim Msg As String = String.Empty
                If TypeOf e Is Comms.TimeoutException Then
                    Msg = ("Timeout Error - Check Connection")
                ElseIf TypeOf e Is Comms.ChecksumException Then
                    Msg = ("Checksum Error - Please Retry Last Operation")
                ElseIf TypeOf e Is Comms.CommunicationException Then
                    Msg = ("Communications Error - Check Connection")
                Else
                    Msg = e.Message
                End If

                If Not TypeOf e Is System.Threading.ThreadAbortException Then
                    MsgBox(Msg)
                End If

                m_EraseTransceiverActive = False
                Me.Close()

            End Sub

            ''' <summary>
            ''' Cancellation only raises the event. Success updates the display, clears the flag and
            ''' raises the event, with any exception swallowed and the cursor restored in Finally.
            ''' </summary>
            Private Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed

                If Cancelled = True Then

                    RaiseEvent TaskFinished(Me, Cancelled)
                Else

                    Try

                        Me.lblDescription.Text = "Completed"
                        Me.ProgressBar.Value = m_Controller.Percent.ToString
                        Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"
                        m_EraseTransceiverActive = False

                        RaiseEvent TaskFinished(Me, Cancelled)
                    Catch ex As Exception

                        'Must be an invalid update due to Transceiver defined
                    Finally

                        Me.Cursor = System.Windows.Forms.Cursors.Default
                    End Try


                End If

            End Sub
            ReadOnly Property EraseTransceiverE2Worker() As EraseTransceiverE2Worker
                Get
                    Return m_EraseTransceiverE2Worker
                End Get
            End Property

#End Region

            ''' <summary>
            ''' Cancels first when the erase is running; closes in every case.
            ''' </summary>
            Private Sub Exit_Pressed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ExitPressed

                If m_EraseTransceiverActive = False Then

                    Me.Close()
                Else

                    m_Controller.Cancel()
                    Me.Close()
                End If

            End Sub

        End Class

        '-----------------------------------------------------------------
        'OpenTransceiverPack Form
        '-----------------------------------------------------------------
        Private Class OpenTransceiverPackProgressForm
            Inherits Gui.FormsNative.FormProgress
            Implements Background.IClient

            Public Event TaskFinished(ByVal sender As Object, ByVal Cancelled As Boolean)

            ''' <summary>
            ''' Transceiver to open. Its ClientName is read in the constructor and the whole object
            ''' is handed to the worker.
            ''' </summary>
            Private m_Transceiver As BLL.Transceiver.TransceiverInfo
            ''' <summary>
            ''' Becomes True only on the non-cancelled Completed path. Failed, aborted and cancelled
            ''' runs leave it at its initial False.
            ''' </summary>
            Private m_TaskCompletedSuccessfully As Boolean = False
            Private m_OpenTransceiverPackActive As Boolean = False
            Private m_Controller As Background.Controller
            Private m_OpenTransceiverPackWorker As Gui.WorkerThread.OpenTransceiverPackWorker

            ''' <summary>
            ''' The title includes ClientName when it is non-empty: with a length of 0 it is just
            ''' "Open Transceiver". ClientName must not be Nothing, because its Length is read.
            ''' </summary>
            Public Sub New(ByVal Transceiver As BLL.Transceiver.TransceiverInfo)
                MyBase.New()

                m_Transceiver = Transceiver
                If m_Transceiver.ClientName.Length > 0 Then

                    MyBase.SetTitle("Open Transceiver - " & m_Transceiver.ClientName)
                Else

                    MyBase.SetTitle("Open Transceiver")
                End If
            End Sub

            ''' <summary>
            ''' The worker receives the TransceiverInfo from the constructor and is started under a
            ''' new Controller bound to this form.
            ''' </summary>
            Private Sub OpenTransceiverPackProgressForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

                m_OpenTransceiverPackWorker = New Gui.WorkerThread.OpenTransceiverPackWorker(m_Transceiver)
                m_Controller = New Background.Controller(Me)
                m_Controller.Start(m_OpenTransceiverPackWorker)

            End Sub


            ''' <summary>
            ''' Sets the wait cursor, marks the job active and resets the display.
            ''' </summary>
            Private Sub Started(ByVal Controller As Background.Controller) Implements Background.IClient.Start
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                m_OpenTransceiverPackActive = True

                Me.lblDescription.Text = String.Empty
                Me.ProgressBar.Value = 0
                Me.lblPercentage.Text = "0%"

            End Sub


            Private Sub Display(ByVal Text As String) Implements Background.IClient.Display

                Me.lblDescription.Text = Text
                Me.ProgressBar.Value = m_Controller.Percent.ToString
                Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"

            End Sub

            ''' <summary>
            ''' Reports nothing to the user. Only a ThreadAbortException sets DialogResult to Abort;
            ''' any other failure closes with whatever DialogResult the form already held.
            ''' TaskCompletedSuccessfully stays False on this path.
            ''' </summary>
            Private Sub Failed(ByVal e As System.Exception) Implements Background.IClient.Failed

                Me.Cursor = System.Windows.Forms.Cursors.Default

                m_OpenTransceiverPackActive = False
                If TypeOf e Is System.Threading.ThreadAbortException Then


                    Me.DialogResult = Windows.Forms.DialogResult.Abort

                End If
                Me.Close()

            End Sub


            ''' <summary>
            ''' On success, TaskCompletedSuccessfully is set to True before TaskFinished is raised,
            ''' so a handler reading that property already sees True. Exceptions from the updates or
            ''' the handler are swallowed, and the cursor is reset in Finally.
            ''' </summary>
            Private Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed

                If Cancelled = True Then

                    RaiseEvent TaskFinished(Me, Cancelled)
                Else
                    Try

                        Me.lblDescription.Text = "Completed"
                        Me.ProgressBar.Value = m_Controller.Percent.ToString
                        Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"

                        m_OpenTransceiverPackActive = False
                        Me.m_TaskCompletedSuccessfully = True

                        RaiseEvent TaskFinished(Me, Cancelled)

                    Catch ex As Exception

                        'Must be an invalid update due to Transceiver defined
                    Finally

                        Me.Cursor = System.Windows.Forms.Cursors.Default
                    End Try
                End If


            End Sub

            ''' <summary>
            ''' True only after a successful, non-cancelled completion.
            ''' </summary>
            ReadOnly Property TaskCompletedSuccessfully() As Boolean
                Get
                    Return Me.m_TaskCompletedSuccessfully
                End Get
            End Property

            ReadOnly Property OpenTransceiverPackWorker() As Gui.WorkerThread.OpenTransceiverPackWorker
                Get
                    Return m_OpenTransceiverPackWorker
                End Get
            End Property


            ''' <summary>
            ''' Always closes. If the job is running, it first sets DialogResult to Abort and asks
            ''' the controller to cancel, so a run the user stopped is reported as Abort.
            ''' </summary>
            Private Sub Exit_Pressed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ExitPressed

                If m_OpenTransceiverPackActive = True Then

                    Me.DialogResult = Windows.Forms.DialogResult.Abort
                    m_Controller.Cancel()

                End If
                Me.Close()
            End Sub


        End Class

        Private Class CopyTransceiverProgressForm
            Inherits Gui.FormsNative.FormProgress
            Implements Background.IClient

            Public Event TaskFinished(ByVal sender As Object, ByVal Cancelled As Boolean)

            Private m_Transceiver As BLL.Transceiver.TransceiverInfo
            ''' <summary>
            ''' Target of the clone. It is created in the constructor, filled by the worker, removed
            ''' again by Failed and exposed through TransceiverCreated.
            ''' </summary>
            Private m_NewTransceiver As BLL.Transceiver.TransceiverInfo

            Private m_CopyTransceiverActive As Boolean = False
            Private m_Controller As Background.Controller
            Private m_CopyTransceiverWorker As Gui.WorkerThread.CopyTransceiverWorker

            ''' <summary>
            ''' Creates the new transceiver in the collection immediately, before any copying, so it
            ''' exists as soon as the form is constructed. Closeable is turned off and Exit ignores
            ''' presses while the copy runs, and no Cancel call exists in this class, so the copy
            ''' cannot be stopped from this form.
            ''' </summary>
            Public Sub New(ByVal Transceiver As BLL.Transceiver.TransceiverInfo, _
                           ByVal TransceiverCollection As BLL.Transceiver.TransceiverInfoCollection)
                MyBase.New()

                m_Transceiver = Transceiver
                m_NewTransceiver = TransceiverCollection.Create()
                MyBase.SetTitle("Clone Transceiver - " & m_Transceiver.ClientName)
                MyBase.Closeable = False

            End Sub

            ''' <summary>
            ''' Passes both the source and the freshly created target to the CopyTransceiverWorker.
            ''' </summary>
            Private Sub OpenTransceiverPackProgressForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

                m_CopyTransceiverWorker = New Gui.WorkerThread.CopyTransceiverWorker(m_Transceiver, m_NewTransceiver)
                m_Controller = New Background.Controller(Me)
                m_Controller.Start(m_CopyTransceiverWorker)

            End Sub

            ''' <summary>
            ''' Sets the wait cursor, marks the copy active and resets the display.
            ''' </summary>
            Private Sub Started(ByVal Controller As Background.Controller) Implements Background.IClient.Start
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                m_CopyTransceiverActive = True

                Me.lblDescription.Text = String.Empty
                Me.ProgressBar.Value = 0
                Me.lblPercentage.Text = "0%"

            End Sub

            Private Sub Display(ByVal Text As String) Implements Background.IClient.Display

                Me.lblDescription.Text = Text
                Me.ProgressBar.Value = m_Controller.Percent.ToString
                Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"

            End Sub

            ''' <summary>
            ''' Undoes the constructor's Create by deleting the new transceiver and calling Update
            ''' on its Parent. It then sets DialogResult to Abort instead of calling Close; for a
            ''' form shown with ShowDialog, setting DialogResult is what ends the dialog. No message
            ''' is shown and TaskFinished is not raised.
            ''' </summary>
            Private Sub Failed(ByVal e As System.Exception) Implements Background.IClient.Failed

                m_CopyTransceiverActive = False
                m_NewTransceiver.Delete()
                m_NewTransceiver.Parent.Update()


                Me.Cursor = System.Windows.Forms.Cursors.Default
                MyBase.DialogResult = Windows.Forms.DialogResult.Abort

            End Sub

            ''' <summary>
            ''' On the non-cancelled path the new transceiver is kept and stays available through
            ''' TransceiverCreated. Exceptions from the updates or the handler are swallowed, and
            ''' the cursor is reset in Finally.
            ''' </summary>
            Private Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed

                If Cancelled = True Then

                    RaiseEvent TaskFinished(Me, Cancelled)
                Else
                    Try

                        Me.lblDescription.Text = "Completed"
                        Me.ProgressBar.Value = m_Controller.Percent.ToString
                        Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"

                        m_CopyTransceiverActive = False
                        RaiseEvent TaskFinished(Me, Cancelled)

                    Catch ex As Exception

                        'Must be an invalid update due to Transceiver defined
                    Finally

                        Me.Cursor = System.Windows.Forms.Cursors.Default
                    End Try
                End If


            End Sub

            ReadOnly Property CopyTransceiverWorker() As Gui.WorkerThread.CopyTransceiverWorker
                Get
                    Return m_CopyTransceiverWorker
                End Get
            End Property

            ''' <summary>
            ''' Closes only when no copy is running; presses during the copy are ignored.
            ''' </summary>
            Private Sub Exit_Pressed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ExitPressed

                If m_CopyTransceiverActive = False Then

                    Me.Close()
                End If

            End Sub

            ''' <summary>
            ''' Returns the transceiver created in the constructor, whatever the outcome of the
            ''' copy. After Failed it refers to an item that has been deleted.
            ''' </summary>
            ReadOnly Property TransceiverCreated() As BLL.Transceiver.TransceiverInfo
                Get
                    Return m_NewTransceiver
                End Get
            End Property

        End Class


        Private Class ConvertNonStandardTransceiverProgressForm
            Inherits FormProgress
            Implements Background.IClient

            ''' <summary>
            ''' Carries no cancellation flag; Completed raises it for both finished and cancelled
            ''' runs.
            ''' </summary>
            Public Event TaskFinished(ByVal sender As Object)

            ''' <summary>
            ''' Tracks whether the conversion is running; Exit_Pressed uses it the same way the
            ''' other forms use their flags.
            ''' </summary>
            Private m_OpenDatabaseActive As Boolean = False
            Private m_Controller As Controller
            Private m_ConvertTransceiverWorker As Gui.WorkerThread.ConvertTransceiverWorker
            Private m_SourceConnectionString As String
            Private m_TargetTransceiver As BLL.Transceiver.TransceiverInfo
            Private m_ClientID As Integer
            ''' <summary>
            ''' Stores the source connection string, target transceiver and client ID for the
            ''' worker. TargetTransceiver is ByRef, but only its reference is copied into the field
            ''' and the parameter is never assigned, so the caller's variable is left unchanged.
            ''' </summary>
            Public Sub New(ByVal SourceConnectionString As String, ByVal Title As String, ByRef TargetTransceiver As BLL.Transceiver.TransceiverInfo, ByVal ClientID As Integer)

                MyBase.New()
                m_SourceConnectionString = SourceConnectionString
                MyBase.SetTitle(Title)
                m_TargetTransceiver = TargetTransceiver
                m_ClientID = ClientID
            End Sub

            ''' <summary>
            ''' The worker receives the source connection string, the client ID and the target
            ''' transceiver, in that order.
            ''' </summary>
            Private Sub ConvertNonStandardTransceiverProgressForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

                m_ConvertTransceiverWorker = New Gui.WorkerThread.ConvertTransceiverWorker(m_SourceConnectionString, m_ClientID, m_TargetTransceiver)
                m_Controller = New Controller(Me)
                m_Controller.Start(m_ConvertTransceiverWorker)

            End Sub

#Region "IClient Methods"

            Private Sub Started(ByVal Controller As Controller) Implements Background.IClient.Start

                m_OpenDatabaseActive = True

                Me.lblDescription.Text = String.Empty
                Me.ProgressBar.Value = 0
                Me.lblPercentage.Text = "0%"

            End Sub

            Private Sub Display(ByVal Text As String) Implements Background.IClient.Display

                Me.lblDescription.Text = Text
                Me.ProgressBar.Value = m_Controller.Percent.ToString
                Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"

            End Sub

            ''' <summary>
            ''' Closes without showing anything and without raising TaskFinished, whatever the
            ''' exception.
            ''' </summary>
            Private Sub Failed(ByVal e As System.Exception) Implements Background.IClient.Failed

                Me.Cursor = System.Windows.Forms.Cursors.Default
                m_OpenDatabaseActive = False
                Me.Close()

            End Sub

            ''' <summary>
            ''' Shows "Completed" and raises TaskFinished without looking at Cancelled, so a
            ''' cancelled conversion ends the same way as a finished one.
            ''' </summary>
            Private Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed

                Me.lblDescription.Text = "Completed"
                Me.ProgressBar.Value = m_Controller.Percent.ToString
                Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"

                m_OpenDatabaseActive = False

                RaiseEvent TaskFinished(Me)
            End Sub

#End Region

            ''' <summary>
            ''' Closes when idle; otherwise it cancels through the controller and then closes.
            ''' </summary>
            Private Sub Exit_Pressed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ExitPressed

                If m_OpenDatabaseActive = False Then

                    Me.Close()
                Else

                    m_Controller.Cancel()
                    Me.Close()
                End If

            End Sub

        End Class
        Private Class SendFirmwareUpdateProgressForm
            Inherits FormProgress
            Implements Background.IClient

            Public Event TaskFinished(ByVal sender As Object, ByVal Cancelled As Boolean)

            Private m_SendFirmwareThreadActive As Boolean = False
            Private m_Controller As Controller

            Private m_SendFirmwareWorker As SendFirmwareWorker
            ''' <summary>
            ''' Path of the firmware file, kept until Load hands it to the worker.
            ''' </summary>
            Private m_infile As String

            ''' <summary>
            ''' Closeable is turned off and Exit closes only when idle, so a running firmware send
            ''' cannot be stopped from this form.
            ''' </summary>
            Public Sub New(ByVal infile As String)
                MyBase.New()

                m_infile = infile
                MyBase.SetTitle("Send Firmware Update")
                MyBase.Closeable = False
            End Sub

            ''' <summary>
            ''' Starts a SendFirmwareWorker for the stored file under a new Controller bound to this
            ''' form.
            ''' </summary>
            Private Sub EraseE2ProgressForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

                m_SendFirmwareWorker = New SendFirmwareWorker(m_infile)
                m_Controller = New Controller(Me)

                m_Controller.Start(m_SendFirmwareWorker)

            End Sub

#Region "IClient Methods"

            Private Sub Started(ByVal Controller As Controller) Implements Background.IClient.Start

                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                m_SendFirmwareThreadActive = True

                Me.lblDescription.Text = String.Empty
                Me.ProgressBar.Value = 0
                Me.lblPercentage.Text = "0%"

            End Sub

            Private Sub Display(ByVal Text As String) Implements Background.IClient.Display

                Me.lblDescription.Text = Text
                Me.ProgressBar.Value = m_Controller.Percent.ToString
                Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"

            End Sub

            ''' <summary>
            ''' Maps communication exceptions to short messages, with the same order and texts as
            ''' the unlock and erase forms. It suppresses the box for a ThreadAbortException, then
            ''' clears the flag and closes.
            ''' </summary>
            Private Sub Failed(ByVal e As System.Exception) Implements Background.IClient.Failed

                Me.Cursor = System.Windows.Forms.Cursors.Default
                Dim Msg As String = String.Empty
                If TypeOf e Is Comms.TimeoutException Then
                    Msg = "Timeout Error - Check Connection"
                ElseIf TypeOf e Is Comms.ChecksumException Then
                    Msg = "Checksum Error - Please Retry Last Operation"
                ElseIf TypeOf e Is Comms.CommunicationException Then
                    Msg = "Communications Error - Check Connection"
                Else
                    Msg = e.Message
                End If

                If Not TypeOf e Is System.Threading.ThreadAbortException Then
                    MsgBox(Msg)
                End If

                m_SendFirmwareThreadActive = False
                Me.Close()

            End Sub

            ''' <summary>
            ''' Cancellation only raises TaskFinished. Success shows the final percentage, clears
            ''' the flag so Exit can close the form, and raises the event inside a Try whose Finally
            ''' restores the cursor.
            ''' </summary>
            Private Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed

                If Cancelled = True Then

                    RaiseEvent TaskFinished(Me, Cancelled)
                Else

                    Try

                        Me.lblDescription.Text = "Completed"
                        Me.ProgressBar.Value = m_Controller.Percent.ToString
                        Me.lblPercentage.Text = m_Controller.Percent.ToString & "%"
                        m_SendFirmwareThreadActive = False

                        RaiseEvent TaskFinished(Me, Cancelled)
                    Catch ex As Exception

                        'Must be an invalid update due to Transceiver defined
                    Finally

                        Me.Cursor = System.Windows.Forms.Cursors.Default
                    End Try


                End If

            End Sub
            ReadOnly Property SendFirmwareWorker() As SendFirmwareWorker
                Get
                    Return m_SendFirmwareWorker
                End Get
            End Property

#End Region

            ''' <summary>
            ''' Ignores the press while the send is running, since this form has no cancel path.
            ''' </summary>
            Private Sub Exit_Pressed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ExitPressed

                If m_SendFirmwareThreadActive = False Then

                    Me.Close()
                End If

            End Sub

        End Class



#End Region

    End Class
End Namespace
