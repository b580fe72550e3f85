' Builds the transceiver configuration form: the constructor keeps the transceiver info and the
' available and unavailable scan table lists in fields, runs designer setup, and disposal frees
' designer components before the base form.
Imports System.Data.SqlClient
Imports ALE.Library
Imports ALE.Database
Imports Symbol.Radio
Imports Symbol.Radio.InfoBase
Imports Series2000.Constants
Imports BLL
Imports DAL
Imports Tools


Namespace Gui.FormsNative
Partial Public Class TransceiverConfiguration
    Inherits System.Windows.Forms.Form

#Region " Declarations & Properties "
    ''' <summary>
    ''' The settings file path is built from the application's startup folder, so it follows
    ''' wherever the executable runs.
    ''' </summary>
    Private m_ApplicationIni As IniManager = New IniManager(Application.StartupPath & "\TransceiverConfiguration.ini")

    Private m_DataLoading As Boolean = True

    Private TransceiverConfigurationButtonShortcut As New ArrayList
#End Region

#Region " Constructors & Load "
    ''' <summary>
    ''' Fields are assigned before InitializeComponent, so they already hold the caller's values
    ''' while designer setup runs.
    ''' </summary>
    Public Sub New(ByVal Transceiver As Transceiver.TransceiverInfo, ByVal ScanTableListChannelsAvailable() As ScanTableList, ByVal ScanTableListChannelsUnavailable() As ScanTableList)
        MyBase.New()
        Me.m_Transceiver = Transceiver
        Me.m_ScanTableListChannelsAvailable = ScanTableListChannelsAvailable
        Me.m_ScanTableListChannelsUnavailable = ScanTableListChannelsUnavailable
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not during finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

End Class
End Namespace
