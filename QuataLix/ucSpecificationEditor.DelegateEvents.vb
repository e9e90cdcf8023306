' Declares the public events of this user control, each typed by its own delegate, so that a host
' can subscribe to them with Handles or AddHandler.
Imports DevComponents.DotNetBar
Imports DorvaBex.DBHelper
Imports ElteNex.UI
Imports DorvaBex
Imports ElteNex
Imports ElteNex.Misc
Imports JalriVik.UI


Partial Public Class ucSpecificationEditor
    Inherits UserControl
    Implements IEditorToolbar

    ''' <summary>
    ''' Each handler's signature comes from its named delegate type, so changing a delegate's
    ''' parameters breaks every subscriber to that event.
    ''' </summary>
    Public Event ShowGuidance As ShowGuidanceEventHandler
    Public Event SystemUpdated As SystemUpdatedEventHandler
    Public Event SystemDeleted As SystemDeletedEventHandler
    Public Event RemoveSystemClause As RemoveSystemClauseEventHandler
    Public Event WorkSectionDeleted As WorkSectionDeletedEventHandler
    Public Event ScheduleDeleted As ScheduleDeletedEventHandler
    Public Event ScheduleUpdated As ScheduleUpdatedEventHandler

    ''' <summary>
    ''' In Visual Basic, RaiseEvent does nothing when an event has no handler attached, so a host
    ''' may leave any of these unsubscribed.
    ''' </summary>
    Public Event ScrollToEntityInAnotherEditor As ScrollToEntityInAnotherEditorEventHandler
    Public Event ShowSchedule As ShowScheduleEventHandler
    Public Event HandleShowBrokenLinkReport As HandleShowBrokenLinkReportEventHandler

    Public Event AddNewType As AddNewTypeEventHandler
    Public Event AddNewClause As AddNewClauseEventHandler
    Public Event AddNewPrelimClause As AddNewPrelimClauseEventHandler
    Public Event DuplicateExistingPrelimClause As DuplicateExistingPrelimClauseEventHandler
    Public Event AddUserGuidanceNote As AddUserGuidanceNoteEventHandler

End Class
