Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Xunit

' Shared by the tests that talk to the stand-in transceiver (stubs/Device) and run workers as the
' progress forms run them.
Public Module DeviceHelper

    ' What the stand-in transceiver last started has logged.
    Public ReadOnly DeviceLog As New Text.StringBuilder

    ' Points COMn at a free loopback port (COMPORT_COMn) and returns the port.
    Public Function PointComAtFreePort(ByVal n As Integer) As Integer
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Dim Port As Integer = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
        Environment.SetEnvironmentVariable("COMPORT_COM" & n, "127.0.0.1:" & Port)
        Return Port
    End Function

    ' Starts the stand-in transceiver on COMn, keeping its state in StateFile, and waits until it listens.
    Public Function StartDevice(ByVal n As Integer, ByVal StateFile As String, ByVal Options As String) As Process
        PointComAtFreePort(n)
        Dim Exe As String = Path.Combine(Path.GetDirectoryName(GetType(DeviceHelper).Assembly.Location), "Device.exe")
        Dim Info As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" COM{2} {3}", Exe, StateFile, n, Options))
        Info.UseShellExecute = False
        Info.RedirectStandardOutput = True
        Dim Listening As New ManualResetEvent(False)
        Dim Device As New Process With {.StartInfo = Info}
        DeviceLog.Length = 0
        AddHandler Device.OutputDataReceived,
            Sub(s, e)
                If e.Data Is Nothing Then Return
                SyncLock DeviceLog
                    DeviceLog.AppendLine(e.Data)
                End SyncLock
                If e.Data.Contains("Listening") Then Listening.Set()
            End Sub
        Device.Start()
        Device.BeginOutputReadLine()
        Assert.True(Listening.WaitOne(20000), "the stand-in transceiver did not start")
        Return Device
    End Function

    ' The progress form's part: keeps the worker's outcome.
    Private Class Client
        Implements Background.IClient
        Public ReadOnly Done As New ManualResetEvent(False)
        Public Failure As Exception
        Public Sub Start(ByVal Controller As Background.Controller) Implements Background.IClient.Start
        End Sub
        Public Sub Display(ByVal Text As String) Implements Background.IClient.Display
        End Sub
        Public Sub Failed(ByVal e As Exception) Implements Background.IClient.Failed
            Failure = e
            Done.Set()
        End Sub
        Public Sub Completed(ByVal Cancelled As Boolean) Implements Background.IClient.Completed
            If Cancelled Then Failure = New OperationCanceledException()
            Done.Set()
        End Sub
    End Class

    ' Runs the worker through Background.Controller as a progress form does; gives what it failed with, or Nothing.
    Public Function RunWorker(ByVal Worker As Background.IWorker) As Exception
        Dim Client As New Client
        Call New Background.Controller(Client).Start(Worker)
        Assert.True(Client.Done.WaitOne(120000), "the worker did not finish")
        Return Client.Failure
    End Function

    ' Runs the worker on this thread, as a progress form's controller runs it on its own (a dialog it
    ' shows gets this thread's loop); gives what it failed with, or Nothing.
    Public Function RunHere(ByVal Worker As Background.IWorker) As Exception
        Dim Progress As New Progress
        Worker.Initialize(Progress)
        Worker.Start()
        Return If(Progress.Failure, If(Progress.Done, Nothing, New OperationCanceledException()))
    End Function

    Private Class Progress
        Implements Background.IController
        Public Done As Boolean, Failure As Exception
        Public ReadOnly Property Running As Boolean = True Implements Background.IController.Running
        Public ReadOnly Property Percent As Integer Implements Background.IController.Percent
        Public Sub SetPercent(ByVal p As Integer) Implements Background.IController.SetPercent : End Sub
        Public Sub Display(ByVal Text As String) Implements Background.IController.Display : End Sub
        Public Sub Completed(ByVal Cancelled As Boolean) Implements Background.IController.Completed
            Done = Not Cancelled
        End Sub
        Public Sub Failed(ByVal e As Exception) Implements Background.IController.Failed
            Failure = e
        End Sub
    End Class

End Module
