' Builds the save reminder objects once and keeps the manager in a shared field, so GetInstance
' returns Nothing until Initialise has run.
Imports DorvaBex

Public Class SaveReminderManagerFactory
    Private Shared _instance As ISaveReminderManager

    Public Shared Function GetInstance() As ISaveReminderManager
        Return _instance
    End Function

    Public Shared Sub Initialise(enabled As Boolean, intervalInMins As Double, mainForm As Form, saveAll As ISaveAll)
        Dim timer As IntervalTimer = New IntervalTimer(mainForm)
        Dim showSaveReminder As ShowSaveReminder = New ShowSaveReminder()
        showSaveReminder.Parentform = mainForm
        Dim checkForBlocks As CheckForBlocksBeforeSaveReminder = New CheckForBlocksBeforeSaveReminder()
        Dim checkForOpenModals As CheckForOpenModalsBeforeSaveReminder = New CheckForOpenModalsBeforeSaveReminder()
        Dim checkForRecentActivity As CheckForRecentActivityBeforeSaveReminder = New CheckForRecentActivityBeforeSaveReminder(TimerInterval.InSeconds(5))
        Dim checkIfRightClickMenuIsOpen As CheckForOpenRightClickMenusBeforeSaveReminder = New CheckForOpenRightClickMenusBeforeSaveReminder()
        ' RequestNow evaluates the checks in this order and stops at the first refusal, so later
        ' checks are skipped while an earlier one refuses.
        Dim openReminderChecks As List(Of ICheckBeforeShowingSaveReminder) = New List(Of ICheckBeforeShowingSaveReminder)()
        openReminderChecks.Add(checkForBlocks)
        openReminderChecks.Add(checkForOpenModals)
        openReminderChecks.Add(checkForRecentActivity)
        openReminderChecks.Add(checkIfRightClickMenuIsOpen)
        Dim requestForSaveReminder As New RequestForSaveReminder(showSaveReminder, openReminderChecks, timer, saveAll)
        ' The manager gets the block and activity checks directly, so Block, Unblock and
        ' RegisterActivity reach the same objects held in the list.
        _instance = New SaveReminderManager(requestForSaveReminder, checkForBlocks, checkForRecentActivity, showSaveReminder)
        ' No changes are recorded yet, so an enabled setting only stores the interval here and
        ' arms no timer.
        _instance.UpdateSettings(enabled, intervalInMins)
    End Sub
End Class
