''' <summary>
''' A serial port opened and closed through the ComPort library, e.g. to find which ports can be
''' opened.
''' </summary>
Public Class Rs232

    Public Enum DataParity
        parNone
        parOdd
        parEven
        parMark
        parSpace
    End Enum

    Public Enum DataStopBit
        stopBit_1
        stopBit_1_5
        stopBit_2
    End Enum

    Private m_Port As Winsoft.ComPort.ComPort = Nothing

    ''' <summary>
    ''' Opens COM[Port]; throws if it cannot be opened. BufferSize is the size the caller wants
    ''' for the port's buffers; the ComPort library sizes its own.
    ''' </summary>
    Public Sub Open(ByVal Port As Integer, ByVal BaudRate As Integer, ByVal DataBits As Integer, _
                    ByVal Parity As DataParity, ByVal StopBit As DataStopBit, ByVal BufferSize As Integer)
        Close()
        m_Port = New Winsoft.ComPort.ComPort
        m_Port.DeviceName = "COM" & Port
        m_Port.BaudRate = BaudRate
        m_Port.DataBits = CType(DataBits, Winsoft.ComPort.DataBits)
        m_Port.Parity = CType(Parity, Winsoft.ComPort.Parity)
        m_Port.StopBits = CType(StopBit, Winsoft.ComPort.StopBits)
        m_Port.Open()
    End Sub

    Public Sub Close()
        If Not m_Port Is Nothing Then
            m_Port.Close()
            m_Port.Dispose()
            m_Port = Nothing
        End If
    End Sub

End Class
