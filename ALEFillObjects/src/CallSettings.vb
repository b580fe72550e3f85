Option Explicit On

Imports System.Text

''' <summary>
''' Call settings carry a single data byte, the scan list selection.
''' </summary>
Public Class CallSettings
    Implements IFillData

    Const headersize As Integer = 6

    Private m_ScanListSelection As Byte

    Sub New()
        m_ScanListSelection = 0
    End Sub

    Sub New(ByRef Source() As Byte)
        populateWithData(Source)
    End Sub

    ''' <summary>
    ''' The output is one byte and has no header. The value is already limited by the
    ''' ScanListSelection setter.
    ''' </summary>
    Public Function extractData() As Byte() Implements IFillData.extractData

        Dim Buff As New StringBuilder

        'Header
        'skipping header as it contains no information and processing is to some extent common between send and receive.
        'type differences are handled separately

        'Data
        Buff.Append(Chr(ScanListSelection))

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
    ''' Reads only Source(0). An empty array throws IndexOutOfRangeException, and an out-of-range
    ''' byte throws DataConstraintException from the setter.
    ''' </summary>
    Public Sub populateWithData(ByRef Source() As Byte) Implements IFillData.populateWithData
        'header manipulation not necessary
        ScanListSelection = Source(0)
    End Sub

    Public Property ScanListSelection() As Byte
        Get
            Return m_ScanListSelection
        End Get
        Set(ByVal Value As Byte)
            If Value > SharedConstants.Constants.ConstPRESETMAP_NUMBER - 1 Then
                Throw New DataConstraintException("CallSettings.ScanListSelection", Value)
            End If
            m_ScanListSelection = Value
        End Set
    End Property


End Class
