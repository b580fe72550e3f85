' Holds one preset map: a Byte index, an alias of up to 15 characters and 100 Boolean flags
' reached through a default indexer. The constructor fills the object by handing its byte array to
' populateWithData. Every setter here checks its value and throws DataConstraintException on
' failure, which leaves the stored value unchanged.
Option Explicit On

Imports SharedConstants

Partial Public Class PresetMap
    Implements IFillData

    Private Const headersize As Integer = 6

    Private m_Index As Byte
    Private m_PresetMapAlias As String
    ''' <summary>
    ''' Declared with upper bound 99, so it holds 100 flags at indices 0 through 99.
    ''' </summary>
    Private m_Matrix(99) As Boolean

    Public Sub New(ByRef Source As Byte())
        MyBase.New()
        populateWithData(Source)
    End Sub

    Public Property Index() As Byte
        Get
            Return m_Index
        End Get
        Set(ByVal Value As Byte)
            ' Valid indexes are 0 through 99, and Byte already rules out negatives.
            If Value > 99 Then
                Dim exp As New DataConstraintException("PresetMap.Index", Value)
                Throw exp
            End If
            m_Index = Value
        End Set
    End Property

    Public Property PresetMapAlias() As String
        Get
            Return m_PresetMapAlias
        End Get
        Set(ByVal Value As String)
            If Value.Length > 15 Then
                Throw New DataConstraintException("PresetMap.PresetMapAlias", Value)
            End If

            ' Length is checked before the characters. Mid is 1-based, so the loop runs 1 to
            ' Length, and an empty alias passes both checks.
            For I As Integer = 1 To Value.Length
                If (DataConstraintsUtility.MemberOfBasic38ASCIISubset(CChar(Mid(Value, I, 1))) = False) Then
                    Throw New DataConstraintException("PresetMap.PresetMapAlias", Value)
                End If
            Next I

            m_PresetMapAlias = Value
        End Set
    End Property

    ''' <summary>
    ''' Default makes map(i) shorthand for map.Matrix(i), and both accessors throw when i exceeds
    ''' ConstPRESET_NUMBER - 1.
    ''' </summary>
    Default Public Property Matrix(ByVal i As Byte) As Boolean
        Get
            If i > ConstPRESET_NUMBER - 1 Then
                Dim exp As New DataConstraintException("Matrix", i)
                i = CByte(exp.DataValue)
                Throw exp
            End If
            Return m_Matrix(i)
        End Get

        Set(ByVal Value As Boolean)
            If i > ConstPRESET_NUMBER - 1 Then
                Dim exp As New DataConstraintException("PresetMap.Matrix", i)
                i = CByte(exp.DataValue)
                Throw exp
            End If
            m_Matrix(i) = Value
        End Set
    End Property

End Class
