''' <summary>
''' Turns application events into reminder scheduling for one specification at a time. ChangesMade
''' re-arms the reminder only on the first change after a save, and only when enabled and the change
''' is for the specification passed to InitialiseForJob; later changes just keep _areThereChanges
''' True. AllChangesSaved stops the timer for that specification and clears the flag, so the next
''' change starts a fresh full interval. UpdateSettings stores the interval, then re-arms when there
''' are unsaved changes or stops the timer when disabled. Disable stops the timer and clears the
''' specification, so RequestNow shows nothing.
''' </summary>
Public Class SaveReminderManager
    Implements DorvaBex.ISaveReminderManager

    Private _showSaveReminder As IShowSaveReminder
    Private _requestForSaveReminder As IRequestForSaveReminder
    Private _checkForBlocks As CheckForBlocksBeforeSaveReminder
    Private _checkForRecentActivity As CheckForRecentActivityBeforeSaveReminder
    Private _areThereChanges As Boolean = False
    Private _enabled As Boolean

    Public Sub New(requestForSaveReminder As RequestForSaveReminder, checkForBlocks As CheckForBlocksBeforeSaveReminder, checkForRecentActivity As CheckForRecentActivityBeforeSaveReminder, showSaveReminder As IShowSaveReminder)
        _requestForSaveReminder = requestForSaveReminder
        _checkForBlocks = checkForBlocks
        _checkForRecentActivity = checkForRecentActivity
        _showSaveReminder = showSaveReminder
    End Sub

    Public Sub InitialiseForJob(ByRef specification As DorvaBex.Specification) Implements DorvaBex.ISaveReminderManager.InitialiseForJob
        _requestForSaveReminder.SetSpecification(specification)
    End Sub

    Public Sub Disable() Implements DorvaBex.ISaveReminderManager.Disable
        _requestForSaveReminder.StopTimer()
        _requestForSaveReminder.SetSpecification(Nothing)
    End Sub

    Public Sub UpdateSettings(enabled As Boolean, intervalInMins As Double) Implements DorvaBex.ISaveReminderManager.UpdateSettings
        _enabled = enabled
        _requestForSaveReminder.SetReminderInterval(TimerInterval.InMinutes(intervalInMins))
        If _enabled Then
            If _areThereChanges Then
                _requestForSaveReminder.Reset()
            End If
        Else
            _requestForSaveReminder.StopTimer()
        End If
    End Sub

    Public Sub ChangesMade(specificationChanged As DorvaBex.Specification) Implements DorvaBex.ISaveReminderManager.ChangesMade
        If _areThereChanges = False Then
            If _enabled = True AndAlso _requestForSaveReminder.IsForSpec(specificationChanged) Then
                _requestForSaveReminder.Reset()
            End If
            _areThereChanges = True
        End If
    End Sub

    Public Sub AllChangesSaved(specificationChanged As DorvaBex.Specification) Implements DorvaBex.ISaveReminderManager.AllChangesSaved
        If _enabled = True AndAlso _requestForSaveReminder.IsForSpec(specificationChanged) Then
            _requestForSaveReminder.StopTimer()
        End If
        _areThereChanges = False
    End Sub

    Public Sub RegisterActivity() Implements DorvaBex.ISaveReminderManager.RegisterActivity
        _checkForRecentActivity.RegisterActivity()
    End Sub

    Public Sub Block() Implements DorvaBex.ISaveReminderManager.Block
        _checkForBlocks.BlockSaveReminder()
    End Sub

    Public Sub Unblock() Implements DorvaBex.ISaveReminderManager.Unblock
        _checkForBlocks.UnBlockSaveReminder()
    End Sub
End Class
