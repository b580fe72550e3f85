' Loads a transceiver's full configuration on a background worker: addresses, networks, preset
' messages, preset maps, channel presets, system settings and sounding settings, each fetched by
' transceiver ID and connection string. The controller passed to Initialize receives a status
' message and a percentage as each stage starts, and then either Completed or Failed. Callers read
' the results from the public fields once completion is reported. Initialize has to be called
' before Start, because Start depends on the controller.
Imports Background
Imports ALE.Library
Namespace Gui.WorkerThread
    Public Class OpenALEPackWorker
        Implements IWorker

        'Private vars
        Private m_Controller As IController
        Private m_TransceiverID As Integer
        Private m_ConnectionString As String

        'Lists to be returned
        Public m_AddressList As AddressList = Nothing
        Public m_NetworkList As NetworkList = Nothing
        Public m_PresetMessages As PresetMessages = Nothing
        Public m_ChannelPresetList As ChannelPresetList = Nothing
        Public m_PresetMapList As PresetMapList = Nothing
        Public m_SystemSettings As SystemSettings = Nothing
        Public m_SoundingSettings As SoundingSettings = Nothing

        'Constructor
        Public Sub New(ByVal TransceiverID As Integer, ByVal ConnectionString As String)
            m_TransceiverID = TransceiverID
            m_ConnectionString = ConnectionString
        End Sub


        'Interface commands
        Public Sub Initialize(ByVal Controller As Background.IController) Implements Background.IWorker.Initialize
            m_Controller = Controller
        End Sub

        Public Sub Start() Implements Background.IWorker.Start
            Try

                'if the controller says the thread is not running, dont proceed to run
                If m_Controller.Running = False Then
                    m_Controller.Completed(True)
                    Exit Sub
                End If

                ' The percentage goes up by 15 per stage and is set before each fetch, so a value
                ' of 90 means the sounding settings fetch is still underway, not finished.
                m_Controller.SetPercent(0)
                m_Controller.Display("Retrieving Addresses")
                'Retrieve entire address list
                m_AddressList = ALE.Library.AddressList.GetAddressList(m_TransceiverID, m_ConnectionString)

                m_Controller.SetPercent(15)
                m_Controller.Display("Retrieving Networks")
                'Retrieve entire network list
                m_NetworkList = ALE.Library.NetworkList.GetNetworkList(m_TransceiverID, m_ConnectionString)

                m_Controller.SetPercent(30)
                m_Controller.Display("Retrieving Preset Messages")
                'Retrieve Preset messages
                m_PresetMessages = ALE.Library.PresetMessages.GetPresetMessages(m_TransceiverID, m_ConnectionString)

                m_Controller.SetPercent(45)
                m_Controller.Display("Retrieving Preset Maps")
                'Retrieve Preset maps
                m_PresetMapList = ALE.Library.PresetMapList.GetPresetMapList(m_TransceiverID, m_ConnectionString)

                m_Controller.SetPercent(60)
                m_Controller.Display("Retrieving Channel Presets")
                'Retrieve entire List
                m_ChannelPresetList = ALE.Library.ChannelPresetList.GetChannelPresetList(m_TransceiverID, m_ConnectionString)

                m_Controller.SetPercent(75)
                m_Controller.Display("Retrieving System Settings")
                'Retrieve Radio System Settings
                m_SystemSettings = ALE.Library.SystemSettings.GetSystemSettings(m_TransceiverID, m_ConnectionString)

                m_Controller.SetPercent(90)
                m_Controller.Display("Retrieving Sounding Settings")
                ' Retrieve Sounding Settings
                m_SoundingSettings = ALE.Library.SoundingSettings.GetSoundingSettings(m_TransceiverID, m_ConnectionString)

                m_Controller.SetPercent(100)
                m_Controller.Completed(False)

            Catch ex As Exception
                ' Any exception from a fetch ends the sequence, and Failed is reported instead of
                ' Completed, so callers should not treat the result fields as complete after a
                ' failure.
                m_Controller.Failed(ex)
            End Try
        End Sub
    End Class
End Namespace
