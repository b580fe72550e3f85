Imports SharedConstants
Imports System.Text

''' <summary>
''' Preset map record of 116 bytes: index, 15-byte alias padded with zero bytes (as in
''' NetworkTable), then one byte per channel preset, 1 where the preset is in the map and 0
''' where it is not.
''' </summary>
Partial Public Class PresetMap

    Public Sub New()
        MyBase.New()
        ' Defaults go through the setters, as for the other records; the matrix starts empty.
        Index = 0
        PresetMapAlias = ""
    End Sub

    Public Function extractData() As Byte() Implements IFillData.extractData

        Dim Buff As New StringBuilder

        'Header
        'skipping header as it contains no information and processing is to some extent common between send and receive.
        'type differences are handled separately

        'Data
        Buff.Append(Chr(Index))
        For i As Integer = 0 To 14
            If i < PresetMapAlias.Length Then
                Buff.Append(Mid(PresetMapAlias, i + 1, 1))
            Else
                Buff.Append(Chr(0))
            End If
        Next i
        For i As Byte = 0 To CByte(ConstPRESET_NUMBER - 1)
            If Matrix(i) Then
                Buff.Append(Chr(1))
            Else
                Buff.Append(Chr(0))
            End If
        Next i

        'Build System.String
        Dim tmpString As String
        tmpString = Buff.ToString

        'Extract Array
        Dim ByteArray() As Byte
        ReDim ByteArray(tmpString.Length - 1)
        For i As Integer = 0 To tmpString.Length - 1
            ByteArray(i) = Asc(Mid(tmpString, (i + 1), 1))
        Next i

        Return ByteArray
    End Function

    ''' <summary>
    ''' Source needs 16 + ConstPRESET_NUMBER bytes. A nonzero matrix byte puts the preset in the
    ''' map. An index or alias outside the constraints throws DataConstraintException.
    ''' </summary>
    Public Sub populateWithData(ByRef Source As Byte()) Implements IFillData.populateWithData

        'header manipulation not necessary
        Index = Source(0)
        Dim tmpString As New StringBuilder(15)
        For i As Integer = 0 To 14
            If Source(1 + i) = 0 Then Exit For
            tmpString.Append(Chr(Source(1 + i)))
        Next
        PresetMapAlias = tmpString.ToString
        For i As Byte = 0 To CByte(ConstPRESET_NUMBER - 1)
            Matrix(i) = (Source(16 + i) <> 0)
        Next i

    End Sub

End Class
