Imports DorvaBex
Imports ElteNex.Enums.modEnum
Imports SelmeLia

''' <summary>The standard messages about the job's own items (DorvaBex) and other users' checkouts (SelmeLia).</summary>
Partial Public Class QUAVOVEXGenericMessageBox

    ''' <summary>
    ''' Builds the "edited by" text. With no checkout record it returns "another user". When
    ''' LastModified has no value it returns the user alone. Otherwise it returns the user followed
    ''' by "(since ...)" with the time in the current culture's short date and time ("g") format.
    ''' </summary>
    Private Shared Function CheckedOutBy(ByVal objCheckout As ICheckoutItem) As String
        If objCheckout Is Nothing Then Return "another user"
        If objCheckout.LastModified.HasValue Then Return String.Format("{0} (since {1:g})", objCheckout.User, objCheckout.LastModified.Value)
        Return objCheckout.User
    End Function

    ''' <summary>
    ''' Refresh returns Yes. Cancel returns No, and so does closing the box without a button,
    ''' because the last button's value is the close choice. With objEntity Nothing the text starts
    ''' "This item". A parent title appends " in " and that title, so 'Door' with parent Walls reads
    ''' "'Door' has been changed by another user in Walls".
    ''' </summary>
    Public Shared Function ShowNavigatorRefreshRequired(ByVal objEntity As Entity, Optional ByVal enmAction As PostRemoveAction = PostRemoveAction.OpenSystem, Optional ByVal strParentTitle As String = Nothing) As QUAVOVEXDialogResult
        Dim strTitle As String = If(objEntity Is Nothing, "This item", String.Format("'{0}'", objEntity.Title))
        ' With the default action OpenSystem, ActionText yields "open system", so the sub-message
        ' ends "before you can open system. Refresh it now?".
        Return Ask(String.Format("{0} has been changed by another user{1}", strTitle, If(String.IsNullOrEmpty(strParentTitle), "", " in " & strParentTitle)),
                   String.Format("The project navigator must be refreshed before you can {0}. Refresh it now?", ActionText(enmAction)),
                   SystemIcons.Information, "Refresh required", {ButtonPair("Refresh", QUAVOVEXDialogResult.Yes), ButtonPair("Cancel", QUAVOVEXDialogResult.No)})
    End Function

    ''' <summary>
    ''' The box has a single OK button, so it always returns OK and this Sub discards the result.
    ''' objSchedule.Title is read, so the schedule must be given.
    ''' </summary>
    Public Shared Sub ShowScheduleCheckedOutToAnotherUser(ByVal objSchedule As Schedule, ByVal objCheckout As ICheckoutItem)
        Ask(String.Format("'{0}' is being edited by {1}", objSchedule.Title, CheckedOutBy(objCheckout)),
            "You can change this schedule when the other user has finished with it.",
            SystemIcons.Warning, "Schedule in use", {ButtonPair("OK", QUAVOVEXDialogResult.OK)})
    End Sub

    ''' <summary>
    ''' Same pattern as the schedule message. objSystem's Title is shown, and CheckedOutBy supplies
    ''' the user part even when objCheckout is Nothing.
    ''' </summary>
    Public Shared Sub ShowSystemCheckedOutToAnotherUser(ByVal objSystem As Entity, ByVal objCheckout As ICheckoutItem)
        Ask(String.Format("'{0}' is being edited by {1}", objSystem.Title, CheckedOutBy(objCheckout)),
            "You can change this system when the other user has finished with it.",
            SystemIcons.Warning, "System in use", {ButtonPair("OK", QUAVOVEXDialogResult.OK)})
    End Sub

    ''' <summary>
    ''' intCount is shown as given. For example, 2 and 'Roof' read "2 clause(s) of 'Roof' are in a
    ''' schedule that is being edited by …".
    ''' </summary>
    Public Shared Sub ShowSystemChildClausesCheckedOutBySchedule(ByVal strSystemTitle As String, ByVal intCount As Integer, ByVal objScheduleCheckout As ICheckoutItem)
        Ask(String.Format("{0} clause(s) of '{1}' are in a schedule that is being edited by {2}", intCount, strSystemTitle, CheckedOutBy(objScheduleCheckout)),
            "You can change this system when the other user has finished with the schedule.",
            SystemIcons.Warning, "System in use", {ButtonPair("OK", QUAVOVEXDialogResult.OK)})
    End Sub

    ''' <summary>
    ''' Go on returns Yes. Cancel returns No, and so does closing the box. The action name is turned
    ''' into lower-case words by ActionText and placed after "You can't".
    ''' </summary>
    Public Shared Function ShowSectionCheckedOutToAnotherUser(ByVal objSection As ClassificationItem, ByVal objCheckout As ICheckoutItem, ByVal enmAction As PostRemoveAction) As QUAVOVEXDialogResult
        Return Ask(String.Format("'{0}' is being edited by {1}", objSection.Title, CheckedOutBy(objCheckout)),
                   String.Format("You can't {0} it until the other user has finished. Go on without it?", ActionText(enmAction)),
                   SystemIcons.Warning, "Section in use", {ButtonPair("Go on", QUAVOVEXDialogResult.Yes), ButtonPair("Cancel", QUAVOVEXDialogResult.No)})
    End Function

End Class
