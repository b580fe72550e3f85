Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports System.ServiceProcess
Imports System.Drawing.Printing

Imports Comms
Imports Series2000.ApplicationConstants


''' <summary>
''' The ApplicationConstants singleton class stores constants which are used throughout
''' the application. 
''' Constant groupings begin with a string which matches the 'group' plus an underscore.
''' eg. Registry_TransceiverDatabasePath relates to the Registry grouping (class)
''' of constants.
''' </summary>
Public Class ApplicationConstants


    Public Enum ApplicationTypeEnum
        Native = 0
        Flash = 1
    End Enum

#Region " General Constants "
    'Standard revision tracking numbers
    Public Const ApplicationType As ApplicationTypeEnum = ApplicationTypeEnum.Native
    Public Const SOFTWARE_VERSION As String = "5.1.0"
    Public Const DATABASE_VERSION As String = "5.0"

    'Default skin name
    Public Const DEFAULT_SKIN As String = "B2000"

    'Constants used in files
    Public Const READ_WRITE_FILESYSTEM As Boolean = False
    Public Const TRANSCEIVER_PACK_PATH As String = "c:\transceiver.pack"

    Public Const IS_DEBUG_MODE As Boolean = False
#End Region

    ''' <summary>
    ''' These names are passed to GetSetting/SaveSetting, which store per-user values under
    ''' HKEY_CURRENT_USER\Software\VB and VBA Program Settings\APP_NAME\section\key. Renaming
    ''' any of them leaves previously saved values unread.
    ''' </summary>
    Public Class Registry
        'Enterprise and application names
        Public Const APP_NAME As String = "2000SeriesProgrammingSoftware"

        'Registry sections
        Public Const SECTION_SETTINGS As String = "Settings"
        Public Const SECTION_COMM_DEVICE_SETTINGS As String = "ActiveComDevice"

        'Keys
        Public Const KEY_TRANSCEIVER_DATABASE_PATH As String = "TransceiverDatabasePath"
        Public Const KEY_CURRENT_SKIN As String = "CurrentSkin"
        Public Const KEY_COMM_PORT As String = "CommPort"
        Public Const KEY_COMM_DEVICE_TYPE As String = "CommDeviceType"
        ''' <summary>
        ''' This key holds the SHA-512 hex digest written by SetCommunicationsPassword, never
        ''' the password text.
        ''' </summary>
        Public Const KEY_COMM_PASSWORD As String = "DevKey"
    End Class


End Class


''' <summary>
''' The ApplicationSettings class manages encapsulation/abstraction
''' of several application level settings. Most, though not all, are related
''' to what is normally termed "settings" in a typical User Interface. 
''' The settings are either read-in from or written to the associated unit
''' of persistance, typically the registry.
''' </summary>
''' <remarks>This Singleton class implements the Singleton pattern,
''' instancing and maintaining only one instance.</remarks>
Public Class ApplicationSettings

#Region " Variable Declarations "

    'Constant to hold Infrared Monitor Service name
    Private Const INFRARED_MONITOR_SERVICE As String = "Infrared Monitor"

    'Both PageSettings and PrinterSettings relate to the management 
    'of application-level printing issues.
    Private m_PageSettings As PageSettings = Nothing
    Private m_PrinterSettings As PrinterSettings = Nothing

    'store the data path to transceiver[x].mdb databases
    Private m_TransceiverDatabasePath As String = Nothing

    'Whether or not this version of Windows is equiped with
    'the infrared service running
    Private m_IsInfraredMonitorServiceOnStartupRunning As Boolean = False

    'Is there an infrared monitor service on the PC
    Private m_IsInfraredMonitorService As Boolean = True

#End Region

#Region " Constructor "
    'Declare a variable to mark the instance
    Private Shared s_AppSettings As ApplicationSettings = Nothing

    'Accessor method implementation
    Private Sub New()
        'Load in the active communications device
        Me.GetActiveCommunicationsDevice()

        'Check if this PC is set up for the infrared monitor service
        Me.InitInfraredMonitorService()
    End Sub
    ''' <summary>
    ''' The first call runs the constructor, which loads the comm device from the registry into
    ''' ComDevice and checks the infrared service once. Later calls return the same object
    ''' without rereading either.
    ''' </summary>
    Public Shared Function GetInstance() As ApplicationSettings

        If s_AppSettings Is Nothing Then
            s_AppSettings = New ApplicationSettings()
        End If

        Return s_AppSettings
    End Function
#End Region

#Region " Properties "

    ''' <summary>
    ''' The getter returns the stored digest, not the text given to the setter. To check a
    ''' password, pass it through GetEncryptedValue and compare the result with this value.
    ''' </summary>
    Public Property CommunicationsPassword() As String
        Get
            Return GetCommunicationsPassword()
        End Get
        Set(ByVal Value As String)
            SetCommunicationsPassword(Value)
        End Set
    End Property

    Public Property TransceiverDatabasePath() As String
        Get
            ' A missing key comes back as an empty string, not Nothing, so it is cached as
            ' well and the registry is read at most once per run.
            If m_TransceiverDatabasePath Is Nothing Then
                m_TransceiverDatabasePath = _
                        GetTransceiverDatabasePath()
            End If

            Return m_TransceiverDatabasePath
        End Get
        Set(ByVal Value As String)
            'Commit the value to the registry, et al
            SetTransceiverDatabasePath(Value)

            'As well as, make note, maintain the value locally
            '(else-- the temporary 'Value' variable is destroyed
            'and we can't access the value from across the application.
            m_TransceiverDatabasePath = Value
        End Set
    End Property
#End Region

#Region " WinForms "
    'Skins present OS-specific issues. This method serves to determine
    'Which OS is presently in use and whether Skins are allowed/enabled.
    Public Shared Function SkinsToBeEnabled() As Boolean

        ' Worked numbers: version 5.1 gives True, while 5.0 and 6.0 give False because their
        ' Minor is 0.
        If (System.Environment.OSVersion.Platform = PlatformID.Win32NT) AndAlso _
                (System.Environment.OSVersion.Version.Minor <> 0) Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region " Application-Level Printing "

    Public ReadOnly Property PageSettings() As PageSettings
        Get
            ' Each object is created on first use and then shared, so page and printer choices
            ' carry over to later print jobs in the same run.
            If m_PageSettings Is Nothing Then
                m_PageSettings = New PageSettings()
            End If
            Return m_PageSettings
        End Get
    End Property

    Public ReadOnly Property PrinterSettings() As PrinterSettings
        Get
            If m_PrinterSettings Is Nothing Then
                m_PrinterSettings = New PrinterSettings()
            End If
            Return m_PrinterSettings
        End Get
    End Property
#End Region

#Region " Application-Wide Communications Device Settings "

    'Get the active communications device from the registry
    Public Function GetActiveCommunicationsDevice() As ComDevice
        'One or both of these settings get replaced
        'with a -1 if the conversion of the stored value fails
        Try
            ' The type is saved as its numeric value, because CStr of an enum gives the
            ' number, and CType parses that number back. A missing key yields "", which fails
            ' conversion and leaves Unknown.
            ComDevice.GetInstance().DeviceType = CType(GetSetting(Registry.APP_NAME, _
                                    Registry.SECTION_COMM_DEVICE_SETTINGS, _
                                    Registry.KEY_COMM_DEVICE_TYPE, ""), ComDeviceType)
        Catch ex As Exception
            ComDevice.GetInstance().DeviceType = ComDeviceType.Unknown
        End Try
        ' Separate Try blocks mean a bad device type does not reset a valid port, and a bad
        ' port does not reset a valid type.
        Try
            ComDevice.GetInstance().ComPort = Integer.Parse(GetSetting(Registry.APP_NAME, _
                                    Registry.SECTION_COMM_DEVICE_SETTINGS, _
                                    Registry.KEY_COMM_PORT, ""))
        Catch ex As Exception

            ' -1 marks a port that is missing or not an integer.
            ComDevice.GetInstance().ComPort = -1
        End Try

        'Return the underlying Comm card object
        Return ComDevice.GetInstance()
    End Function

    Public Sub SetActiveCommunicationsDevice(ByVal ActiveCommDevice As ComDevice)
        ' Both values are written as numbers to the same section that
        ' GetActiveCommunicationsDevice reads.
        SaveSetting(Registry.APP_NAME, _
                    Registry.SECTION_COMM_DEVICE_SETTINGS, _
                    Registry.KEY_COMM_DEVICE_TYPE, _
                    CStr(ActiveCommDevice.DeviceType))

        SaveSetting(Registry.APP_NAME, _
                    Registry.SECTION_COMM_DEVICE_SETTINGS, _
                    Registry.KEY_COMM_PORT, _
                    CStr(ActiveCommDevice.ComPort))
    End Sub
#End Region

#Region " Transceiver Accessibility "

    '//*******************************************************************************
    '// Function Name: GetTransceiverDatabasePath
    '// 
    '// Purpose: Get the transceiver database directory
    '// 
    '//*******************************************************************************
    Private Function GetTransceiverDatabasePath() As String

        ' Returns an empty string when no path has ever been saved.
        Return GetSetting(Registry.APP_NAME, Registry.SECTION_SETTINGS, Registry.KEY_TRANSCEIVER_DATABASE_PATH, CStr(String.Empty))
    End Function

    '//*******************************************************************************
    '// Function Name: SetTransceiverDatabasePath
    '// 
    '// Purpose: Set the transceiver database dir
    '// 
    '//*******************************************************************************
    Private Sub SetTransceiverDatabasePath(ByVal newTransceiverDatabasePath As String)

        SaveSetting(Registry.APP_NAME, Registry.SECTION_SETTINGS, Registry.KEY_TRANSCEIVER_DATABASE_PATH, newTransceiverDatabasePath)
    End Sub
#End Region

#Region " Applicationwide Password Settings "


    Public Function IsTransceiverCommunicationsPasswordSet() As Boolean
        ' True for any non-empty stored value. Only digests are stored, so this cannot tell
        ' which password was set.
        If GetCommunicationsPassword().Length = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns a one-way SHA-512 digest as uppercase hex: 64 bytes become 128 characters. Empty
    ''' or whitespace-only input returns "", and Nothing throws at Trim.
    ''' </summary>
    Public Function GetEncryptedValue(ByVal UnencryptedValue As String) As String

        If UnencryptedValue.Trim().Length = 0 Then
            Return (String.Empty)
        End If

        'Here we convert the string to a byte array.
        'Our encryption algorithm handles the conversion Strings -> byte arrays and
        'returns a byte array for us.

        ' Create a byte array of the information to protect.
        Dim userDataToProtect() As Byte = System.Text.Encoding.UTF8.GetBytes(UnencryptedValue)
        Dim msEncrypted As MemoryStream
        Dim encryptedPasswordBytes() As Byte

        Dim sha As New SHA512Managed
        ' The untrimmed text is hashed, so surrounding spaces change the digest: "abc " and
        ' "abc" do not match.
        encryptedPasswordBytes = sha.ComputeHash(userDataToProtect)

        msEncrypted = New MemoryStream()
        msEncrypted.Write(encryptedPasswordBytes, 0, encryptedPasswordBytes.Length)

        'Here we convert a byte array to a string of hex characters
        Dim sbEncrypted As New StringBuilder
        Dim encryptedByte As Byte

        For Each encryptedByte In msEncrypted.ToArray()
            ' X2 writes two uppercase, zero-padded hex digits per byte; for example, 10
            ' becomes "0A".
            sbEncrypted.AppendFormat("{0:X2}", encryptedByte)
        Next

        Return (sbEncrypted.ToString)

    End Function

    Private Function GetCommunicationsPassword() As String
        Return GetSetting(Registry.APP_NAME, _
                                Registry.SECTION_COMM_DEVICE_SETTINGS, _
                                Registry.KEY_COMM_PASSWORD, CStr(String.Empty))
    End Function

    Private Sub SetCommunicationsPassword(ByVal UnencryptedValue As String)

        ' Blank input stores "", after which IsTransceiverCommunicationsPasswordSet returns
        ' False.
        SaveSetting(Registry.APP_NAME, _
                        Registry.SECTION_COMM_DEVICE_SETTINGS, _
                        Registry.KEY_COMM_PASSWORD, GetEncryptedValue(UnencryptedValue))
    End Sub

#End Region


#Region " System Infrared Monitor Service "

    Public Function GetInfraredMonitorService() As ServiceController

        ' ServiceController accepts a service name or display name. Constructing it does not
        ' check that the service exists; reading Status throws if it is not installed.
        Dim sc As New ServiceController(INFRARED_MONITOR_SERVICE)
        Return sc

    End Function

    ''' <summary>
    ''' Captured once when the singleton is built. Starting or stopping the service afterwards
    ''' is not reflected here.
    ''' </summary>
    Public ReadOnly Property IsInfraredMonitorServiceOnStartupRunning() As Boolean
        Get
            Return m_IsInfraredMonitorServiceOnStartupRunning
        End Get
    End Property


    Public ReadOnly Property IsInfraredMonitorService() As Boolean
        Get
            Return m_IsInfraredMonitorService
        End Get
    End Property

    Private Sub InitInfraredMonitorService()

        Try
            Using sc As New ServiceController(INFRARED_MONITOR_SERVICE)
            ' Status throws InvalidOperationException when no such service exists. The Catch
            ' then marks the service absent, and the running flag stays False.
            ' IsInfraredMonitorService starts True, and only that Catch lowers it.
            m_IsInfraredMonitorServiceOnStartupRunning = False

            If CType(sc.Status, ServiceControllerStatus).Equals(ServiceControllerStatus.Running) Then
                m_IsInfraredMonitorServiceOnStartupRunning = True
            End If
            End Using

        Catch ex As Exception
            'If there is no such service 
            'destination computer doesn't match any settings used to create this application
            m_IsInfraredMonitorService = False
        End Try

    End Sub
#End Region

End Class
