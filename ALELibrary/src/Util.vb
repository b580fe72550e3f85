' Converts between seconds past midnight and an hours, minutes and seconds triple; both
' constructors reset an out-of-range minute or second part to zero.
Option Strict On

Imports System.Math

Public Class Util

    Public Class Time
        Public Hours As Integer
        Public Minutes As Integer
        Public Seconds As Integer
        Private MinutesPerHour As Integer = 60
        Private SecondsPerMinute As Integer = 60
        ''' <summary>
        ''' Field initializers run in declaration order before any constructor body, so this is 3600
        ''' by the time the constructors use it.
        ''' </summary>
        Private SecondsPerHour As Integer = SecondsPerMinute * MinutesPerHour
        ''' <summary>
        ''' The longest sounding interval; a next sound time lies below it.
        ''' </summary>
        Public Const SecondsInADay As Integer = 24 * 60 * 60

        ''' <summary>
        ''' E.g. 3725 gives 1, 2, 5. Integer division truncates toward zero, so a negative input
        ''' such as -30 ends as 0, 0, 0 after the checks.
        ''' </summary>
        Public Sub New(ByVal SecondsPastMidnight As Integer)
            Hours = SecondsPastMidnight \ SecondsPerHour
            Minutes = (SecondsPastMidnight - Hours * SecondsPerHour) \ SecondsPerMinute
            Seconds = SecondsPastMidnight - Hours * SecondsPerHour - Minutes * SecondsPerMinute

            If Minutes < 0 Or Minutes > MinutesPerHour Then
                Minutes = 0
            End If
            If Seconds < 0 Or Seconds > SecondsPerMinute Then
                Seconds = 0
            End If
        End Sub
        ''' <summary>
        ''' Hours are kept as given; (1, 75, 10) becomes 1:00:10 because 75 fails the check.
        ''' </summary>
        Public Sub New(ByVal Hours As Integer, ByVal Minutes As Integer, ByVal Seconds As Integer)

            If Minutes < 0 Or Minutes > MinutesPerHour Then
                Minutes = 0
            End If
            If Seconds < 0 Or Seconds > SecondsPerMinute Then
                Seconds = 0
            End If
            Me.Hours = Hours
            Me.Minutes = Minutes
            Me.Seconds = Seconds
        End Sub
        ''' <summary>
        ''' Inverse of the first constructor: 1, 2, 5 gives 3725.
        ''' </summary>
        Public Function ToSecondsPastMidnight() As Integer
            Dim secp As Integer = 0

            secp += Hours * SecondsPerHour
            secp += Minutes * SecondsPerMinute
            secp += Seconds
            Return secp
        End Function
    End Class
End Class
