' Shared GUI helpers: one rebinds a control property to a data source, and the others turn channel
' settings from the library's enumerations, flags and frequencies into display text. Enumeration
' values with no matching case are shown as "Unknown".
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports Tools.Display
Imports ALE.Library.Channel

Friend Module Util
    Public Sub BindField(ByVal control As Control, ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String)
        ' First see if this property is already bound
        Dim b As Binding
        ' The loop walks backwards so that removing a binding doesn't shift the indices still to
        ' be visited. Any existing binding on the property is dropped first because Windows Forms
        ' rejects a second binding to the same property, so calling this again simply replaces the
        ' old binding.
        For i As Integer = control.DataBindings.Count - 1 To 0 Step -1
            b = control.DataBindings.Item(i)
            If b.PropertyName = propertyName Then
                control.DataBindings.Remove(b)
            End If
        Next
        ' Add back
        control.DataBindings.Add(propertyName, dataSource, dataMember)
    End Sub

    Public Function GetChannelMode(ByVal Mode As ModeEnum) As String
        Dim strMode As String = String.Empty
        Select Case Mode
            Case ModeEnum.AFSK
                strMode = "AFSK"
            Case ModeEnum.AM
                strMode = "AM"
            Case ModeEnum.CW
                strMode = "CW"
            Case ModeEnum.LSB
                strMode = "LSB"
            Case ModeEnum.USB
                strMode = "USB"
            Case Else
                strMode = "Unknown"
        End Select

        Return strMode
    End Function

    Public Function GetChannelSelcallType(ByVal SelcallType As SelcallEnum) As String
        Dim strSelcallType As String = String.Empty
        Select Case SelcallType
            Case SelcallEnum.CCIR
                strSelcallType = "CCIR"
            Case SelcallEnum.International
                strSelcallType = "International"
            Case SelcallEnum.None
                strSelcallType = "None"
            Case SelcallEnum.OEM1
                strSelcallType = "OEM1"
            Case SelcallEnum.RFDS_Alarm
                strSelcallType = "RFDS Alarm"
            Case Else
                strSelcallType = "Unknown"
        End Select

        Return strSelcallType
    End Function

    Public Function GetChannelTxPower(ByVal TxPower As PowerSelectEnum) As String
        Dim strTxPower As String = String.Empty
        Select Case TxPower
            Case PowerSelectEnum.High
                strTxPower = "High"
            Case PowerSelectEnum.Medium
                strTxPower = "Medium"
            Case PowerSelectEnum.Low
                strTxPower = "Low"
            Case Else
                strTxPower = "Unknown"
        End Select

        Return strTxPower
    End Function

    Public Function GetChannelPreProgrammed(ByVal PreProgrammed As Boolean) As String
        Dim strPreProgrammed As String = String.Empty
        Dim bitval As Boolean = True

        If PreProgrammed = False Then
            strPreProgrammed = "Yes"
        ElseIf PreProgrammed = bitval Then
            strPreProgrammed = "No"
        End If

        Return strPreProgrammed
    End Function

    Public Function GetChannelFrequency(ByVal Frequency As Integer) As String
        ' Division by 1000 yields a Double, so the thousandths are kept: 7125500 becomes 7125.5
        ' and displays as "7,125.500 kHz", with separators following the current culture.
        Return String.Format("{0:#,###0.000} kHz", Frequency / 1000)
    End Function

End Module
