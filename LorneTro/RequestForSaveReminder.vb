''' <summary>
''' Runs one reminder cycle for the current specification. RequestAfter arms the timer to call
''' RequestNow, which shows the reminder only when a specification is set and every check returns
''' True, stopping at the first refusal. Refusing checks may schedule their own retry through this
''' object, which ResetAllChecks hands to each check from Reset and StopTimer. A Later choice, or a
''' SaveAll whose save fails, calls Reset to clear the checks and re-arm for the full reminder
''' interval. A successful save or any other result schedules nothing more. SetReminderInterval
''' needs to run before Reset, which uses that interval.
''' </summary>
Public Class RequestForSaveReminder
    Implements IRequestForSaveReminder

    Private _openReminderChecks As List(Of ICheckBeforeShowingSaveReminder)
    Private _showSaveReminder As IShowSaveReminder
    Private _timer As IIntervalTimer
    Private _reminderInterval As TimerInterval
    Private _specification As DorvaBex.Specification
    Private _saveAll As DorvaBex.ISaveAll

    Public Sub New(showSaveReminder As IShowSaveReminder, openReminderChecks As List(Of ICheckBeforeShowingSaveReminder), timer As IIntervalTimer, saveAll As DorvaBex.ISaveAll)
        _openReminderChecks = openReminderChecks
        _showSaveReminder = showSaveReminder
        _timer = timer
        _saveAll = saveAll
    End Sub

    Public Sub SetReminderInterval(reminderInterval As TimerInterval) Implements IRequestForSaveReminder.SetReminderInterval
        _reminderInterval = reminderInterval
    End Sub

    Public Sub SetSpecification(ByRef specification As DorvaBex.Specification) Implements IRequestForSaveReminder.SetSpecification
        _specification = specification
    End Sub

    Public Sub RequestNow() Implements IRequestForSaveReminder.RequestNow
        If _specification IsNot Nothing AndAlso PassesChecks() Then
            Dim result As IShowSaveReminder.Result = _showSaveReminder.ForSpecification(_specification)

            If result = IShowSaveReminder.Result.SaveAll Then
                Dim saveSuccessful = _saveAll.SaveSpecification(_specification)
                If saveSuccessful = False Then
                    Reset()
                End If
            ElseIf result = IShowSaveReminder.Result.Later Then
                Reset()
            End If
        End If
    End Sub

    Public Sub RequestAfter(interval As TimerInterval) Implements IRequestForSaveReminder.RequestAfter
        _timer.AfterInterval(interval, AddressOf RequestNow)
    End Sub

    Public Sub Reset() Implements IRequestForSaveReminder.Reset
        ResetAllChecks()
        RequestAfter(_reminderInterval)
    End Sub

    Public Sub StopTimer() Implements IRequestForSaveReminder.StopTimer
        ResetAllChecks()
        _timer.StopTimer()
    End Sub

    Public Function IsForSpec(specification As DorvaBex.Specification) As Object Implements IRequestForSaveReminder.IsForSpec
        Return specification.Equals(_specification)
    End Function

    Private Sub ResetAllChecks()
        For Each item As ICheckBeforeShowingSaveReminder In _openReminderChecks
            item.Reset(Me)
        Next
    End Sub

    Private Function PassesChecks() As Boolean
        For Each item As ICheckBeforeShowingSaveReminder In _openReminderChecks
            Dim shouldMessageShow As Boolean = item.ShouldMessageShow()
            If shouldMessageShow = False Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
