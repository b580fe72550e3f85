' Builds a new client database file in the background and loads its transceiver list. The
' constructor derives the connection string from the filename. Start deletes any existing file,
' creates the schema, stamps the version as 5.0 and reads all transceivers, reporting fixed
' percentages to the controller. Afterwards TransceiverCollection exposes the loaded list.
Imports Background
Imports DatabaseConfig
Imports System.IO


Namespace Gui.WorkerThread
Public Class CreateDatabaseWorker
    Implements IWorker

#Region " Instance Variables "
    Private m_Transceivers As BLL.Transceiver.TransceiverInfoCollection
    Private m_filename As String = String.Empty
    Private m_ConnectionString As String
    Private mController As Background.IController
#End Region

#Region " Constructions "
    Public Sub New(ByVal filename As String)
        m_filename = filename
        m_ConnectionString = ConstructConnectionString(m_filename)
    End Sub
#End Region

#Region "IWorker Implementation"
    Public Sub Initialize(ByVal Controller As Background.IController) Implements Background.IWorker.Initialize
        mController = Controller
    End Sub

    Public Sub Start() Implements Background.IWorker.Start
        Try
            ' If the controller is no longer running, the job ends with Completed(True) before any
            ' file is touched.
            If mController.Running = False Then
                mController.Completed(True)
                Return
            End If
            mController.SetPercent(15)
            mController.Display("Check Database File")
            ' Any existing file at this path is deleted without prompting, so the new schema
            ' starts from an empty file.
            If System.IO.File.Exists(m_filename) Then
                System.IO.File.Delete(m_filename)
            End If

            mController.SetPercent(35)
            mController.Display("Creating Database")
            Dim schema As New DatabaseCreation.ClientDatabaseSchema
            schema.CreateNewDatabase(m_filename)
            schema = Nothing

            mController.Display("Loading Transceivers")
            mController.SetPercent(85)

            m_Transceivers = New BLL.Transceiver.TransceiverInfoCollection(m_ConnectionString)
            ' Marking the new file as 5.0 means the open worker's version check does not treat it
            ' as an older database that needs upgrading.
            m_Transceivers.Version = "5.0"
            m_Transceivers.UpdateProperties()
            m_Transceivers.GetAllTransceivers()

            mController.SetPercent(100)
            mController.Completed(False)

        Catch ex As Exception
            'This is a background thread, you cant figure out how to get an error dialog
            'using shame.
            mController.Failed(ex)
        End Try
    End Sub
#End Region

#Region " Public Access "
    ''' <summary>
    ''' This is Nothing until Start gets past building the collection. After a later failure it may
    ''' hold a partly loaded list.
    ''' </summary>
    Public ReadOnly Property TransceiverCollection() As BLL.Transceiver.TransceiverInfoCollection
        Get
            Return m_Transceivers
        End Get
    End Property
#End Region


End Class
End Namespace
