Imports System.Threading
Imports System.IO

''' <summary>
''' Provides the communication layer between Requirement 1 and the Transceiver.
''' </summary>
''' <remarks>Encapsulates ALL the details on how to communicate to the Transceiver.  This
''' class MUST raise at LEAST the events detailed in ITransceiverTransport.  Additional
''' events can be created.  Access to the Transceiver can be abstracted using a class
''' distinct from this scheme.</remarks>
''' 
Public Class InfraredTransceiverTransport
    Implements ITransceiverTransport

    ''' <summary>
    ''' The checksum is always four characters, appended after the payload.
    ''' </summary>
    Const CHKSUMSIZE As Integer = 4
    Const XON As Char = Chr(&H11)
    Const XOFF As Char = Chr(&H13)

    Public Event PercentCompleted(ByVal percent As Integer) Implements ITransceiverTransport.PercentCompleted
    Public Event CurrentOperation(ByVal operation As String) Implements ITransceiverTransport.CurrentOperation

    Private m_controller As Background.IController = Nothing
    Const SEND_TRANSCEIVER_PACK_FILENAME As String = "TransceiverPack.dat"
    Const PREPARE_ALE_PACK_FILENAME As String = "PrepareALEPack.dat"
    Const SEND_ALE_PACK_FILENAME As String = "ALEPack.dat"
    ''' <summary>
    ''' Because this is False, pushed pack files stay in the local application data folder after a
    ''' push.
    ''' </summary>
    Const DELETE_FILE_TO_SEND As Boolean = False
    Const DELETE_FILE_TO_RECEIVE As Boolean = True

    Public Sub New(ByVal controller As Background.IController)

        'This approach is case specific and not the cleanest way to access the controller.
        'I've done it so that it works for the example.  Cleaner approaches would 
        'encapsulate controller usage and provide a practical mechanism to set the 
        'controller in (e.g. Dependency Injection).
        m_controller = controller
        ' This subscribes to the shared IRControl, so the instance stays reachable and keeps
        ' forwarding progress until Destroy removes the handler.
        AddHandler ComDevice.GetInstance.IRControl.PercentDone, AddressOf Me.m_IrTransceiverTransport_PercentDone

    End Sub

    ''' <summary>
    ''' Returns the full received text, meaning the image plus its trailing checksum. The first
    ''' SizeofEntireE2 characters are the image and the next four are the checksum.
    ''' </summary>
    Public Function ReadEntireE2() As String Implements ITransceiverTransport.ReadEntireE2
        Dim Checksum As String
        Dim Transceiver As String
        Dim Recvd As String
        Dim ChkSum As String


        'Write your low level comms code guts here
        'Make sure you handle any underlying errors and rethrow
        'with a clear, friendly message

        RaiseEvent CurrentOperation("Downloading Transceiver Data")
        RaiseEvent PercentCompleted(0)

        RequestTransceiverPack()
        Dim inFile As FileStream
        ' Reads whatever file LastIncomingFileName names as soon as the request returns, without
        ' consulting FileReceived.
        inFile = File.OpenRead(ComDevice.GetInstance.IRControl.LastIncomingFileName)

        Dim TempBytes(inFile.Length - 1) As Byte
        inFile.Read(TempBytes, 0, TempBytes.Length)
        inFile.Close()
        If File.Exists(ComDevice.GetInstance.IRControl.LastIncomingFileName) Then
            File.Delete(ComDevice.GetInstance.IRControl.LastIncomingFileName)
        End If

        Recvd = String.Empty
        For index As Integer = 0 To TempBytes.Length - 1
            ' Each byte becomes one character through the system code page, matching the Asc
            ' conversion in StringToByteArray.
            Recvd &= Chr(TempBytes(index))
        Next

        Transceiver = Mid$(Recvd, 1, SharedConstants.Constants.SizeofEntireE2())
        ' Mid$ returns a shorter string past the end, so a short file yields fewer than four
        ' checksum characters. It then fails as "Checksum Missing" instead of throwing.
        ChkSum = Mid$(Recvd, CInt(1 + SharedConstants.Constants.SizeofEntireE2()), 4)
        Checksum = FileIO.CalculateCheckSum(Transceiver)

        ' A checksum shorter than CHKSUMSIZE on either side is treated as missing.
        If ChkSum.Length <= CHKSUMSIZE - 1 OrElse Checksum.Length() <= CHKSUMSIZE - 1 Then
            ChkSum = Nothing
            Checksum = Nothing
            Throw New ChecksumException("Checksum Missing")
        End If

        If Not Checksum = ChkSum Then
            Throw New ChecksumException("Checksum Mismatch")
        End If

        Return Recvd
    End Function


    Private Sub RequestTransceiverPack()

        Dim initResult As Boolean = ComDevice.GetInstance.IRControl.GetTransceiverPack()

        If Not initResult Then
            Throw New TransceiverNotFoundThroughIRException("Could Not Request Pack")
        End If
    End Sub

    ''' <summary>
    ''' Sends the literal command PREPARE_ALE_PACK to the device as a file in the local application
    ''' data folder.
    ''' </summary>
    Private Sub InstructTransceiverToPrepareALEData()

        Dim prepareTxcvr As String = PackFilePath(PREPARE_ALE_PACK_FILENAME)
        If File.Exists(prepareTxcvr) Then
            File.Delete(prepareTxcvr)
        End If

        Dim PrepareALEPack As FileStream
        PrepareALEPack = File.Create(prepareTxcvr)
        Dim Bytes() As Byte
        Bytes = StringToByteArray("PREPARE_ALE_PACK")
        PrepareALEPack.Write(Bytes, 0, Bytes.Length)
        PrepareALEPack.Flush()
        PrepareALEPack.Close()

        ' Do the copy
        ' Push a file to the device
        Dim pushResult As Boolean = False
        ' Exceptions from the push are swallowed and leave pushResult False. They therefore
        ' surface below as TransceiverNotFoundThroughIRException, as does losing detection during
        ' the push.
        Try
            pushResult = ComDevice.GetInstance.IRControl.PushFile(prepareTxcvr)
        Catch ex As Exception

        Finally
            If File.Exists(prepareTxcvr) AndAlso DELETE_FILE_TO_SEND Then
                File.Delete(prepareTxcvr)
            End If
        End Try

        If pushResult = False Or ComDevice.GetInstance.IRControl.IsTransceiverDetected = False Then
            Throw New TransceiverNotFoundThroughIRException("Could Not Prepare ALE Pack")
        End If

    End Sub


    Private Sub RequestALEPack()

        Dim initResult As Boolean = ComDevice.GetInstance.IRControl.GetALEPack()

        If Not initResult Then
            Throw New TransceiverNotFoundThroughIRException("Could Not Request Pack")
        End If
    End Sub

    ''' <summary>
    ''' Requires a detected transceiver and sends data as the pack file, one byte per character.
    ''' </summary>
    Public Sub WriteEntireE2(ByVal data As String) Implements ITransceiverTransport.WriteEntireE2
        'Write your low level comms code guts here
        'Make sure you handle any underlying errors and rethrow
        'with a clear, friendly message

        ' First check if tranceiver is detected
        If ComDevice.GetInstance.IRControl.IsTransceiverDetected = False Then
            Throw New TransceiverNotFoundThroughIRException("No Infrared Connection")
        End If

        Dim fileName As String = PackFilePath(SEND_TRANSCEIVER_PACK_FILENAME)
        If File.Exists(fileName) Then
            File.Delete(fileName)
        End If

        Dim TxcvrPack As FileStream
        TxcvrPack = File.Create(fileName)
        Dim Bytes() As Byte
        Bytes = StringToByteArray(data)
        TxcvrPack.Write(Bytes, 0, Bytes.Length)
        TxcvrPack.Flush()
        TxcvrPack.Close()

        ' Do the copy
        ' Push a file to the device
        Dim pushResult As Boolean = False
        Try
            pushResult = ComDevice.GetInstance.IRControl.PushFile(fileName)
        Catch ex As Exception

        Finally
            If File.Exists(fileName) AndAlso DELETE_FILE_TO_SEND Then
                File.Delete(fileName)
            End If
        End Try

        If pushResult = False Or ComDevice.GetInstance.IRControl.IsTransceiverDetected = False Then
            Throw New TransceiverNotFoundThroughIRException("Send Incomplete")
        End If

    End Sub


    ''' <summary>
    ''' Where a pack file for the infrared push is written: the local application data folder, or
    ''' drive C when there is none.
    ''' </summary>
    Private Shared Function PackFilePath(ByVal name As String) As String
        Dim path As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        If path = String.Empty Then
            path = "C:"
        End If
        Return String.Format("{0}\{1}", path, name)
    End Function

    Public Sub SetTransceiverTime() Implements ITransceiverTransport.SetTransceiverTime

        Dim data As String
        Dim DTVal As DateTime
        Dim StVal As String
        Dim SetTTPack As FileStream
        Dim Bytes() As Byte

        DTVal = Now()
        ' The result is "ST" followed by two digits each for hour, minute, day, month and year,
        ' twelve characters in all. D2 pads numbers, so hour 9 and minute 5 become 0905. The year
        ' is already a two-character string taken from the last two digits, so no numeric format
        ' applies to it.
        StVal = String.Format("ST{0,-2:D2}{1,-2:D2}{2,-2:D2}{3,-2:D2}{4,-2:D2}", DTVal.Hour, DTVal.Minute, DTVal.Day, DTVal.Month, Mid(DTVal.Year.ToString(), 3, 2))

        data = StVal

        ' This pack is written to the local application data folder. The file
        ' is deleted once PushFile returns.
        Dim fileName As String = PackFilePath("SetTTPack.dat")
        If File.Exists(fileName) Then
            File.Delete(fileName)
        End If
        SetTTPack = File.Create(fileName)
        Bytes = StringToByteArray(data)
        SetTTPack.Write(Bytes, 0, Bytes.Length)
        SetTTPack.Flush()
        SetTTPack.Close()

        Dim pushResult As Boolean = ComDevice.GetInstance.IRControl.PushFile(fileName)

        If File.Exists(fileName) Then
            File.Delete(fileName)
        End If

        If Not pushResult Then
            Throw New TransceiverNotFoundThroughIRException("Could Not Set Time")
        End If

    End Sub

    Public Sub EraseEntireE2() Implements ITransceiverTransport.EraseEntireE2
        'Write your low level comms code guts here
        'Make sure you handle any underlying errors and rethrow
        'with a clear, friendly message

        Dim ErasePack As FileStream
        Dim Bytes() As Byte

        Dim fileName As String = PackFilePath("ErasePack.dat")
        If File.Exists(fileName) Then
            File.Delete(fileName)
        End If

        ErasePack = File.Create(fileName)
        ' The erase command is framed by a carriage return on both sides.
        Bytes = StringToByteArray(vbCr & "SERASEE2" & vbCr)
        ErasePack.Write(Bytes, 0, Bytes.Length)
        ErasePack.Flush()
        ErasePack.Close()

        Dim pushResult As Boolean = ComDevice.GetInstance.IRControl.PushFile(fileName)

        If File.Exists(fileName) Then
            File.Delete(fileName)
        End If

        If Not pushResult Then
            Throw New TransceiverNotFoundThroughIRException("Could Not Erase")
        End If

    End Sub


    Public Sub UnlockTransceiver() Implements ITransceiverTransport.UnlockTransceiver
        'Write your low level comms code guts here
        'Make sure you handle any underlying errors and rethrow
        'with a clear, friendly message
    End Sub


    Public Sub Destroy() Implements ITransceiverTransport.Destroy

        'NOTE: This may not be required
        'One suggestion I made earlier was the notion of a freestanding 
        'Authorization and Entitlement request.  Such a request could be made
        'at program launch or some other well defined time.  As such, the state 
        'around the request would be managed and stored by the class that performs
        'that operation.  
        Try
            ' Any exception raised while removing the handler is discarded.
            RemoveHandler ComDevice.GetInstance.IRControl.PercentDone, AddressOf Me.m_IrTransceiverTransport_PercentDone
        Catch ex As Exception

        End Try

    End Sub

    Public Sub m_IrTransceiverTransport_PercentDone(ByVal percent As Integer)
        RaiseEvent PercentCompleted(percent)
    End Sub

    ''' <summary>
    ''' Converts one byte per character via Asc, and an empty string yields a zero-length array. A
    ''' character whose Asc value exceeds 255 throws OverflowException on the Byte assignment.
    ''' </summary>
    Private Function StringToByteArray(ByVal data As String) As Byte()
        Dim arr(data.Length - 1) As Byte
        Dim byte_index As Integer

        For index As Integer = 0 To data.Length - 1
            byte_index = index + 1
            arr(index) = Asc(Mid(data, byte_index, 1))
        Next index

        Return arr
    End Function

    Public Sub SendFirmware(ByVal infile As String) Implements ITransceiverTransport.SendFirmware
        'This may be a multistep procedure.  Make sure your guts both update the 
        'controller appropriately and utilities a similar n-step handling process

    End Sub

    Public Function IsALEEnabled() As Boolean Implements ITransceiverTransport.IsALEEnabled

        Return ComDevice.GetInstance.IRControl.IsALEInstalled

    End Function

    ''' <summary>
    ''' The payload plus its four-character checksum is written to ALEPack.dat and pushed, and then
    ''' the thread blocks for ten seconds. No result is ever assigned, so callers receive Nothing.
    ''' </summary>
    Public Function SendALECommands(ByVal Payload As String) As String Implements ITransceiverTransport.SendALECommands

        ' First check if tranceiver is detected
        If ComDevice.GetInstance.IRControl.IsTransceiverDetected = False Then
            Throw New TransceiverNotFoundThroughIRException("No Infrared Connection")
        End If

        Dim path As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        If path = String.Empty Then
            path = "C:"
        End If
        Dim sendAlePack As String = String.Format("{0}\{1}", path, SEND_ALE_PACK_FILENAME)
        If File.Exists(sendAlePack) Then
            File.Delete(sendAlePack)
        End If

        Dim Recvd As String
        Dim Checksum As String
        Dim SendALEPackStream As FileStream
        SendALEPackStream = File.Create(sendAlePack)

        Checksum = FileIO.CalculateCheckSum(Payload)
        Dim i As Integer
        For i = 1 To Checksum.Length
        Next
        Recvd = Payload & Checksum

        ' Send ALE data to transceiver
        Dim Bytes() As Byte
        Bytes = StringToByteArray(Recvd)
        SendALEPackStream.Write(Bytes, 0, Bytes.Length)
        SendALEPackStream.Flush()
        SendALEPackStream.Close()

        ' Do the copy
        ' Push a file to the device
        Dim pushResult As Boolean = False
        Try
            pushResult = ComDevice.GetInstance.IRControl.PushFile(sendAlePack)
        Catch e As Exception

        Finally
            If File.Exists(sendAlePack) AndAlso DELETE_FILE_TO_SEND Then
                File.Delete(sendAlePack)
            End If
        End Try

        ' Push exceptions are swallowed above, so any push failure or loss of detection is
        ' reported here as "Send Incomplete".
        If pushResult = False Or ComDevice.GetInstance.IRControl.IsTransceiverDetected = False Then
            Throw New TransceiverNotFoundThroughIRException("Send Incomplete")
        End If

        ' Pause for ten seconds
        Thread.Sleep(10000)
    End Function

    ''' <summary>
    ''' Unlike ReadEntireE2, this returns the payload with the checksum removed. The calling thread
    ''' is blocked for ten seconds between the prepare command and the pack request.
    ''' </summary>
    Public Function ReceiveALECommands() As String Implements ITransceiverTransport.ReceiveALECommands
        Dim Checksum As String
        Dim Recvd As String

        RaiseEvent CurrentOperation("Preparing ALE Data")
        RaiseEvent PercentCompleted(0)

        InstructTransceiverToPrepareALEData()

        ' Delay for 10 seconds.
        Thread.Sleep(10000)

        RaiseEvent CurrentOperation("Downloading ALE Data")
        RaiseEvent PercentCompleted(0)

        ' Call RequestALEPack for the receiption of the Payload.
        RequestALEPack()

        Dim inFile As FileStream
        inFile = File.OpenRead(ComDevice.GetInstance.IRControl.LastIncomingFileName)

        Dim TempBytes(inFile.Length - 1) As Byte
        inFile.Read(TempBytes, 0, TempBytes.Length)
        inFile.Close()
        If File.Exists(ComDevice.GetInstance.IRControl.LastIncomingFileName) Then
            File.Delete(ComDevice.GetInstance.IRControl.LastIncomingFileName)
        End If

        Recvd = String.Empty
        For index As Integer = 0 To TempBytes.Length - 1
            Recvd &= Chr(TempBytes(index))
        Next

        ' The last four characters are taken as the checksum. If fewer than four characters were
        ' received, Substring throws ArgumentOutOfRangeException before the checksum tests run.
        Dim Transceiver As String = Recvd.Substring(0, Recvd.Length - CHKSUMSIZE)
        Dim ChkSum As String = Recvd.Substring(Recvd.Length - CHKSUMSIZE, 4)
        Checksum = FileIO.CalculateCheckSum(Transceiver)

        ' ChkSum is always four characters here, so "Checksum Missing" can only come from a short
        ' computed checksum.
        If ChkSum.Length <= CHKSUMSIZE - 1 OrElse Checksum.Length() <= CHKSUMSIZE - 1 Then
            ChkSum = Nothing
            Checksum = Nothing
            Throw New ChecksumException("Checksum Missing")
        End If

        If Not Checksum = ChkSum Then
            Throw New ChecksumException("Checksum Mismatch")
        End If

        Return Transceiver

    End Function

End Class
