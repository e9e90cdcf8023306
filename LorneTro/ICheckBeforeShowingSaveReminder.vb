''' <summary>
''' Contract for deciding whether a save reminder should show, and for resetting that check against
''' a reminder requester.
''' </summary>
Public Interface ICheckBeforeShowingSaveReminder

    Function ShouldMessageShow() As Boolean
    Sub Reset(requestForSaveReminder As IRequestForSaveReminder)
End Interface
