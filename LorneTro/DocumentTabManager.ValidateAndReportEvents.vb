' Declares the public events through which the tab manager tells subscribers about validation
' decisions, report and display requests, Office Master editor closing and connection loss; each
' event's arguments come from its own delegate type, and nothing in this part raises them.
Partial Public Class DocumentTabManager
    Implements INBSUIManager, IDisposable

#Region "Events"

    Public Event ShowSystemReport As ShowSystemReportEventHandler
    Public Event ShowPrelimReport As ShowPrelimReportEventHandler
    ''' <summary>
    ''' Accept and reject each have a single-change event and a move-to-next event, so a subscriber
    ''' picks the behaviour by which event it handles.
    ''' </summary>
    Public Event OnValidateAcceptAndMoveNext As OnValidateAcceptAndMoveNextEventHandler
    Public Event OnValidateAcceptChange As OnValidateAcceptChangeEventHandler
    Public Event OnValidateAcceptAll As OnValidateAcceptAllEventHandler
    Public Event OnValidateAcceptAllRefDocChanges As OnValidateAcceptAllRefDocChangesEventHandler
    Public Event OnValidateRejectAndMoveNext As OnValidateRejectAndMoveNextEventHandler
    Public Event OnValidateRejectChange As OnValidateRejectChangeEventHandler
    Public Event OnValidateShowReport As OnValidateShowReportEventHandler
    ''' <summary>
    ''' Hide and suppress each have an Un- counterpart declared as a separate event, so handlers for
    ''' restoring updates are wired on their own.
    ''' </summary>
    Public Event OnValidateHideUpdates As OnValidateHideUpdatesEventHandler
    Public Event OnValidateSuppressUpdates As OnValidateSuppressUpdatesEventHandler
    Public Event OnValidateUnHideUpdates As OnValidateUnHideUpdatesEventHandler
    Public Event OnValidateUnSuppressUpdates As OnValidateUnSuppressUpdatesEventHandler
    Public Event ShowSystem As ShowSystemEventHandler
    Public Event ShowClause As ShowClauseEventHandler
    Public Event OnDownloadCurrentClausePreview As OnDownloadCurrentClausePreviewEventHandler
    Public Event ShowOMEditor As ShowOMEditorEventHandler
    Public Event OfficeMasterEditorClosing As OfficeMasterEditorClosingEventHandler
    Public Event LostConnection As LostConnectionEventHandler
    Public Event HandleShowBrokenLinkReport As HandleShowBrokenLinkReportEventHandler
#End Region

End Class
