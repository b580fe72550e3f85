' Loads the full data pack of one transceiver in a background job, step by step with progress
' reporting. Start calls the transceiver's loaders in a fixed order and checks the controller's
' Running flag after each one, so a cancel takes effect between steps. It then builds two lists
' for every scan table: the channels in that table and the channels not in it. On cancel or
' exception, Cleanup clears the partly loaded collections. On success, the transceiver and the two
' scan table list arrays are read through the public properties.
Imports Background
Imports SharedConstants.Constants

Namespace Gui.WorkerThread
Public Class OpenTransceiverPackWorker
    Implements IWorker

#Region " Instance Variables "
    Private m_Controller As IController
    Private m_Transceiver As BLL.Transceiver.TransceiverInfo
    ''' <summary>
    ''' Indexed by scan table number starting at 1. Element 0 is never filled.
    ''' </summary>
    Private m_ScanTableListChannelsAvailable() As ScanTableList
    Private m_ScanTableListChannelsUnavailable() As ScanTableList
#End Region

#Region " Construction "
    Public Sub New(ByVal transceiver As BLL.Transceiver.TransceiverInfo)
        m_Transceiver = transceiver
    End Sub
#End Region

#Region " IWorker Implementation "
    Public Sub Initialize(ByVal Controller As Background.IController) Implements Background.IWorker.Initialize
        m_Controller = Controller
    End Sub

    Public Sub Start() Implements Background.IWorker.Start
        Try
            ' Every early exit reports Completed(True) and clears the partial data. A full run
            ' ends with Completed(False).
            If m_Controller.Running = False Then
                m_Controller.Completed(True)
                Cleanup()
                Return
            End If
            m_Controller.SetPercent(10)
            m_Controller.Display("Loading Self IDs")
            m_Transceiver.GetSelfIdEntries()

            If m_Controller.Running = False Then
                m_Controller.Completed(True)
                Cleanup()
                Return
            End If
            m_Controller.SetPercent(20)
            m_Controller.Display("Loading Channel Entries")
            m_Transceiver.GetChannelEntries()

            If m_Controller.Running = False Then
                m_Controller.Completed(True)
                Cleanup()
                Return
            End If
            m_Controller.SetPercent(30)
            m_Controller.Display("Loading Channel Label Entries")

            m_Transceiver.GetChannelLabelEntries()
            If m_Controller.Running = False Then
                m_Controller.Completed(True)
                Cleanup()
                Return
            End If
            m_Controller.SetPercent(40)
            m_Controller.Display("Loading ID Book Entries")

            m_Transceiver.GetIdBookEntries()
            If m_Controller.Running = False Then
                m_Controller.Completed(True)
                Cleanup()
                Return
            End If
            m_Controller.SetPercent(45)
            m_Controller.Display("Loading Phone Book Entries")

            m_Transceiver.GetPhoneBookEntries()
            If m_Controller.Running = False Then
                m_Controller.Completed(True)
                Cleanup()
                Return
            End If
            m_Controller.SetPercent(50)
            m_Controller.Display("Loading Exclusion Zone Entries")

            m_Transceiver.GetExclusionZoneEnries()
            If m_Controller.Running = False Then
                m_Controller.Completed(True)
                Cleanup()
                Return
            End If
            m_Controller.SetPercent(55)
            m_Controller.Display("Loading Scan Table Entries")

            m_Transceiver.GetScanTableEntries()

            If m_Controller.Running = False Then
                m_Controller.Completed(True)
                Cleanup()
                Return
            End If
            ' ReDim takes the upper bound, so each array gets SizeOfList plus one slots and
            ' indexes 1 to SizeOfList are usable.
            Dim SizeOfList As Integer = ConstSCANTABLE_NUMBER()
            ReDim m_ScanTableListChannelsAvailable(SizeOfList)
            ReDim m_ScanTableListChannelsUnavailable(SizeOfList)
            ' The factory works from the scan tables loaded just above, so GetScanTableEntries
            ' must run first.
            Dim ScanTableFactory As New ScanTableFactory(m_Transceiver.ScanTables)
            Dim TableCounter As Integer
            For TableCounter = 1 To ConstSCANTABLE_NUMBER()
                ' Progress rises one point per table from 55, so table 3 shows 58 percent. After
                ' the loop it is set to 70.
                m_Controller.SetPercent(55 + TableCounter)
                m_Controller.Display(String.Format("Loading Scan Table Entries ({0}/{1})", TableCounter, ConstSCANTABLE_NUMBER))

                ' Channels already in the table go to the Unavailable array, and channels outside
                ' it go to the Available array.
                m_ScanTableListChannelsUnavailable(TableCounter) = ScanTableFactory.GetChannelsInScanTable(TableCounter)
                m_ScanTableListChannelsAvailable(TableCounter) = ScanTableFactory.GetChannelsNotInScanTable(TableCounter)

                ' Cancellation is also checked after each table, so a long build can stop partway
                ' through.
                If m_Controller.Running = False Then
                    m_Controller.Completed(True)
                    Cleanup()
                    Return
                End If
            Next

            m_Controller.SetPercent(70)
            m_Controller.Display("Loading Scan Table Label Entries")

            m_Transceiver.GetScanTableLabelEntries()
            If m_Controller.Running = False Then
                m_Controller.Completed(True)
                Cleanup()
                Return
            End If
            m_Controller.SetPercent(80)
            m_Controller.Display("Loading Transceiver Settings")

            m_Transceiver.GetTransceiverSettings()
            If m_Controller.Running = False Then
                m_Controller.Completed(True)
                Cleanup()
                Return
            End If
            m_Controller.SetPercent(90)
            m_Controller.Display("Loading Transceiver Locks")

            m_Transceiver.GetMenuLockSettings()
            If m_Controller.Running = False Then
                m_Controller.Completed(True)
                Cleanup()
                Return
            End If
            m_Controller.SetPercent(100)
            m_Controller.Display("Processing Data")
            m_Controller.Completed(False)

        Catch ex As Exception
            ' Cleanup runs before Failed, so the partly loaded collections are cleared by the time
            ' the failure is reported.
            Cleanup()

            'This is a background thread, you cant figure out how to get an error dialog
            'using shame.
            m_Controller.Failed(ex)
        End Try
    End Sub
#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Sets each loaded collection on the transceiver to Nothing so that no partly loaded data
    ''' stays attached after a cancel or failure. SelfIDs and exclusion zone entries are not cleared
    ''' here.
    ''' </summary>
    Private Sub Cleanup()
        'All the data is only partial (given wait states)
        m_Transceiver.Channels = Nothing
        m_Transceiver.ChannelLabels = Nothing
        m_Transceiver.IdBookEntries = Nothing
        m_Transceiver.PhoneBookEntries = Nothing
        m_Transceiver.ScanTables = Nothing
        m_Transceiver.ScanTableLabels = Nothing
        m_Transceiver.TransceiverSettings = Nothing
        m_Transceiver.MenuLockSettings = Nothing
    End Sub
#End Region

#Region " Public Access "
    Public ReadOnly Property Transceiver() As BLL.Transceiver.TransceiverInfo
        Get
            Return m_Transceiver
        End Get
    End Property

    ''' <summary>
    ''' This is Nothing until the scan table loop is reached. A cancel inside that loop leaves later
    ''' entries unset.
    ''' </summary>
    Public ReadOnly Property ScanTableListChannelsAvailable() As ScanTableList()
        Get
            Return m_ScanTableListChannelsAvailable
        End Get
    End Property

    Public ReadOnly Property ScanTableListChannelsUnavailable() As ScanTableList()
        Get
            Return m_ScanTableListChannelsUnavailable
        End Get
    End Property
#End Region

End Class
End Namespace
