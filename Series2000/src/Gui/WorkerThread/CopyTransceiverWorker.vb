' Copies one transceiver's configuration onto another in a background job run by an IController.
' The constructor stores the source and target, and Initialize stores the controller. Start then
' runs two copies in a fixed order: first the transceiver copy, then the ALE configuration copy,
' which needs the Hashtable that the first copy returns. Progress and operation events from both
' steps go to the controller, and both steps share the last operation text.
Imports Background

Namespace Gui.WorkerThread
Public Class CopyTransceiverWorker
    Implements IWorker

#Region " Instance Variables "
    Private m_Controller As IController
    Private WithEvents m_SourceTransceiver As BLL.Transceiver.TransceiverInfo
    Private m_TargetTransceiver As BLL.Transceiver.TransceiverInfo
    Private WithEvents m_ALEConfiguration As ALE.Library.ALE
    ''' <summary>
    ''' Holds the last operation text from either event source. Percent events show it again, so the
    ''' status line keeps naming the step in progress.
    ''' </summary>
    Private m_Operation As String = String.Empty
#End Region

#Region " Construction "
    Public Sub New(ByVal Source As BLL.Transceiver.TransceiverInfo, ByRef Target As BLL.Transceiver.TransceiverInfo)
        m_SourceTransceiver = Source
        m_TargetTransceiver = Target
    End Sub
#End Region

#Region "IWorker Implementation"
    Public Sub Initialize(ByVal Controller As Background.IController) Implements Background.IWorker.Initialize
        m_Controller = Controller
    End Sub

    Public Sub Start() Implements Background.IWorker.Start
        Try
            Dim OIDMap As Hashtable = m_SourceTransceiver.Copy(m_TargetTransceiver)
            ' It is created here rather than in the constructor, so its WithEvents handlers attach
            ' only for this run. It opens with the source's parent connection string.
            m_ALEConfiguration = New ALE.Library.ALE(m_SourceTransceiver.Parent.ConnectionString)
            m_ALEConfiguration.Copy(m_SourceTransceiver, m_TargetTransceiver, OIDMap)

        Catch ex As Exception
            m_Controller.Failed(ex)
            Return
        End Try
		
		' This is reached only when both copies succeed, because the Catch returns after reporting
		' the failure.
		m_Controller.SetPercent(100)
		m_Controller.Display("Completed")
		m_Controller.Completed(False)			
	End Sub
#End Region

#Region " Event Handlers "
    Private Sub Transceiver_PercentCompleted(ByVal percent As Integer) Handles m_SourceTransceiver.PercentCompleted
		m_Controller.SetPercent(percent)
		m_Controller.Display(m_Operation)
	End Sub
	
	Private Sub Transceiver_CurrentOperation(ByVal operation As String) Handles m_SourceTransceiver.CurrentOperation
		m_Operation = operation
		m_Controller.Display(m_Operation)
	End Sub

    Private Sub ALEClone_PercentCompleted(ByVal percent As Integer) Handles m_ALEConfiguration.PercentCompleted
        m_Controller.SetPercent(percent)
        m_Controller.Display(m_Operation)
    End Sub

    Private Sub ALEClone_CurrentOperation(ByVal operation As String) Handles m_ALEConfiguration.CurrentOperation
        m_Operation = operation
        m_Controller.Display(m_Operation)
    End Sub
#End Region


End Class
End Namespace
