' Copies one client's radio configuration from a source OLE DB database into a target transceiver
' object, reporting progress and the outcome through a background controller. Start checks that
' the client exists and that settings and lock records exist, then creates eight scan table
' labels. It then runs the Clients, Labels, Channel, scan table, Operational/Locks and TxBand
' conversions in that fixed order and finishes by creating ALE data. The Labels step fills two
' hashtables that the Channel step uses to link each channel to its new label. The Channel step
' returns the channel numbers for scan tables 1 and 2, which Start turns into scan table entries.
' Each converter returns True when it reaches its end, so only an exception or a missing client
' row leads to Failed.
Imports System.Data.OleDb
Imports BLL

Namespace Gui.WorkerThread
    ''' <summary>
    ''' Worker run by a background controller: Initialize must be called before Start, because Start
    ''' reports progress through the controller before doing anything else.
    ''' </summary>
    Public Class ConvertTransceiverWorker
        Implements Background.IWorker

        Private Const DEFAULT_TRANSCEIVER_MODEL As Integer = 2050

        ''' <summary>
        ''' Bounds of the transmit range that ConvertDataFromTxBandTable splits up: every frequency
        ''' between them that no TxBand row covers becomes part of an exclusion zone.
        ''' </summary>
        Private Const TARGET_TRANSCEIVER_TX_FREQ_MIN As Integer = 1600000
        Private Const TARGET_TRANSCEIVER_TX_FREQ_MAX As Integer = 30000000

        ''' <summary>
        ''' Receives progress percentages, status text and the final Completed or Failed call; it is
        ''' set only by Initialize.
        ''' </summary>
        Private m_Controller As Background.IController

        ' The connection string used for connection to the source database.
        Private m_SourceConnectionString As String

        ''' <summary>
        ''' Key placed in the Client ID filter of every source query.
        ''' </summary>
        Private m_SourceClientID As Integer

        ''' <summary>
        ''' Object that every conversion step writes into; Start passes this same reference to each
        ''' converter, so all steps build up one transceiver.
        ''' </summary>
        Private m_TargetTransceiver As BLL.Transceiver.TransceiverInfo


        ' Constructor for the thread helper class.
        Public Sub New(ByVal SourceConnectionString As String, ByVal SourceClientID As Integer, ByRef TargetTransceiver As BLL.Transceiver.TransceiverInfo)
            ' Only stores the arguments; no database access happens until Start.
            m_SourceConnectionString = SourceConnectionString
            m_SourceClientID = SourceClientID
            m_TargetTransceiver = TargetTransceiver
        End Sub


        Public Sub Initialize(ByVal Controller As Background.IController) Implements Background.IWorker.Initialize
            m_Controller = Controller
        End Sub

        ''' <summary>
        ''' Returns Integer 0 for an empty string or DBNull and returns anything else unchanged,
        ''' e.g. "" gives 0, DBNull gives 0, "Base" gives "Base".
        ''' </summary>
        Private Function ConvertEmptyStringToZero(ByVal value As Object) As Object
            If TypeOf value Is String Then
                ' value is typed Object, so this comparison is resolved at run time.
                If value = String.Empty Then
                    Return 0
                End If
            ElseIf TypeOf value Is DBNull Then
                Return 0
            End If
            Return value
        End Function

        ''' <summary>
        ''' Creates target channels from the client's Channel rows in ascending channel number
        ''' order, or one default channel when there are none. It records which channel numbers
        ''' belong to scan tables 1 and 2, commits the channels, then fills NewChannels with channel
        ''' number to stored ID. It depends on ConvertDataFromLabelsTable having filled both label
        ''' hashtables and the target's label collection first.
        ''' </summary>
        Private Function ConvertDataFromChannelTable(ByVal SourceClientID As Integer, ByRef TargetTransceiver As BLL.Transceiver.TransceiverInfo, ByVal sqlConn As OleDb.OleDbConnection, ByVal OriginalChannelLabels As Hashtable, ByVal NewChannelLabels As Hashtable, ByRef ScanTable1ArrayList As ArrayList, ByRef ScanTable2ArrayList As ArrayList, ByRef NewChannels As Hashtable) As Boolean
            ' Serves as the Case value for True in the power selection below.
            Dim is_true As Boolean = True

            Dim MastersSQL As String = "SELECT * FROM Channel WHERE [Client ID] = " & SourceClientID & " ORDER BY [Channel No] ASC"
            Dim sqlCmd = New OleDbDataAdapter(MastersSQL, sqlConn)
            Dim oDs As New DataSet
            sqlCmd.Fill(oDs, "Channel")

            m_Controller.SetPercent(50)

            ' A client with no channels still gets one usable channel: number 1, same receive and
            ' transmit frequency, CW, International selcall and high power.
            If oDs.Tables("Channel").Rows.Count.Equals(0) Then
                m_Controller.Display("Creating Channel")
                Dim MasterChan = TargetTransceiver.Channels.Create()
                MasterChan.TransceiverID = TargetTransceiver.TransceiverID
                MasterChan.ChannelNumber = 1
                MasterChan.RXFrequency = 10000000
                MasterChan.TXFrequency = 10000000
                MasterChan.Mode = BLL.Channel.ModeEnum.CW
                MasterChan.SelcallType = BLL.Channel.SelcallEnum.International
                MasterChan.PowerSelect = BLL.Channel.PowerSelectEnum.High
                MasterChan.IsAntenna2 = False
                MasterChan.IsEmergencyChannel = False
                MasterChan.IsModeOverride = False
                MasterChan.IsPreprogrammedChannel = False
                ' Uses the first label in the target's collection, so this branch relies on that
                ' collection holding at least one entry.
                MasterChan.ChannelLabelNumber = TargetTransceiver.ChannelLabels.Item(0).ID
            Else
                For i = 0 To oDs.Tables("Channel").Rows.Count - 1
                    ' The counter is zero-based, so with 5 rows the status runs from "0 / 5" to "4
                    ' / 5".
                    m_Controller.Display("Creating Channels (" & i & " / " & oDs.Tables("Channel").Rows.Count & ")")
                    Dim MasterChan = TargetTransceiver.Channels.Create()
                    MasterChan.TransceiverID = TargetTransceiver.TransceiverID
                    Dim MasterRow As DataRow = oDs.Tables("Channel").Rows(i)

                    MasterChan.ChannelNumber = MasterRow.Item("Channel No")
                    MasterChan.RXFrequency = MasterRow.Item("Rx Frequency")
                    MasterChan.TXFrequency = MasterRow.Item("Tx Frequency")

                    ' Source mode codes 0-4 map to AM, AFSK, CW, LSB and USB; any other code
                    ' becomes Unknown.
                    Select Case MasterRow.Item("Mode")
                        Case 0
                            MasterChan.Mode = BLL.Channel.ModeEnum.AM
                        Case 1
                            MasterChan.Mode = BLL.Channel.ModeEnum.AFSK
                        Case 2
                            MasterChan.Mode = BLL.Channel.ModeEnum.CW
                        Case 3
                            MasterChan.Mode = BLL.Channel.ModeEnum.LSB
                        Case 4
                            MasterChan.Mode = BLL.Channel.ModeEnum.USB
                        Case Else
                            MasterChan.Mode = BLL.Channel.ModeEnum.Unknown
                    End Select

                    ' Alarm code 2 takes priority over SelcallID and gives RFDS_Alarm. Otherwise
                    ' SelcallID 1 and 2 both give International, 0 gives None, and any other code
                    ' leaves SelcallType as Create set it.
                    If MasterRow.Item("Alarm") = 2 Then
                        MasterChan.SelcallType = BLL.Channel.SelcallEnum.RFDS_Alarm
                    Else
                        Select Case MasterRow.Item("SelcallID")
                            Case 0
                                MasterChan.SelcallType = BLL.Channel.SelcallEnum.None
                            Case 1
                                MasterChan.SelcallType = BLL.Channel.SelcallEnum.International
                            Case 2
                                MasterChan.SelcallType = BLL.Channel.SelcallEnum.International
                        End Select
                    End If

                    ' The flag is converted to Boolean first: True selects low power and False
                    ' selects high power.
                    Select Case CBool(MasterRow.Item("Tx Low Power"))
                        Case False
                            MasterChan.PowerSelect = BLL.Channel.PowerSelectEnum.High
                        Case is_true
                            MasterChan.PowerSelect = BLL.Channel.PowerSelectEnum.Low
                    End Select
                    ' These flags are copied directly from the source columns.
                    MasterChan.IsAntenna2 = MasterRow.Item("Antenna 2")

                    MasterChan.IsEmergencyChannel = MasterRow.Item("Emergency")
                    MasterChan.IsModeOverride = MasterRow.Item("All Modes")
                    MasterChan.IsPreprogrammedChannel = MasterRow.Item("PreProgrammed")

                    ' Two lookups link the channel to its new label: source Label ID to label
                    ' text, then label text to new label ID. For example, Label ID 7 might give
                    ' "Ops", which might give new ID 42. A Label ID with no Labels row yields
                    ' Nothing, and using Nothing as a Hashtable key throws, which ends the
                    ' conversion through Start's Catch.
                    Dim OriginalLabel As String = OriginalChannelLabels(MasterRow.Item("Label ID"))
                    MasterChan.ChannelLabelNumber = NewChannelLabels(OriginalLabel)

                    ' Scan code 1 puts the channel in table 1, 2 in table 2 and 3 in both; any
                    ' other code puts it in neither. Channel numbers are stored instead of IDs
                    ' because the channels have not been committed yet.
                    Select Case MasterRow.Item("Scan")
                        Case 1
                            ScanTable1ArrayList.Add(MasterChan.ChannelNumber)
                        Case 2
                            ScanTable2ArrayList.Add(MasterChan.ChannelNumber)
                        Case 3
                            ScanTable1ArrayList.Add(MasterChan.ChannelNumber)
                            ScanTable2ArrayList.Add(MasterChan.ChannelNumber)
                    End Select
                Next
            End If

            m_Controller.SetPercent(80)
            m_Controller.Display("Committing Channels. Please Wait.")
            ' Commits every channel created above in one call.
            TargetTransceiver.Channels.Update()

            ' Built after Update so that it reads the IDs the commit gives. It covers every
            ' channel in the collection, and a channel number that appears twice makes Add throw.
            NewChannels.Clear()
            For i = 0 To TargetTransceiver.Channels.Count - 1
                NewChannels.Add(TargetTransceiver.Channels.Item(i).ChannelNumber, _
                    TargetTransceiver.Channels.Item(i).ID)
            Next

            Return True
        End Function

        ''' <summary>
        ''' Copies the client name, blanks the contact fields and zeroes the PIN and code fields. It
        ''' creates up to two International self-ID entries from Selcall ID1 and ID2 and commits the
        ''' transceiver record. Rows(0) needs the client row that Start has already found.
        ''' </summary>
        Private Function ConvertDataFromClientsTable(ByVal SourceClientID As Integer, ByRef TargetTransceiver As BLL.Transceiver.TransceiverInfo, ByVal sqlConn As OleDb.OleDbConnection) As Boolean

            Dim MastersSQL As String = "SELECT * FROM Clients WHERE [Client ID] = " & SourceClientID & " ORDER BY [Client ID] ASC"
            Dim MastersCmd = New OleDbDataAdapter(MastersSQL, sqlConn)
            Dim oDs As New DataSet
            MastersCmd.Fill(oDs, "Clients")
            Dim MasterRow As DataRow = oDs.Tables("Clients").Rows(0)

            ' An empty or null client name becomes 0 here.
            TargetTransceiver.ClientName = Me.ConvertEmptyStringToZero(MasterRow.Item("Client Name"))
            TargetTransceiver.EmailAddress = ""
            TargetTransceiver.PhoneNumber = ""
            TargetTransceiver.FaxNumber = ""
            ' Passing "" always returns 0, so these five fields are always set to 0.
            TargetTransceiver.KillPassword = Me.ConvertEmptyStringToZero("")
            TargetTransceiver.PowerOnPin = Me.ConvertEmptyStringToZero("")
            TargetTransceiver.ServiceEntryPin = Me.ConvertEmptyStringToZero("")
            TargetTransceiver.SerialNumber = ""
            TargetTransceiver.HoppingCode = Me.ConvertEmptyStringToZero("")
            TargetTransceiver.ScramblerCode = Me.ConvertEmptyStringToZero("")

            ' Any value that is not a string, DBNull included, is treated as empty. An empty value
            ' sets the slot to -1 and creates no self-ID entry.
            Dim intINT4 As Object = MasterRow.Item("Selcall ID1")
            If Not (TypeOf intINT4 Is String) Then
                intINT4 = ""
            End If
            If intINT4 = String.Empty Then
                TargetTransceiver.SelfIDINT4 = -1
            Else
                Dim MasterChan = TargetTransceiver.SelfIDs.Create
                MasterChan.TransceiverID = TargetTransceiver.TransceiverID
                MasterChan.SelcallID = CStr(intINT4)
                MasterChan.Label = "International ID1"
                MasterChan.SelcallType = BLL.SelfId.SelcallEnum.International
                ' TargetTransceiver and m_TargetTransceiver are the same object when called from
                ' Start, so mixing them here has no effect. The entry is saved first, so the
                ' pack points at its stored ID.
                m_TargetTransceiver.SelfIDs.Update()
                m_TargetTransceiver.SelfIDINT4 = MasterChan.ID
            End If

            ' Same handling as ID1, but for the INT6 slot and the "International ID2" label.
            Dim intINT6 As Object = MasterRow.Item("Selcall ID2")
            If Not (TypeOf intINT6 Is String) Then
                intINT6 = ""
            End If
            If intINT6 = String.Empty Then
                m_TargetTransceiver.SelfIDINT6 = -1
            Else
                Dim MasterChan = m_TargetTransceiver.SelfIDs.Create
                MasterChan.TransceiverID = m_TargetTransceiver.TransceiverID
                MasterChan.SelcallID = CStr(intINT6)
                MasterChan.Label = "International ID2"
                MasterChan.SelcallType = BLL.SelfId.SelcallEnum.International
                m_TargetTransceiver.SelfIDs.Update()
                m_TargetTransceiver.SelfIDINT6 = MasterChan.ID
            End If

            ' No OEM self-IDs are converted, so both OEM slots are always -1.
            m_TargetTransceiver.SelfIDOEM4 = -1
            m_TargetTransceiver.SelfIDOEM6 = -1
            TargetTransceiver.OEMPrivacyKey = ""

            ' Commits the transceiver-level fields set in this method.
            TargetTransceiver.Parent.Update()

            Return True
        End Function

        ''' <summary>
        ''' Creates one target label per source Labels row and records source Label ID to label text
        ''' in OriginalChannelLabels. After committing, it fills NewChannelLabels with label text to
        ''' new ID, taken from the whole label collection. A repeated Label ID, or repeated label
        ''' text in the collection, makes Add throw.
        ''' </summary>
        Private Function ConvertDataFromLabelsTable(ByVal SourceClientID As Integer, ByRef TargetTransceiver As BLL.Transceiver.TransceiverInfo, ByVal sqlConn As OleDb.OleDbConnection, ByRef OriginalChannelLabels As Hashtable, ByRef NewChannelLabels As Hashtable) As Boolean

            Dim MastersSQL As String = "SELECT * FROM Labels WHERE [Client ID] = " & SourceClientID & " ORDER BY [Client ID] ASC"
            Dim sqlCmd = New OleDbDataAdapter(MastersSQL, sqlConn)
            Dim oDs As New DataSet
            sqlCmd.Fill(oDs, "Labels")

            m_Controller.SetPercent(40)
            m_Controller.Display("Creating Channel Labels")

            ' Cleared before filling so that only this client's labels are mapped.
            OriginalChannelLabels.Clear()

            For i = 0 To oDs.Tables("Labels").Rows.Count - 1
                Dim MasterChan = TargetTransceiver.ChannelLabels.Create()
                MasterChan.TransceiverID = TargetTransceiver.TransceiverID
                MasterChan.ChannelLabel = oDs.Tables("Labels").Rows(i).Item("Label")

                OriginalChannelLabels.Add( _
                    oDs.Tables("Labels").Rows(i).Item("Label ID"), _
                    oDs.Tables("Labels").Rows(i).Item("Label"))
            Next

            m_Controller.SetPercent(50)
            m_Controller.Display("Commiting Channel Labels")
            ' Commits every label created above in one call.
            TargetTransceiver.ChannelLabels.Update()

            NewChannelLabels.Clear()
            ' Built after Update so that it reads the IDs the commit gives. Because it is keyed by
            ' text, channels are linked to labels by matching label text.
            For i = 0 To TargetTransceiver.ChannelLabels.Count - 1
                NewChannelLabels.Add(TargetTransceiver.ChannelLabels.Item(i).ChannelLabel, _
                    TargetTransceiver.ChannelLabels.Item(i).ID)
            Next

            Return True
        End Function

        ''' <summary>
        ''' Writes the client's first Operational row into the first TransceiverSettings entry and
        ''' the client's first Locks row into the first MenuLock entry. Settings that have no source
        ''' column get fixed values. Both records are then committed, settings first.
        ''' </summary>
        Private Function ConvertDataFromOperationalTableAndLocksTable(ByVal SourceClientID As Integer, ByRef TargetTransceiver As BLL.Transceiver.TransceiverInfo, ByVal sqlConn As OleDb.OleDbConnection) As Boolean

            Dim MastersSQL As String = "SELECT * FROM Operational WHERE [Client ID] = " & SourceClientID & " ORDER BY [Client ID] ASC"
            Dim MastersCmd = New OleDbDataAdapter(MastersSQL, sqlConn)
            Dim oDs As New DataSet
            MastersCmd.Fill(oDs, "Operational")

            Dim MasterRow As DataRow
            ' Start creates a filler entry when the settings collection is absent, so that Item(0)
            ' exists here.
            Dim MasterChan As BLL.TransceiverSettings.TransceiverSettingsInfo = TargetTransceiver.TransceiverSettings.Item(0)
            Dim MasterChan2 As BLL.MenuLock.MenuLockInfo

            MasterRow = oDs.Tables("Operational").Rows.Item(0)
            MasterChan.TransceiverID = TargetTransceiver.TransceiverID
            MasterChan.IsTxProgrammingEnabled = MasterRow("Tx Freq Programming")
            MasterChan.IsPreProgrammedEnabled = MasterRow("Pre Programmed Overwrite")
            MasterChan.IsEmergencySelcallsEnabled = MasterRow("Emergency Selcall")
            ' Silent Mode True turns the beep Off; False gives Low.
            If MasterRow("Silent Mode") Then
                MasterChan.BeepState = BLL.TransceiverSettings.BeepStateEnum.Off
            Else
                MasterChan.BeepState = BLL.TransceiverSettings.BeepStateEnum.Low
            End If

            ' The PTT Timeout flag becomes 1 when set and 0 otherwise.
            If MasterRow("PTT Timeout") Then
                MasterChan.PTT_Timeout = 1
            Else
                MasterChan.PTT_Timeout = 0
            End If


            MasterChan.IsRS232ControlEnabled = MasterRow("RS232 Selcall Output")
            ' The microphone up/down flag chooses between channel stepping and disabled.
            If MasterRow("MIC UpDown Enable") Then
                MasterChan.MicFunction = BLL.TransceiverSettings.MicFunctionEnum.Channel
            Else
                MasterChan.MicFunction = BLL.TransceiverSettings.MicFunctionEnum.Disabled
            End If

            MasterChan.IsGPSFitted = MasterRow("External GPS")
            ' Code 0 leaves IsExternalAlarmEnabled as it was.
            Select Case MasterRow("Ext Alarm")
                Case 0
                Case 1
                    MasterChan.IsExternalAlarmEnabled = True
                Case 2
                    MasterChan.IsExternalAlarmEnabled = False
            End Select

            ' Codes 1 to 3 give Low, Medium and Full; any other code leaves the level unchanged.
            Select Case MasterRow("Backlight Level")
                Case 1
                    MasterChan.BackLightLevel = BLL.TransceiverSettings.BacklightLevelEnum.Low
                Case 2
                    MasterChan.BackLightLevel = BLL.TransceiverSettings.BacklightLevelEnum.Medium
                Case 3
                    MasterChan.BackLightLevel = BLL.TransceiverSettings.BacklightLevelEnum.Full
            End Select

            ' Codes 0 to 3 give AlwaysOn, Short, Long and Off; any other code leaves the timeout
            ' unchanged.
            Select Case MasterRow("Backlight Mode")
                Case 0
                    MasterChan.BackLightTimeout = BLL.TransceiverSettings.BacklightTimeoutEnum.AlwaysOn
                Case 1
                    MasterChan.BackLightTimeout = BLL.TransceiverSettings.BacklightTimeoutEnum.Short_Timeout
                Case 2
                    MasterChan.BackLightTimeout = BLL.TransceiverSettings.BacklightTimeoutEnum.Long_Timeout
                Case 3
                    MasterChan.BackLightTimeout = BLL.TransceiverSettings.BacklightTimeoutEnum.Off
            End Select

            ' Visual Basic Case branches do not fall through, so codes 1 and 2 leave ScanRate
            ' unchanged. Code 3 gives _500, 4 and 5 give _2000, 6 and 7 give _5000, and 8 gives
            ' _200.
            Select Case MasterRow("Scan Rate")
                Case 1
                Case 2
                Case 3
                    MasterChan.ScanRate = BLL.TransceiverSettings.ScanRateEnum._500

                Case 4
                    MasterChan.ScanRate = BLL.TransceiverSettings.ScanRateEnum._2000

                Case 5
                    MasterChan.ScanRate = BLL.TransceiverSettings.ScanRateEnum._2000

                Case 6
                    MasterChan.ScanRate = BLL.TransceiverSettings.ScanRateEnum._5000

                Case 7
                    MasterChan.ScanRate = BLL.TransceiverSettings.ScanRateEnum._5000

                Case 8
                    MasterChan.ScanRate = BLL.TransceiverSettings.ScanRateEnum._200

            End Select

            ' Codes 0, 1 and 3 all give _1_Min, and only code 2 turns resume Off.
            Select Case MasterRow("Scan Resume")
                Case 0
                    MasterChan.ScanResume = BLL.TransceiverSettings.ScanResumeEnum._1_Min
                Case 1
                    MasterChan.ScanResume = BLL.TransceiverSettings.ScanResumeEnum._1_Min
                Case 2
                    MasterChan.ScanResume = BLL.TransceiverSettings.ScanResumeEnum.Off
                Case 3
                    MasterChan.ScanResume = BLL.TransceiverSettings.ScanResumeEnum._1_Min
            End Select

            ' Both values are reduced by one, e.g. a source Scan Dwell of 3 is stored as 2.
            MasterChan.ScanDwell = MasterRow("Scan Dwell") - 1
            MasterChan.SelcallPreamble = MasterRow("Selcall Preamble") - 1

            ' Codes 0 to 3 give Fixed, 50 Hz, 150 Hz and 1 kHz limits; any other code leaves the
            ' limit unchanged.
            Select Case MasterRow("Clarifier Mode")
                Case 0
                    MasterChan.ClarifyLimit = BLL.TransceiverSettings.ClarifyLimitEnum.Fixed
                Case 1
                    MasterChan.ClarifyLimit = BLL.TransceiverSettings.ClarifyLimitEnum.LimitTo50hz
                Case 2
                    MasterChan.ClarifyLimit = BLL.TransceiverSettings.ClarifyLimitEnum.LimitTo150hz
                Case 3
                    MasterChan.ClarifyLimit = BLL.TransceiverSettings.ClarifyLimitEnum.LimitTo1kHz
            End Select

            ' Fixed values that do not come from the source row.
            MasterChan.SSLMute = TransceiverSettings.SSLMuteEnum.Low
            MasterChan.AudioMute = TransceiverSettings.AudioMuteEnum.Low

            ' Codes 0 to 2 all give SelcallMuteOn, and code 3 gives MuteOff.
            Select Case MasterRow("Mute Type")
                Case 0
                    MasterChan.MuteState = BLL.TransceiverSettings.MuteStateEnum.SelcallMuteOn
                Case 1
                    MasterChan.MuteState = BLL.TransceiverSettings.MuteStateEnum.SelcallMuteOn
                Case 2
                    MasterChan.MuteState = BLL.TransceiverSettings.MuteStateEnum.SelcallMuteOn
                Case 3
                    MasterChan.MuteState = BLL.TransceiverSettings.MuteStateEnum.MuteOff
            End Select

            ' Code 0 matches an empty branch and leaves AntennaType unchanged. Code 4 gives
            ' BaseStation, and codes 1 to 3 give the two tuner types and the linear amplifier.
            Select Case MasterRow("Antenna Type")
                Case 0
                Case 4
                    MasterChan.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum.BaseStation
                Case 1
                    MasterChan.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum.Tuner_910_Mobile_Antenna
                Case 2
                    MasterChan.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum.Tuner_911_Auto_Tuner
                Case 3
                    MasterChan.AntennaType = BLL.TransceiverSettings.AntennaTypeEnum.LinearAmpFitted
            End Select

            ' Fixed audio, line level and power values that do not come from the source row.
            MasterChan.AudioBW = TransceiverSettings.AudioBWEnum._3K0
            MasterChan.LineOutLevel = BLL.TransceiverSettings.LineOutLevelEnum.Zero
            MasterChan.LineInLevel = BLL.TransceiverSettings.LineInLevelEnum.Zero
            MasterChan.TXPower = BLL.TransceiverSettings.TxPowerEnum._125Watt

            ' A value of -1 enables the feature; -1 is also the number a Visual Basic True
            ' converts to.
            If MasterRow("PTT Changeover") = -1 Then
                MasterChan.IsPTTOverNoiseEnabled = True
            Else
                MasterChan.IsPTTOverNoiseEnabled = False
            End If


            ' Fixed values that do not come from the source row; every converted transceiver uses
            ' scan table 1.
            MasterChan.SelAudioInTx = BLL.TransceiverSettings.SelAudioInTxEnum.Low
            MasterChan.NoiseBlanker = False
            MasterChan.IsPreampEnabled = True
            MasterChan.ScanTable = 1

            ' Set Locks
            MasterChan2 = TargetTransceiver.MenuLockSettings.Item(0)
            ' The same Tx Freq Programming column also set IsTxProgrammingEnabled above. When it
            ' is True the transmit frequency menu is Locked, and when it is False the menu is
            ' Unlocked.
            If Not MasterRow("Tx Freq Programming") Then
                MasterChan2.ProgramMenuTxFreqLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan2.ProgramMenuTxFreqLockState = BLL.Enumerations.LockEnum.Locked
            End If


            ' Reuses the adapter and dataset variables for the Locks table. Rows.Item(0) throws if
            ' the client has no Locks row.
            Dim MastersSQLLocks As String = "SELECT * FROM Locks WHERE [Client ID] = " & SourceClientID & " ORDER BY [Client ID] ASC"
            MastersCmd = New OleDbDataAdapter(MastersSQLLocks, sqlConn)
            oDs = New DataSet
            MastersCmd.Fill(oDs, "Locks")
            MasterRow = oDs.Tables("Locks").Rows.Item(0)

            ' In the Locks row a True flag gives Unlocked and a False flag gives Locked, the
            ' reverse of the Tx Freq Programming mapping above.
            If MasterRow("Tx Beep") Then
                MasterChan2.ProtectedMenu_General_TxOverBeepLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan2.ProtectedMenu_General_TxOverBeepLockState = BLL.Enumerations.LockEnum.Locked
            End If

            If MasterRow("NRW Filter") Then
                MasterChan2.ProtectedMenu_RFSettings_OptionalIfFilterLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan2.ProtectedMenu_RFSettings_OptionalIfFilterLockState = BLL.Enumerations.LockEnum.Locked
            End If

            ' The Remote Local flag controls both the receive and the transmit audio configuration
            ' locks.
            If MasterRow("Remote Local") Then
                MasterChan2.ProtectedMenu_AudioSettings_RxConfigLockState = BLL.Enumerations.LockEnum.Unlocked
                MasterChan2.ProtectedMenu_AudioSettings_TxConfigLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan2.ProtectedMenu_AudioSettings_RxConfigLockState = BLL.Enumerations.LockEnum.Locked
                MasterChan2.ProtectedMenu_AudioSettings_TxConfigLockState = BLL.Enumerations.LockEnum.Locked
            End If

            If MasterRow("Service") Then
                MasterChan2.ProtectedMenu_General_BiteTestLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan2.ProtectedMenu_General_BiteTestLockState = BLL.Enumerations.LockEnum.Locked
            End If

            If MasterRow("Radio Lock") Then
                MasterChan2.ProtectedMenu_SelcallSettings_TxcvrLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan2.ProtectedMenu_SelcallSettings_TxcvrLockState = BLL.Enumerations.LockEnum.Locked
            End If

            If MasterRow("Audio Mute") Then
                MasterChan2.ProtectedMenu_MuteSettings_SMSLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan2.ProtectedMenu_MuteSettings_SMSLockState = BLL.Enumerations.LockEnum.Locked
            End If

            If MasterRow("SSL Mute") Then
                MasterChan2.ProtectedMenu_MuteSettings_SSMLLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan2.ProtectedMenu_MuteSettings_SSMLLockState = BLL.Enumerations.LockEnum.Locked
            End If


            ' The per-mode locks are stored on the settings entry, not on the menu lock entry.
            If MasterRow("LSB") Then
                MasterChan.LSBLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan.LSBLockState = BLL.Enumerations.LockEnum.Locked
            End If


            If MasterRow("USB") Then
                MasterChan.USBLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan.USBLockState = BLL.Enumerations.LockEnum.Locked
            End If


            If MasterRow("AM") Then
                MasterChan.AMLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan.AMLockState = BLL.Enumerations.LockEnum.Locked
            End If

            If MasterRow("CW") Then
                MasterChan.CWLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan.CWLockState = BLL.Enumerations.LockEnum.Locked
            End If

            If MasterRow("FSK") Then
                MasterChan.FSKLockState = BLL.Enumerations.LockEnum.Unlocked
            Else
                MasterChan.FSKLockState = BLL.Enumerations.LockEnum.Locked
            End If

            ' Assigns the same value that was set before the locks section.
            MasterChan.SelAudioInTx = BLL.TransceiverSettings.SelAudioInTxEnum.Low

            m_Controller.SetPercent(90)
            m_Controller.Display("Committing Transceiver Settings")
            ' Each record is committed through its parent collection, settings before locks.
            MasterChan.Parent.Update()

            m_Controller.SetPercent(95)
            m_Controller.Display("Committing Transceiver Locks")
            MasterChan2.Parent.Update()

            Return True
        End Function

        ''' <summary>
        ''' Builds exclusion zones covering every frequency between the MIN and MAX constants that
        ''' no TxBand row covers. Each zone is committed as soon as it is created.
        ''' </summary>
        Private Function ConvertDataFromTxBandTable(ByVal SourceClientID As Integer, ByRef TargetTransceiver As BLL.Transceiver.TransceiverInfo, ByVal sqlConn As OleDb.OleDbConnection) As Boolean

            Dim MastersSQL As String = "SELECT * FROM TxBand WHERE [Client ID] = " & SourceClientID & " ORDER BY [TxBand Lower] ASC"
            Dim sqlCmd = New OleDbDataAdapter(MastersSQL, sqlConn)
            Dim oDs As New DataSet
            sqlCmd.Fill(oDs, "TxBand")

            m_Controller.SetPercent(98)
            m_Controller.Display("Creating Exclusion Zones")

            ' The window starts as the full range. Each loop pass first moves the lower edge past
            ' any band that contains it, then lowers the upper edge to one below the nearest band
            ' that starts above the lower edge. Example with one band 2000000-3000000: the first
            ' pass makes the zone 1600000-1999999, and the second pass jumps the lower edge to
            ' 3000001 and makes the zone 3000001-30000000.
            Dim xLowerTemp As Integer = TARGET_TRANSCEIVER_TX_FREQ_MIN
            Dim xUpperTemp As Integer = TARGET_TRANSCEIVER_TX_FREQ_MAX
            Do

                ' Rows are sorted by TxBand Lower, so one pass can jump across bands that touch or
                ' overlap: with 2000000-3000000 and 2500000-4000000, the lower edge goes 2000000
                ' to 3000001 to 4000001.
                For i = 0 To oDs.Tables("TxBand").Rows.Count - 1
                    Dim xLower As Integer = oDs.Tables("TxBand").Rows(i).Item("TxBand Lower")
                    Dim xUpper As Integer = oDs.Tables("TxBand").Rows(i).Item("TxBand Upper")

                    If (xLowerTemp >= xLower AndAlso xLowerTemp <= xUpper) Then
                        xLowerTemp = xUpper + 1
                    End If
                Next

                ' Each match only lowers xUpperTemp, so after the pass it sits one below the
                ' smallest band start that is above xLowerTemp.
                For i = 0 To oDs.Tables("TxBand").Rows.Count - 1
                    Dim xLower As Integer = oDs.Tables("TxBand").Rows(i).Item("TxBand Lower")
                    Dim xUpper As Integer = oDs.Tables("TxBand").Rows(i).Item("TxBand Upper")

                    If (xLower > xLowerTemp AndAlso xLower < xUpperTemp) Then
                        xUpperTemp = xLower - 1
                    End If
                Next

                ' Skipped when the first pass pushed the lower edge beyond MAX, i.e. a band
                ' reaches the top of the range.
                If (xLowerTemp <= xUpperTemp AndAlso xLowerTemp <= TARGET_TRANSCEIVER_TX_FREQ_MAX) Then
                    Dim ExclusionZone As BLL.ExclusionZoneEntry.ExclusionZoneEntryInfo
                    ExclusionZone = TargetTransceiver.ExclusionZoneEntries.Create
                    ExclusionZone.TransceiverID = TargetTransceiver.TransceiverID
                    ExclusionZone.Low = xLowerTemp
                    ExclusionZone.High = xUpperTemp
                    ExclusionZone.Parent.Update()

                    ' The next window starts just past this zone and again runs up to MAX.
                    xLowerTemp = xUpperTemp + 1
                    xUpperTemp = TARGET_TRANSCEIVER_TX_FREQ_MAX
                End If
            Loop While xLowerTemp <= TARGET_TRANSCEIVER_TX_FREQ_MAX


            Return True
        End Function

        ''' <summary>
        ''' Runs the whole conversion and ends with exactly one Completed or Failed call on the
        ''' controller.
        ''' </summary>
        Public Sub Start() Implements Background.IWorker.Start
            Try
                ' The connection is not opened here; each Fill opens and closes it because it
                ' starts closed.
                Dim sqlConn As New OleDbConnection(m_SourceConnectionString)

                Dim d As DataSet = New DataSet
                Dim dt As DataTable
                Dim da As OleDbDataAdapter
                Dim MastersSQL As Object
                Dim dc As DataRow()

                m_Controller.SetPercent(0)
                m_Controller.Display("Reading Client")

                ' Reads all clients, then filters them in memory. The conversion only goes ahead
                ' when exactly one row has the requested Client ID.
                MastersSQL = "SELECT * FROM Clients ORDER BY [Client Name]"
                da = New OleDbDataAdapter(CStr(MastersSQL), sqlConn)
                da.Fill(d, "Clients")
                dt = d.Tables("Clients")
                dc = dt.Select("[Client ID] = '" + CStr(m_SourceClientID) + "'")

                If dc.Length = 1 Then
                    ' Create filler transceiver settings
                    If m_TargetTransceiver.TransceiverSettings Is Nothing Then
                        m_TargetTransceiver.GetTransceiverSettings()
                        Dim xInfo As BLL.TransceiverSettings.TransceiverSettingsInfo = m_TargetTransceiver.TransceiverSettings.Create
                        xInfo.TransceiverID = m_TargetTransceiver.TransceiverID
                    End If

                    ' Create filler menu lock settings
                    If m_TargetTransceiver.MenuLockSettings Is Nothing Then
                        m_TargetTransceiver.GetMenuLockSettings()
                        Dim xInfo As BLL.MenuLock.MenuLockInfo = m_TargetTransceiver.MenuLockSettings.Create
                        xInfo.TransceiverID = m_TargetTransceiver.TransceiverID
                    End If

                    ' Both records are committed before the remaining collections are loaded for
                    ' the later steps to add to.
                    m_TargetTransceiver.TransceiverSettings.Update()
                    m_TargetTransceiver.MenuLockSettings.Update()
                    m_TargetTransceiver.GetChannelEntries()
                    m_TargetTransceiver.GetChannelLabelEntries()
                    m_TargetTransceiver.GetScanTableEntries()
                    m_TargetTransceiver.GetScanTableLabelEntries()
                    m_TargetTransceiver.GetTransceiverSettings()
                    m_TargetTransceiver.GetExclusionZoneEnries()

                    Dim sourceDr As DataRow = dc(0)
                    ' Taken from the matched row, so it equals m_SourceClientID.
                    Dim sourceClientID As Integer = sourceDr.Item("Client ID")

                    m_Controller.SetPercent(20)
                    m_Controller.Display("Creating Scan Tables")
                    ' Creates scan table labels 1 to 8 named "Scan Table 1" to "Scan Table 8",
                    ' moving progress from 21 to 28, and commits them together.
                    For i = 1 To 8
                        m_Controller.SetPercent(20 + i)
                        m_Controller.Display("Creating Scan Tables")
                        Dim xScanTableLabel As BLL.ScanTableLabel.ScanTableLabelInfo = m_TargetTransceiver.ScanTableLabels.Create
                        xScanTableLabel.TransceiverID = m_TargetTransceiver.TransceiverID
                        xScanTableLabel.ScanTableNumber = i
                        xScanTableLabel.ScanTableLabel = "Scan Table " & i
                    Next
                    m_Controller.SetPercent(30)
                    m_Controller.Display("Committing Scan Tables")
                    m_TargetTransceiver.ScanTableLabels.Update()

                    ' Convert data from Clients table
                    If ConvertDataFromClientsTable(sourceClientID, m_TargetTransceiver, sqlConn) Then
                        Dim OriginalChannelLabels As Hashtable = New Hashtable
                        Dim NewChannelLabels As Hashtable = New Hashtable

                        ' Convert data from Labels table
                        If ConvertDataFromLabelsTable(sourceClientID, m_TargetTransceiver, sqlConn, OriginalChannelLabels, NewChannelLabels) Then
                            Dim ScanTable1_ArrayList As ArrayList = New ArrayList
                            Dim ScanTable2_ArrayList As ArrayList = New ArrayList

                            Dim NewChannels As Hashtable = New Hashtable
                            ' Convert data from Channel table
                            If ConvertDataFromChannelTable(sourceClientID, m_TargetTransceiver, sqlConn, OriginalChannelLabels, NewChannelLabels, ScanTable1_ArrayList, ScanTable2_ArrayList, NewChannels) Then
                                ' Rebuild Scan Tables. 1
                                For Each ScanTableEntry As Integer In ScanTable1_ArrayList
                                    Dim xScanTable As BLL.ScanTable.ScanTableInfo
                                    xScanTable = m_TargetTransceiver.ScanTables.Create
                                    xScanTable.TransceiverID = m_TargetTransceiver.TransceiverID
                                    xScanTable.ScanTableNumber = 1

                                    For Each xChannel As BLL.Channel.ChannelInfo In m_TargetTransceiver.Channels
                                        If xChannel.ChannelNumber = ScanTableEntry Then
                                            xScanTable.ChannelID = xChannel.ID
                                            xScanTable.Parent.Update()
                                            Exit For
                                        End If
                                    Next
                                Next

                                ' Rebuild Scan Tables. 2
                                For Each ScanTableEntry As Integer In ScanTable2_ArrayList
                                    Dim xScanTable As BLL.ScanTable.ScanTableInfo
                                    xScanTable = m_TargetTransceiver.ScanTables.Create
                                    xScanTable.TransceiverID = m_TargetTransceiver.TransceiverID
                                    xScanTable.ScanTableNumber = 2

                                    For Each xChannel As BLL.Channel.ChannelInfo In m_TargetTransceiver.Channels
                                        If xChannel.ChannelNumber = ScanTableEntry Then
                                            xScanTable.ChannelID = xChannel.ID
                                            xScanTable.Parent.Update()
                                            Exit For
                                        End If
                                    Next
                                Next

                                ' Convert data from Operational table
                                If ConvertDataFromOperationalTableAndLocksTable(sourceClientID, m_TargetTransceiver, sqlConn) Then
                                    ' Convert data from TxBand table
                                    If ConvertDataFromTxBandTable(sourceClientID, m_TargetTransceiver, sqlConn) Then
                                        ' Populate ALE Data
                                        m_Controller.Display("Creating ALE data")
                                        ' The ALE library works on the target's own connection
                                        ' string and creates an entry for this transceiver, then
                                        ' adds its defaults.
                                        Dim ALE As New ALE.Library.ALE(m_TargetTransceiver.Parent.ConnectionString)
                                        ALE.CreateNewALEEntry(m_TargetTransceiver.TransceiverID)
                                        ALE.AdditionalDefaults()

                                        m_TargetTransceiver.DateModified = Date.Now
                                        m_TargetTransceiver.DateCreated = Date.Now

                                        m_Controller.SetPercent(100)
                                        ' Reports success; Exit Sub skips the failure call below.
                                        m_Controller.Completed(False)

                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Reached when the client ID matched zero rows or more than one row, or when a
                ' converter returns False.
                m_Controller.Failed(New Exception("Insufficient Data to Generate 2050 Database"))
            Catch ex As Exception
                ' Any exception from any step ends here. Nothing in this method undoes Updates
                ' that earlier steps already committed.
                m_Controller.Failed(ex)
            End Try
        End Sub
    End Class
End Namespace
