''' <summary>
''' Delays the save reminder until the user has been idle for a set interval. RegisterActivity
''' stamps the current time, and the constructor calls it so the idle clock starts at creation.
''' ShouldMessageShow measures the time since that stamp and, when it is shorter than required,
''' returns False and asks the stored IRequestForSaveReminder to retry after exactly the remainder;
''' for example 5 s required and 2 s idle schedules a retry in 3 s. Reset supplies that request
''' object.
''' </summary>
Public Class CheckForRecentActivityBeforeSaveReminder
    Implements ICheckBeforeShowingSaveReminder

    Private _lastActivity As DateTime
    Private _lastActivityInterval As TimerInterval
    Private _requestForSaveReminder As IRequestForSaveReminder

    Public Sub New(lastActivityInterval As TimerInterval)
        _lastActivityInterval = lastActivityInterval
        RegisterActivity()
    End Sub

    Public Function ShouldMessageShow() As Boolean Implements ICheckBeforeShowingSaveReminder.ShouldMessageShow
        Dim intervalSinceLastActivity As TimerInterval = GetIntervalSinceLastAcivity()
        Dim isEnoughTimeElapsed As Boolean = intervalSinceLastActivity.Interval >= _lastActivityInterval.Interval
        If isEnoughTimeElapsed = False Then
            Dim timeRemaining As TimerInterval = _lastActivityInterval.TimeRemainingAfter(intervalSinceLastActivity)
            _requestForSaveReminder.RequestAfter(timeRemaining)
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub Reset(requestForSaveReminder As IRequestForSaveReminder) Implements ICheckBeforeShowingSaveReminder.Reset
        _requestForSaveReminder = requestForSaveReminder
    End Sub

    Public Sub RegisterActivity()
        _lastActivity = DateTime.Now
    End Sub

    Private Function GetIntervalSinceLastAcivity() As TimerInterval
        Return TimerInterval.InSeconds((DateTime.Now - _lastActivity).TotalSeconds)
    End Function
End Class
