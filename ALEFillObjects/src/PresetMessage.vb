' Holds one preset message, an index plus up to 90 characters of text, and converts it to and from
' a length-prefixed byte layout. extractData writes the index byte, a length byte and one byte per
' character, and populateWithData reads the same layout back. Both constructors and
' populateWithData assign through the Index and Text setters, so every path into the object is
' validated and a bad value throws DataConstraintException.
Option Explicit On

Imports SharedConstants
Imports System.Text

Public Class PresetMessage
    Implements IFillData

    Private Const headersize As Integer = 6

    Private m_Index As Byte
    Private m_Text As String

    Public Sub New()
        MyBase.New()
        Index = 0
        Text = ""
    End Sub

    Public Sub New(ByRef Source As Byte())
        MyBase.New()
        populateWithData(Source)
    End Sub

    Public Function extractData() As Byte() Implements IFillData.extractData
        Dim sb As New Text.StringBuilder
        Dim count As Integer = 0
        Dim textlength As Byte
        Dim strArr As String
        Dim arrRet As Byte()

        ' The Text setter caps length at 90, so the count always fits in one byte.
        textlength = CByte(Text.Length)

        ' For Index 3 and Text "HI" the result is 3, 2, 72, 73.
        sb.Append(Chr(Index))
        sb.Append(Chr(textlength))
        While count < textlength
            sb.Append(Mid(Text, count + 1, 1))
            count += 1
        End While

        strArr = sb.ToString()
        ReDim arrRet(strArr.Length - 1)

        For count = 0 To strArr.Length - 1
            arrRet(count) = CByte(Asc(Mid(strArr, count + 1, 1)))
        Next count

        Return arrRet
    End Function

    Public Sub populateWithData(ByRef Source As Byte()) Implements IFillData.populateWithData
        Dim count As Integer = 0
        Dim strCollector As New Text.StringBuilder

        Index = Source(0)
        ' Source(1) gives the character count and the characters start at Source(2), so Source
        ' must hold at least 2 + Source(1) bytes or the read runs past its end.
        While count < CInt(Source(1))
            strCollector.Append(Chr(Source(2 + count)))
            count += 1
        End While

        If strCollector.Length = 0 Then 'endless loop errors can be produced if PresetMessage.Text = ""
            Text = ""
        Else
            ' The Text setter checks the received string again for length and characters.
            Text = strCollector.ToString()
        End If
    End Sub

    Public Property Index() As Byte
        Get
            Return m_Index
        End Get
        Set(ByVal Value As Byte)
            If Value < 0 Or Value > (ConstMESSAGE_SLOT_PRESETS + ConstMESSAGE_PRESET_NUMBER - 1) Then
                Dim exp As New DataConstraintException("PresetMessage.Index", Value)
                Throw exp
            End If
            m_Index = Value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return m_Text
        End Get

        Set(ByVal Value As String)
            If Value.Length > 90 Then
                Throw New DataConstraintException("PresetMessage.Text", Value)
            End If

            For i As Integer = 1 To Value.Length
                If (DataConstraintsUtility.MemberOfExpanded64ASCIISubset(CChar(Mid(Value, i, 1))) = False) Then
                    Throw New DataConstraintException("PresetMessage.Text", Value)
                End If
            Next i

            m_Text = Value
        End Set
    End Property

End Class
