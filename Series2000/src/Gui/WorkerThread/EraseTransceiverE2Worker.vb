' Erases a connected transceiver's entire E2 memory in a background job. Start builds a serial
' transport from the shared ComDevice settings, calls EraseEntireE2 and reports progress. The
' transport's own percent and operation events also reach the controller. The transport is
' destroyed in every outcome.
Imports Background

Namespace Gui.WorkerThread
Public Class EraseTransceiverE2Worker
    Implements IWorker

#Region " Instance Variables "
    Private m_Controller As IController
    Private WithEvents m_comTransport As Comms.ITransceiverTransport
    Private m_Operation As String = String.Empty
#End Region

#Region "IWorker Implementation"
    Public Sub Initialize(ByVal Controller As Background.IController) Implements Background.IWorker.Initialize
        m_Controller = Controller
    End Sub

	Public Sub Start() Implements Background.IWorker.Start
		Try
			' Only the serial device type is handled. Any other type throws, and the Catch turns
			' that into a Failed report.
			If Comms.ComDevice.GetInstance().DeviceType = Comms.ComDeviceType.Serial Then
				m_comTransport = New Comms.SerialTransceiverTransport(Comms.ComDevice.GetInstance().ComPort)
			Else
				Throw New Exception("Error - Communication Transport Not Specified")
			End If

            m_Controller.SetPercent(33)
            m_Controller.Display("Erasing and Defaulting Transceiver")
            ' The 1.5 second pauses keep each status message on screen before the next step.
            System.Threading.Thread.Sleep(1500)

			m_comTransport.EraseEntireE2()

			m_Controller.SetPercent(100)
			m_Controller.Display("Completed")
			System.Threading.Thread.Sleep(1500)
			m_Controller.Completed(False)

		Catch ex As Exception
			'This is a background thread, you cant figure out how to get an error dialog
            'using shame.
            m_Controller.Failed(ex)

        Finally
            ' Any exception from Destroy is discarded, including the case where the transport was
            ' never created, so cleanup cannot replace the result already reported.
            Try

                m_comTransport.Destroy()

            Catch ex As Exception

            End Try

		End Try
	End Sub
#End Region

	
#Region " Event Handlers "
	Private Sub RearComms_PercentCompleted(ByVal percent As Integer) Handles m_comTransport.PercentCompleted
		m_Controller.SetPercent(percent)
		m_Controller.Display(m_Operation)
	End Sub
	
	Private Sub RearComms_CurrentOperation(ByVal operation As String) Handles m_comTransport.CurrentOperation
		m_Operation = operation
		m_Controller.Display(m_Operation)
	End Sub		
#End Region

End Class
End Namespace
