' Loads one transceiver channel as a read-only object through CSLA's DataPortal. GetChannel puts
' the channel ID and connection string into a private Criteria. The DataPortal passes that
' Criteria to DataPortal_Fetch, which runs one parameterized OleDb query and copies the row's
' columns into the private fields behind the read-only properties. Identity, equality and hashing
' rest on the database ID alone, so two instances fetched separately for the same row compare
' equal.
Imports System.Data.OleDb
Imports CSLA
Imports CSLA.Data

''' <summary>
''' Represents a channel in a transceiver 
''' </summary>
<Serializable()> _
Public Class Channel
    Inherits ReadOnlyBase

    ''' <summary>
    ''' The Mode, SelcallType and PowerSelect columns hold the integer values of these enums. The
    ''' casts in DataPortal_Fetch do not check them, so a stored integer outside the list becomes an
    ''' unnamed enum value rather than an error.
    ''' </summary>
    Public Enum ModeEnum
        Unknown = -1
        USB = 0
        LSB = 1
        AM = 2
        CW = 3
        AFSK = 4
    End Enum
    Public Enum PowerSelectEnum
        Low = 0
        Medium = 1
        High = 2
    End Enum
    Public Enum SelcallEnum
        Unknown = -1
        None = 0
        International = 1
        CCIR = 2
        OEM1 = 3
        RFDS_Alarm = 4
    End Enum


#Region "Business Rules"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Apart from their default values, these fields change only inside DataPortal_Fetch. The class
    ''' has no setters, so a fetched Channel cannot be altered by callers.
    ''' </summary>
    Private m_ID As Integer
    Private m_TransceiverID As Integer
    Private m_ChannelNumber As Integer
    Private m_RxFreq As Integer
    Private m_TxFreq As Integer
    Private m_Mode As ModeEnum
    Private m_Label As String
    Private m_SelcallType As SelcallEnum
    Private m_TxPower As PowerSelectEnum
    Private m_PreProgrammed As Boolean

    Public ReadOnly Property ID() As Integer
        Get
            Return m_ID
        End Get
    End Property

    Public ReadOnly Property ChannelNumber() As Integer
        Get
            Return m_ChannelNumber
        End Get
    End Property

    Public ReadOnly Property RxFrequency() As Integer
        Get
            Return m_RxFreq
        End Get
    End Property

    Public ReadOnly Property TxFrequency() As Integer
        Get
            Return m_TxFreq
        End Get
    End Property

    Public ReadOnly Property Mode() As ModeEnum
        Get
            Return m_Mode
        End Get
    End Property

    Public ReadOnly Property Label() As String
        Get
            Return m_Label
        End Get
    End Property

    Public ReadOnly Property SelcallType() As SelcallEnum
        Get
            Return m_SelcallType
        End Get
    End Property

    Public ReadOnly Property TxPower() As PowerSelectEnum
        Get
            Return m_TxPower
        End Get
    End Property


    Public ReadOnly Property Preprogrammed() As Boolean
        Get
            Return m_PreProgrammed
        End Get
    End Property

    Public ReadOnly Property TransceiverID() As Integer
        Get
            Return m_TransceiverID
        End Get
    End Property
#End Region

#Region "Constructor"

    ''' <summary>
    ''' This factory is the only public way to obtain a Channel. The DataPortal creates the instance
    ''' and fills it from the row whose ID equals ChannelID.
    ''' </summary>
    Public Shared Function GetChannel(ByVal ChannelID As Integer, _
                                      ByVal ConnectionString As String) As Channel
        Return CType(DataPortal.Fetch(New Criteria(ChannelID, ConnectionString)), Channel)
    End Function

    Private Sub New()   ' require use of factory method 
    End Sub
#End Region

#Region "Equals and GetHashCode"

    ''' <summary>
    ''' Returns the database ID rather than the channel number; for example, ID 42 gives "42".
    ''' ChannelList.ChannelInfo.ToString shows the channel number instead.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return m_ID.ToString

    End Function

    ''' <summary>
    ''' This is an overload, not an override. It compares only IDs and is chosen only when the
    ''' argument is typed as Channel; calls made through Object use the inherited Equals.
    ''' </summary>
    Public Overloads Function Equals(ByVal Channel As Channel) As Boolean

        Return m_ID.Equals(Channel.ID)

    End Function

    ''' <summary>
    ''' Hashes the same ID that Equals compares, so channels that are equal by ID always get equal
    ''' hash codes.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer

        Return m_ID.GetHashCode()

    End Function

#End Region

#Region "Data Access"

    ''' <summary>
    ''' Serializable so the DataPortal can carry it across a process boundary. It is nested in
    ''' Channel so the DataPortal knows which class to create and fetch.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public ChannelID As Integer
        Public ConnectionString As String
        Public Sub New(ByVal ChannelID As Integer, ByVal ConnectionString As String)
            Me.ChannelID = ChannelID
            Me.ConnectionString = ConnectionString
        End Sub
    End Class

    ''' <summary>
    ''' The single ? is an OleDb positional placeholder, bound to the one parameter added in
    ''' DataPortal_Fetch. The order of the SELECT list fixes the ordinals that the reader uses
    ''' below.
    ''' </summary>
    Private Const SQL_SELECT_CHANNEL As String = _
        "SELECT c.ID, c.TransceiverID, c.ChannelNumber, c.RXFrequency, c.TXFrequency, " & _
               "c.Mode, c.SelcallType, c.PowerSelect, " & _
               "c.PreprogrammedChannel " & _
        "FROM Channel AS c " & _
        "WHERE c.ID = ? ;"

    Protected Overrides Sub DataPortal_Fetch(ByVal Criteria As Object)
        Dim crit As Criteria = CType(Criteria, Criteria)
        Dim conn As New OleDbConnection(crit.ConnectionString)
        conn.Open()
        Try
            Dim cmd As New OleDbCommand
            With cmd
                .Connection = conn
                .CommandType = CommandType.Text
                .CommandText = SQL_SELECT_CHANNEL
                ' With CommandType.Text, OleDb ignores the parameter name and binds by position,
                ' so this value fills the only ? in the query.
                .Parameters.Add("[ChannelID]", crit.ChannelID)
                ' SafeDataReader returns default values, such as 0 or False, for NULL columns
                ' instead of throwing.
                Dim dr As New SafeDataReader(.ExecuteReader)
                Try
                    dr.Read()
                    With dr
                        ' Ordinals 0 to 8 follow the SELECT list, so reordering the query means
                        ' changing these indexes as well.
                        m_ID = .GetInt32(0)
                        m_TransceiverID = .GetInt32(1)
                        m_ChannelNumber = .GetInt32(2)
                        m_RxFreq = .GetInt32(3)
                        m_TxFreq = .GetInt32(4)
                        m_Mode = CType(.GetInt32(5), ModeEnum)
                        m_SelcallType = CType(.GetInt32(6), SelcallEnum)
                        m_TxPower = CType(.GetInt32(7), PowerSelectEnum)
                        m_PreProgrammed = .GetBoolean(8)

                    End With
                Finally
                    ' The reader is closed here, before the connection is closed in the outer
                    ' Finally, so both are released even when a Get call throws.
                    dr.Close()
                End Try
            End With
        Finally
            conn.Close()
        End Try

    End Sub

#End Region

End Class
