' Runs one pending action once after a delay, raising it on the main form's thread through the
' timer's SynchronizingObject.
Imports System.Timers

Public Class IntervalTimer
    Implements IIntervalTimer

    Private _timer As System.Timers.Timer
    Private _actionToPerform As Action

    Public Sub New(mainForm As Form)
        _timer = New System.Timers.Timer()
        _timer.Enabled = True
        _timer.SynchronizingObject = mainForm
        AddHandler _timer.Elapsed, AddressOf Tick
    End Sub

    Public Sub AfterInterval(interval As TimerInterval, actionToPerform As Action) Implements IIntervalTimer.AfterInterval
        ' Stopping first restarts the countdown, so a new request replaces any pending delay and
        ' action instead of queueing.
        _timer.Stop()
        _timer.Interval = interval.Interval
        _actionToPerform = actionToPerform
        _timer.Start()
    End Sub

    Public Sub StopTimer() Implements IIntervalTimer.StopTimer
        _timer.Stop()
    End Sub

    Private Sub Tick(sender As Object, e As ElapsedEventArgs)
        ' Stopping here makes each request fire once, since System.Timers.Timer repeats by
        ' default.
        _timer.Stop()
        If _actionToPerform IsNot Nothing Then
            _actionToPerform.Invoke()
        End If
    End Sub
End Class
