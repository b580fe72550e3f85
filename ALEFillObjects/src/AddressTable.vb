' Holds one address-table entry: index, alias, address, type, two time values, a preset map and a
' 20-slot network map. Every setter checks its value and throws DataConstraintException when the
' value is out of range. The byte-array constructor passes the array to populateWithData from the
' IFillData contract and does nothing else. Alias and address share one rule: at most 15
' characters, each from DataConstraintsUtility's Basic38 set.
Option Explicit On


Partial Public Class AddressTable
    Implements IFillData

    Const headersize As Integer = 6

    Private m_Index As Byte
    Private m_AddressAlias As String
    Private m_Address As String
    Private m_Type As e_Type
    Private m_TuneTime As Integer
    Private m_WaitForReplyTime As Integer
    Private m_PresetMap As Byte               'not used in the ALE400L version
    ''' <summary>
    ''' Twenty entries, indexes 0 through 19, read and written through the default NetworkMap
    ''' property.
    ''' </summary>
    Private m_NetworkMap(19) As Byte

    Sub New(ByRef Source() As Byte)
        populateWithData(Source)
    End Sub

    ''' <summary>
    ''' Members start at 1, so zero is not a valid type and the Type setter rejects it. Zero is also
    ''' the field's value before Type is assigned.
    ''' </summary>
    Enum e_Type As Byte 'This makes implicit casting between e_type and Byte illegal, which will produce a bit more robust code
        Self = 1
        Other = 2
        Undefined = 3
    End Enum

    Public Property Index() As Byte
        Get
            Return m_Index
        End Get
        Set(ByVal Value As Byte)
            ' Accepts 0 through ConstALELIST_NUMBER - 1. A Byte cannot be negative, so only the
            ' upper bound needs checking.
            If Value > SharedConstants.Constants.ConstALELIST_NUMBER - 1 Then
                Throw New DataConstraintException("AddressTable.Index", Value)
            End If
            m_Index = Value
        End Set
    End Property

    Public Property AddressAlias() As String
        Get
            Return m_AddressAlias
        End Get
        Set(ByVal Value As String)

            'validate character number
            If Value.Length > 15 Then
                Throw New DataConstraintException("AddressTable.AddressAlias", Value)
            End If

            'validate character set
            For i As Integer = 1 To Value.Length
                ' Each character must be a digit or lie between '?' and 'Z', which means '?', '@'
                ' or a capital letter. An empty string passes both checks and is stored. Value
                ' must not be Nothing, because Value.Length is read first.
                If Not DataConstraintsUtility.MemberOfBasic38ASCIISubset(Mid(Value, i, 1)) Then
                    Throw New DataConstraintException("AddressTable.AddressAlias", Value)
                End If
            Next i

            m_AddressAlias = Value
        End Set
    End Property

    Public Property Address() As String
        Get
            Return m_Address
        End Get
        Set(ByVal Value As String)

            'validate character number
            If Value.Length > 15 Then
                Throw New DataConstraintException("AddressTable.Address", Value)
            End If

            'validate character set
            For i As Integer = 1 To Value.Length
                ' Same rule as AddressAlias: for example 'ABC12' is stored, while 'abc' fails on
                ' its first lower-case letter.
                If Not DataConstraintsUtility.MemberOfBasic38ASCIISubset(Mid(Value, i, 1)) Then
                    Throw New DataConstraintException("AddressTable.Address", Value)
                End If
            Next i

            m_Address = Value
        End Set
    End Property

    Public Property Type() As AddressTable.e_Type
        Get
            Return m_Type
        End Get
        Set(ByVal Value As AddressTable.e_Type)

            Select Case Value
                ' Casting any other number to e_Type compiles, so this explicit list is what keeps
                ' values outside 1..3 out of m_Type.
                Case e_Type.Self, e_Type.Other, e_Type.Undefined
                    'fine
                Case Else
                    Throw New DataConstraintException("AddressTable.Type", Value)
            End Select
            m_Type = Value
        End Set
    End Property

    Public Property TuneTime() As Integer
        Get
            Return m_TuneTime
        End Get
        Set(ByVal Value As Integer)
            ' Range 0..10000 inclusive; both ends are allowed.
            If (Value < 0) Or (Value > 10000) Then
                Throw New DataConstraintException("AddressTable.TuneTime", Value)
            End If
            m_TuneTime = Value
        End Set
    End Property

    Public Property WaitForReplyTime() As Integer
        Get
            Return m_WaitForReplyTime
        End Get
        Set(ByVal Value As Integer)
            ' Range 0..20000 inclusive, twice the TuneTime ceiling.
            If (Value < 0) Or (Value > 20000) Then
                Throw New DataConstraintException("AddressTable.WaitForReplyTime", Value)
            End If
            m_WaitForReplyTime = Value
        End Set
    End Property

    Public Property PresetMap() As Byte
        Get
            Return m_PresetMap
        End Get
        Set(ByVal Value As Byte)
            ' A Byte is never negative, so the upper bound ConstPRESETMAP_NUMBER - 1 is the check
            ' that matters.
            If (Value < 0) Or (Value > SharedConstants.Constants.ConstPRESETMAP_NUMBER - 1) Then
                Throw New DataConstraintException("AddressTable.PresetMap", Value)
            End If
            m_PresetMap = Value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so indexing an instance directly, as in table(3), reads or writes this
    ''' map.
    ''' </summary>
    Default Public Property NetworkMap(ByVal i As Byte) As Byte
        Get
            ' Out-of-range indexes are reported as DataConstraintException instead of the array's
            ' own IndexOutOfRangeException.
            If (i < 0) Or (i > 19) Then
                Throw New DataConstraintException("AddressTable.NetworkMap", i)
            End If
            Return m_NetworkMap(i)
        End Get
        Set(ByVal Value As Byte)
            If i > 19 Then
                Throw New DataConstraintException("AddressTable.NetworkMap", i)
            End If
            ' Every entry fits in four bits, so 16 or more is rejected. The message names the
            ' slot, for example AddressTable.NetworkMap(7).
            If Value > 15 Then 'allowed values are 0 through 15
                Throw New DataConstraintException("AddressTable.NetworkMap(" & i & ")", Value)
            End If
            m_NetworkMap(i) = Value
        End Set
    End Property

End Class
