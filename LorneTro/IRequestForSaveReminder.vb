' Contract for scheduling save reminders for a specification: set the interval and target, request
' now or after an interval, reset or stop, and test which specification it serves.
Imports DorvaBex

Public Interface IRequestForSaveReminder

    Sub SetReminderInterval(reminderInterval As TimerInterval)

    Sub SetSpecification(ByRef specification As Specification)

    Sub RequestNow()

    Sub RequestAfter(interval As TimerInterval)

    Sub Reset()

    Sub StopTimer()

    Function IsForSpec(specification As Specification) As Object
End Interface
