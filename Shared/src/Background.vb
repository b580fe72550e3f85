Imports System.Threading

Namespace Background

    ''' <summary>
    ''' The side that shows a background job: a progress form. The Controller calls these on the
    ''' client's own thread (the UI thread when the client is a Control).
    ''' </summary>
    Public Interface IClient
        Sub Start(ByVal Controller As Controller)
        Sub Display(ByVal Text As String)
        Sub Failed(ByVal e As Exception)
        Sub Completed(ByVal Cancelled As Boolean)
    End Interface

    ''' <summary>
    ''' The job itself. Initialize hands it the controller it reports through; Start runs on the
    ''' background thread.
    ''' </summary>
    Public Interface IWorker
        Sub Initialize(ByVal Controller As IController)
        Sub Start()
    End Interface

    ''' <summary>
    ''' What a worker sees of its controller: whether it should go on, and where to report.
    ''' </summary>
    Public Interface IController
        ReadOnly Property Running() As Boolean
        ReadOnly Property Percent() As Integer
        Sub SetPercent(ByVal Percent As Integer)
        Sub Display(ByVal Text As String)
        Sub Completed(ByVal Cancelled As Boolean)
        Sub Failed(ByVal e As Exception)
    End Interface

    ''' <summary>
    ''' Runs one worker on a background thread and passes its progress, failure and completion
    ''' back to the client. Cancel only asks: the worker reads Running and stops itself.
    ''' </summary>
    Public Class Controller
        Implements IController

        Private m_Client As IClient
        Private m_Worker As IWorker
        Private m_Thread As Thread
        Private m_Running As Boolean = False
        Private m_Percent As Integer = 0

        Public Sub New(ByVal Client As IClient)
            m_Client = Client
        End Sub

        ''' <summary>
        ''' Tells the client, hands the worker this controller, then starts the worker's Start on a
        ''' new background thread and returns at once.
        ''' </summary>
        Public Sub Start(ByVal Worker As IWorker)
            m_Worker = Worker
            m_Percent = 0
            m_Running = True
            m_Client.Start(Me)
            m_Worker.Initialize(Me)
            m_Thread = New Thread(AddressOf m_Worker.Start)
            m_Thread.IsBackground = True
            m_Thread.Name = "Background worker"
            m_Thread.Start()
        End Sub

        ''' <summary>
        ''' Asks the worker to stop; it sees Running turn False.
        ''' </summary>
        Public Sub Cancel()
            m_Running = False
        End Sub

        Public ReadOnly Property Running() As Boolean Implements IController.Running
            Get
                Return m_Running
            End Get
        End Property

        Public ReadOnly Property Percent() As Integer Implements IController.Percent
            Get
                Return m_Percent
            End Get
        End Property

        Public Sub SetPercent(ByVal Percent As Integer) Implements IController.SetPercent
            m_Percent = Percent
        End Sub

        Public Sub Display(ByVal Text As String) Implements IController.Display
            If Not Post(New DisplayDelegate(AddressOf m_Client.Display), Text) Then m_Client.Display(Text)
        End Sub

        Public Sub Completed(ByVal Cancelled As Boolean) Implements IController.Completed
            m_Running = False
            If Not Post(New CompletedDelegate(AddressOf m_Client.Completed), Cancelled) Then m_Client.Completed(Cancelled)
        End Sub

        Public Sub Failed(ByVal e As Exception) Implements IController.Failed
            m_Running = False
            If Not Post(New FailedDelegate(AddressOf m_Client.Failed), e) Then m_Client.Failed(e)
        End Sub

        Private Delegate Sub DisplayDelegate(ByVal Text As String)
        Private Delegate Sub CompletedDelegate(ByVal Cancelled As Boolean)
        Private Delegate Sub FailedDelegate(ByVal e As Exception)

        ''' <summary>
        ''' A client that is a Control is called on its own UI thread, queued so the worker never
        ''' waits on the UI. A form already closed has no one to tell, so the call is dropped.
        ''' Returns False when the caller is to call the client directly (no Control, or already
        ''' on its thread).
        ''' </summary>
        Private Function Post(ByVal Method As [Delegate], ByVal Argument As Object) As Boolean
            Dim ClientControl As Control = TryCast(m_Client, Control)
            If ClientControl Is Nothing Then Return False
            If ClientControl.IsDisposed Then Return True
            If Not ClientControl.InvokeRequired Then Return False
            Try
                ClientControl.BeginInvoke(Method, New Object() {Argument})
            Catch ex As InvalidOperationException
                ' The form closed between the check and the call.
            End Try
            Return True
        End Function

    End Class

End Namespace
