Imports DorvaBex
Imports LorneTro

''' <summary>The save reminder: it comes when a change has waited the interval, not while the program blocks it.</summary>
<Collection("DorvaBex job files")>
Public Class SaveReminderTests
    Inherits JobTestBase

    ''' <summary>The timer the tests run by hand.</summary>
    Private Class ManualTimer
        Implements IIntervalTimer
        ''' <summary>
        ''' Holds the code the manager last scheduled, or Nothing when none is waiting, and the
        ''' tests assert on it.
        ''' </summary>
        Public Pending As Action
        Public LastInterval As Integer
        Public Sub AfterInterval(interval As TimerInterval, code As Action) Implements IIntervalTimer.AfterInterval
            ' Kept in milliseconds, so ten minutes is expected as 10 * 60 * 1000.
            LastInterval = interval.Interval
            Pending = code
        End Sub
        Public Sub StopTimer() Implements IIntervalTimer.StopTimer
            Pending = Nothing
        End Sub
        Public Sub Fire()
            ' Cleared before the call, so code that schedules again leaves its own Pending; Fire
            ' with nothing pending throws.
            Dim code = Pending
            Pending = Nothing
            code.Invoke()
        End Sub
    End Class

    ''' <summary>The user's answer to the reminder.</summary>
    Private Class Answer
        Implements IShowSaveReminder, ISaveAll
        Public Reply As IShowSaveReminder.Result
        Public Shown As New List(Of Specification)
        Public Saved As New List(Of Specification)
        Public Function ForSpecification(specification As Specification) As IShowSaveReminder.Result Implements IShowSaveReminder.ForSpecification
            Shown.Add(specification)
            ' Every showing is recorded and given the Reply the test set.
            Return Reply
        End Function
        Public WriteOnly Property Parentform As Windows.Forms.Form Implements IShowSaveReminder.Parentform
            Set(value As Windows.Forms.Form)
            End Set
        End Property
        ''' <summary>
        ''' Every save is recorded and reported as done.
        ''' </summary>
        Public Function SaveSpecification(specification As Specification) As Boolean Implements ISaveAll.SaveSpecification
            Saved.Add(specification)
            Return True
        End Function
    End Class

    Private ReadOnly _timer As New ManualTimer()
    Private ReadOnly _answer As New Answer()
    ''' <summary>
    ''' The same block check goes both into the request's checks and to the manager.
    ''' </summary>
    Private ReadOnly _blocks As New CheckForBlocksBeforeSaveReminder()
    Private ReadOnly _manager As SaveReminderManager

    Public Sub New()
        Dim activity As New CheckForRecentActivityBeforeSaveReminder(TimerInterval.InSeconds(0))
        ' _answer serves both as the reminder shown and as the saver.
        Dim request As New RequestForSaveReminder(_answer, New List(Of ICheckBeforeShowingSaveReminder) From {_blocks, activity}, _timer, _answer)
        _manager = New SaveReminderManager(request, _blocks, activity, _answer)
    End Sub

    <Fact>
    Public Sub AChangeBringsTheReminderAfterTheIntervalAndSaveAllSavesTheJob()
        Dim spec = NewJob()
        _answer.Reply = IShowSaveReminder.Result.SaveAll
        _manager.UpdateSettings(True, 10)
        _manager.InitialiseForJob(spec)
        ' Opening a job schedules nothing until a change is made.
        Assert.Null(_timer.Pending)

        _manager.ChangesMade(spec)
        Assert.Equal(10 * 60 * 1000, _timer.LastInterval)
        _timer.Fire()

        Assert.Equal({spec}, _answer.Shown)
        Assert.Equal({spec}, _answer.Saved)
        Assert.Null(_timer.Pending)
        spec.Close()
    End Sub

    <Fact>
    Public Sub AReminderDueWhileBlockedComesASecondAfterTheBlockEndsAndLaterAsksAgain()
        Dim spec = NewJob()
        _answer.Reply = IShowSaveReminder.Result.Later
        _manager.UpdateSettings(True, 5)
        _manager.InitialiseForJob(spec)
        _manager.ChangesMade(spec)

        ' While blocked, the due reminder shows nothing and schedules nothing.
        _manager.Block()
        _timer.Fire()
        Assert.Empty(_answer.Shown)
        Assert.Null(_timer.Pending)

        _manager.Unblock()
        ' Unblocking schedules the held reminder one second later.
        Assert.Equal(1000, _timer.LastInterval)
        _timer.Fire()
        Assert.Equal({spec}, _answer.Shown)
        Assert.Empty(_answer.Saved)
        ' A Later reply schedules the full five-minute interval again.
        Assert.Equal(5 * 60 * 1000, _timer.LastInterval)
        spec.Close()
    End Sub

End Class
