''' <summary>
''' The one communications device of the program: which kind of link reaches the transceiver
''' and, for a serial link, its port number (n of COMn). Setting DeviceType raises DeviceChanged.
''' </summary>
Public Class ComDevice

    Public Event DeviceChanged(ByVal Sender As Object, ByVal ActiveComDevice As ComDeviceType)

    Private Shared m_Instance As ComDevice = Nothing
    Private Shared ReadOnly m_Lock As New Object

    Private m_DeviceType As ComDeviceType = ComDeviceType.Unknown
    Private m_ComPort As Integer = -1
    Private m_IRControl As TransceiverIRControl = Nothing

    Private Sub New()
    End Sub

    Public Shared Function GetInstance() As ComDevice
        SyncLock m_Lock
            If m_Instance Is Nothing Then
                m_Instance = New ComDevice
            End If
            Return m_Instance
        End SyncLock
    End Function

    Public Property DeviceType() As ComDeviceType
        Get
            Return m_DeviceType
        End Get
        Set(ByVal Value As ComDeviceType)
            m_DeviceType = Value
            RaiseEvent DeviceChanged(Me, Value)
        End Set
    End Property

    ''' <summary>
    ''' The serial port number, -1 when none is chosen.
    ''' </summary>
    Public Property ComPort() As Integer
        Get
            Return m_ComPort
        End Get
        Set(ByVal Value As Integer)
            m_ComPort = Value
        End Set
    End Property

    ''' <summary>
    ''' The infrared link, made on first use (it starts device discovery).
    ''' </summary>
    Public ReadOnly Property IRControl() As TransceiverIRControl
        Get
            SyncLock m_Lock
                If m_IRControl Is Nothing Then
                    m_IRControl = New TransceiverIRControl
                End If
                Return m_IRControl
            End SyncLock
        End Get
    End Property

End Class
