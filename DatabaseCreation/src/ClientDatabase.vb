' Fills an OLE DB database with random test records, through one shared ClientDatabase instance
' returned by GetInstance. PopulateDatabaseWithDummyData works through six tables in a fixed
' order: Transceiver, Channel, TransceiverSettings, ALESettings, ScanTable and ScanTableLabel. For
' each table it loads the table into a DataSet through a data adapter, lets a command builder
' supply the insert command, adds new rows in memory and writes them back with Update. ScanTable
' reads rows from the Channel DataSet kept from the earlier step, so Channel must be filled first.
Imports System.Data.OleDb
Imports DatabaseConfig
Imports BLL

Public Class ClientDatabase

    ''' <summary>
    ''' GetInstance creates this on first use and returns the same object afterwards. The private
    ''' constructor leaves GetInstance as the only way to get an instance.
    ''' </summary>
    Private Shared m_clientDatabase As ClientDatabase

    Private m_sqlConn As OleDbConnection
    Private m_sqlDataAdapter As OleDbDataAdapter
    Private m_dataSet As DataSet
    Private m_databasePath As String
    Private m_connectionString As String
    Private m_Name() As String = {"Alan", "James", "Jean", "Jeremy", "Rachael", _
                                  "Michael", "Michelle", "Dave", "Dylan", "Patrick", _
                                  "Helen", "Angela", "Karen", "Alex", "John", "Stephen", _
                                  "Lee", "Leah", "Aaron", "Chris", "Samantha", _
                                  "Christie", "Nicole", "Kelly", "Katie"}
    Private m_LastName() As String = {"Jones", "Smith", "McCallum", "Lee", "Cane", _
                                      "Cruise", "Rogers", "Derek", "Neil", "Cameron"}


    Private m_ScanTableLabel() As String = {"Australia", "PNG", "NZ", "Africa", "RAD", "OOP", _
                                            "AKI", "South America", "Europa", "Zambia", "GFD", _
                                            "OMG", "TTY", "MeR", "GRT", "GTS", "Fed", "DWT", _
                                            "DDS", "SSE", "POP"}


    ''' <summary>
    ''' Used only to seed oRndNo. RandomNumber and RandomString replace oRndNo with a new Random
    ''' seeded from this one on every call.
    ''' </summary>
    Private Shared oRndSd As New Random
    Private Shared oRndNo As New Random(oRndSd.Next)


    Private Sub New()

    End Sub

    Public Shared Function GetInstance() As ClientDatabase
        If m_clientDatabase Is Nothing Then
            m_clientDatabase = New ClientDatabase
        End If
        GetInstance = m_clientDatabase
    End Function

    Public Sub PopulateDatabaseWithDummyData(ByVal path As String)
        Dim oDs As New DataSet
        Dim oDs_ALE As DataSet
        Dim oDs_Channel As DataSet
        Dim oDs_Settings As DataSet
        Dim oCmb As OleDbCommandBuilder
        Dim oDa As OleDbDataAdapter
        Dim oRowMain As DataRow
        Dim strSql As Object
        Dim lCnt As Integer

        ' The connection is never opened here. Each adapter's Fill and Update opens and closes it,
        ' so all six tables use one connection string built from path.
        Dim sqlConn = New OleDbConnection(Database.ConstructConnectionString(path))


        '--------------------------------------------[Transceiver]------------------------------------------------------
        strSql = "SELECT * FROM Transceiver"
        oDa = New OleDbDataAdapter(strSql, sqlConn)
        oDa.Fill(oDs, "Transceiver")
        ' The builder derives the insert command from the SELECT. It must exist before Update
        ' runs, or the adapter has no command for the added rows.
        oCmb = New OleDbCommandBuilder(oDa)

        'Populate Transceiver
        For lCnt = 1 To 50
            oRowMain = oDs.Tables("Transceiver").NewRow
            ' The index for each name array runs from 0 to Length - 1.
            oRowMain("ClientName") = m_Name(RandomNumber(0, m_Name.Length)) & " " & m_LastName(RandomNumber(0, m_LastName.Length))
            ' Random.Next excludes its upper bound, so these calls give 1000 to 9998, 100000 to
            ' 999998 and 1000000 to 9999998.
            oRowMain("Selcall_ID1") = RandomNumber(1000, 9999)
            oRowMain("Selcall_ID2") = RandomNumber(1000, 9999)
            oRowMain("Selcall_SixDigit_ID") = RandomNumber(100000, 999999)
            oRowMain("ProductionSerialNumber") = RandomNumber(1000000, 9999999)
            oRowMain("TransceiverPin") = RandomNumber(1000000, 9999999)
            oRowMain("TransceiverModel") = "2000"
            oRowMain("DateModified") = Date.Now
            oRowMain("DateCreated") = Date.Now
            oDs.Tables("Transceiver").Rows.Add(oRowMain)
        Next

        ' A failed save is passed on to the caller.
        oDa.Update(oDs, "Transceiver")

        oDs = Nothing
        oDa = Nothing

        '---------------------------------------------[Channel]---------------------------------------------------------------------
        strSql = "SELECT * FROM Channel"
        oDa = New OleDbDataAdapter(strSql, sqlConn)
        oDs_Channel = New DataSet
        ' FillSchema copies the column and key metadata into the table, including the ID column
        ' that the ScanTable step later reads from these rows.
        oDa.FillSchema(oDs_Channel, SchemaType.Mapped, "Channel")
        oDa.Fill(oDs_Channel, "Channel")
        oCmb = New OleDbCommandBuilder(oDa)

        'Populate Channel
        For lCnt = 1 To 50
            oRowMain = oDs_Channel.Tables("Channel").NewRow
            ' Because the upper bound is excluded, TransceiverID is 1 to 9, Mode is 0 to 3 and
            ' SelcallType is 0 to 4.
            oRowMain("TransceiverID") = RandomNumber(1, 10)
            ' The random numbers pass through NumberConversion.LongToPackedBcd before they are
            ' stored, rather than being stored as plain integers.
            oRowMain("ChannelNumber") = NumberConversion.LongToPackedBcd(RandomNumber(1000, 9999))
            oRowMain("RXFrequency") = NumberConversion.LongToPackedBcd(RandomNumber(10000, 99999))
            oRowMain("TXFrequency") = NumberConversion.LongToPackedBcd(RandomNumber(10000, 99999))
            oRowMain("Mode") = RandomNumber(0, 4)
            oRowMain("SelcallType") = RandomNumber(0, 5)
            oRowMain("PowerSelect") = RandomBoolean()
            oRowMain("AntennaSelect") = RandomBoolean()
            oRowMain("EmergencyChannel") = RandomBoolean()
            oRowMain("ModeOverride") = RandomBoolean()
            oRowMain("LandMarine") = RandomBoolean()
            oRowMain("PreprogrammedChannel") = RandomBoolean()
            oDs_Channel.Tables("Channel").Rows.Add(oRowMain)
        Next

        ' oDs_Channel is kept after this save because the ScanTable loop picks channel rows out of
        ' it.
        oDa.Update(oDs_Channel, "Channel")

        oDs = Nothing
        oDa = Nothing

        '----------------------------------[TransceiverSettings]------------------------------------------------------------------
        strSql = "SELECT * FROM TransceiverSettings"
        oDa = New OleDbDataAdapter(strSql, sqlConn)
        oDs_Settings = New DataSet
        oDa.FillSchema(oDs_Settings, SchemaType.Mapped, "TransceiverSettings")
        oDa.Fill(oDs_Settings, "TransceiverSettings")
        oCmb = New OleDbCommandBuilder(oDa)

        For lCnt = 1 To 50
            oRowMain = oDs_Settings.Tables("TransceiverSettings").NewRow
            ' The transceiver ID comes from the loop counter, so the settings rows cover IDs 1 to
            ' 50 and are not read back from the saved Transceiver rows.
            oRowMain("TransceiverID") = lCnt
            ' Ranges follow the exclusive upper bound: ScanRate is 0 to 5, ScanDwell and
            ' SelcallPreamble are 0 to 8, ScanResume is 0 to 7, ScheduledCallTime is 0 to 3 and
            ' ClarifyLimit is 0 to 2.
            oRowMain("ScanRate") = RandomNumber(0, 6)
            oRowMain("ScanDwell") = RandomNumber(0, 9)
            oRowMain("ScanResume") = RandomNumber(0, 8)
            oRowMain("SelcallPreamble") = RandomNumber(0, 9)
            oRowMain("ScheduledCallTime") = RandomNumber(0, 4)
            oRowMain("ClarifyLimit") = RandomNumber(0, 3)
            oDs_Settings.Tables("TransceiverSettings").Rows.Add(oRowMain)
        Next

        oDa.Update(oDs_Settings, "TransceiverSettings")

        oDs_Settings = Nothing
        oDa = Nothing

        '----------------------------------[ALE Settings]-----------------------------------------------------------------------
        strSql = "SELECT * FROM ALESettings"
        oDa = New OleDbDataAdapter(strSql, sqlConn)
        oDs_ALE = New DataSet
        oDa.FillSchema(oDs_ALE, SchemaType.Mapped, "ALESettings")
        oDa.Fill(oDs_ALE, "ALESettings")
        oCmb = New OleDbCommandBuilder(oDa)

        'Populate ALE Settings
        For lCnt = 1 To 50
            oRowMain = oDs_ALE.Tables("ALESettings").NewRow
            ' Only TransceiverID is set, and every other column of the new ALE row stays unset.
            oRowMain("TransceiverID") = lCnt
            oDs_ALE.Tables("ALESettings").Rows.Add(oRowMain)
        Next

        oDa.Update(oDs_ALE, "ALESettings")

        oDs_ALE = Nothing
        oDa = Nothing

        '----------------------------------[Possible ScanTable Databases]--------------------------------------------------------
        strSql = "SELECT * FROM ScanTable"
        oDa = New OleDbDataAdapter(strSql, sqlConn)
        oDs = New DataSet
        oDa.FillSchema(oDs, SchemaType.Mapped, "ScanTable")
        oDa.Fill(oDs, "ScanTable")
        oCmb = New OleDbCommandBuilder(oDa)

        'Populate Scan Table
        For lCnt = 1 To 50

            Try
                Dim oRowMain2 As DataRow
                oRowMain = oDs.Tables("ScanTable").NewRow
                ' The row index is 1 to 49 and is never 0. It counts over the Channel table, which
                ' holds both the rows already in the database and the 50 just added. If the table
                ' has fewer rows than the index, the lookup throws and the empty Catch skips that
                ' scan-table entry, so fewer than 50 rows can be added.
                oRowMain2 = oDs_Channel.Tables("Channel").Rows(RandomNumber(1, 50))
                oRowMain("TransceiverID") = oRowMain2("TransceiverID")
                oRowMain("ChannelID") = oRowMain2("ID")
                ' Scan table numbers run from 1 to 8.
                oRowMain("ScanTableNumber") = RandomNumber(1, 9)

                oDs.Tables("ScanTable").Rows.Add(oRowMain)

            Catch
            End Try

        Next

        oDa.Update(oDs, "ScanTable")

        strSql = "SELECT * FROM ScanTableLabel"
        oDa = New OleDbDataAdapter(strSql, sqlConn)
        oDs = New DataSet
        oDa.FillSchema(oDs, SchemaType.Mapped, "ScanTableLabel")
        oDa.Fill(oDs, "ScanTableLabel")
        oCmb = New OleDbCommandBuilder(oDa)

        '-------------------------------[ScanTableLabels]-------------------------------------
        'Populate Scan Table Labels
        For lCnt = 1 To 50
            Try
                ' Each transceiver from 1 to 50 gets labels for scan tables 1 to 8, which is 400
                ' rows in all. An exception stops the rest of that transceiver's labels, but rows
                ' already added stay in the table.
                For i As Integer = 1 To 8
                    oRowMain = oDs.Tables("ScanTableLabel").NewRow
                    oRowMain("TransceiverID") = lCnt
                    oRowMain("ScanTableNumber") = i

                    ' The label index runs from 0 to Length - 1.
                    oRowMain("ScanTableLabel") = m_ScanTableLabel(RandomNumber(0, m_ScanTableLabel.Length))


                    oDs.Tables("ScanTableLabel").Rows.Add(oRowMain)
                Next


            Catch
            End Try

        Next

        oDa.Update(oDs, "ScanTableLabel")


        oDs = Nothing
        oDa = Nothing
        oDs_Channel = Nothing
    End Sub

    ''' <summary>
    ''' Builds length characters from Chr(65) to Chr(85), uppercase A through U, because 86 is
    ''' excluded. A length below 1 adds no characters.
    ''' </summary>
    Private Function RandomString(ByVal length As Integer) As String

        oRndNo = New Random(oRndSd.Next)
        Dim vChar As Char
        Dim sRandString As String = ""
        For i As Integer = 1 To length
            vChar = Chr(oRndNo.Next(65, 86))
            sRandString = sRandString & vChar
        Next
        Return (sRandString)
    End Function

    Private Function RandomNumber(ByVal lower As Integer, ByVal upper As Integer) As Object
        ' Each call makes a fresh Random seeded from oRndSd. The result runs from lower to upper
        ' minus 1; for example, (0, 10) gives 0 to 9.
        oRndNo = New Random(oRndSd.Next)
        Return oRndNo.Next(lower, upper)
    End Function

    Private Function RandomBoolean() As Object
        Dim val As Boolean = False

        ' The Mod result is converted to Boolean implicitly. Odd values 1, 3, 5, 7 and 9 give
        ' True, and even values 0 to 8 give False, so each outcome has five of the ten values.
        If (RandomNumber(0, 10) Mod 2) Then
            val = True
        End If

        Return val
    End Function



End Class
