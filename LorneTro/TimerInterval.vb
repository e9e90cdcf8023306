''' <summary>
''' Holds a span as whole milliseconds that never change after construction, built only through
''' InSeconds or InMinutes, which round with CInt; InSeconds(1.5) holds 1500 and InMinutes(2) holds
''' 120000. TimeRemainingAfter subtracts another span and clamps at zero, so 5000 minus 7000 gives
''' 0.
''' </summary>
Public Class TimerInterval
    Private _intervalInMilliseconds As Integer

    Public Shared Function InSeconds(seconds As Double) As TimerInterval
        Return New TimerInterval(CInt(seconds * 1000.0))
    End Function

    Public Shared Function InMinutes(minutes As Double) As TimerInterval
        Return New TimerInterval(CInt(minutes * 60 * 1000))
    End Function

    Private Sub New(intervalInMilliseconds As Integer)
        _intervalInMilliseconds = intervalInMilliseconds
    End Sub

    Public Function TimeRemainingAfter(intervalToRemove As TimerInterval) As TimerInterval
        Dim remainingMilliseconds As Integer = _intervalInMilliseconds - intervalToRemove.Interval
        If remainingMilliseconds < 0 Then
            remainingMilliseconds = 0
        End If

        Return New TimerInterval(remainingMilliseconds)
    End Function

    Public ReadOnly Property Interval As Integer
        Get
            Return _intervalInMilliseconds
        End Get
    End Property
End Class
