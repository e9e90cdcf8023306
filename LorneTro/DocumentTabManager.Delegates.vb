' Declares the delegate types that the rest of DocumentTabManager, which implements INBSUIManager,
' uses as callback signatures. This part holds no events, fields or methods, so it keeps no state
' and needs no call order. Each delegate fixes the parameter list a handler must match to be bound
' with AddressOf.
Imports System.ServiceModel
Imports DevComponents.DotNetBar
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports DorvaBex
Imports System.Collections.Generic
Imports FenneTro
Imports SollaZa
Imports DralaRel
Imports FenviTo
Imports QUAVOVEXLogging.QUAVOVEXLogging
Imports Microsoft.ApplicationInsights
Imports QuadaTix.QuadaTix
Imports SelmeLia
Imports QUAVOVEXSpecificationUtil.SpecificationUtil
Imports DorvaBex.Specification
Imports System.Windows.Media.Media3D
Imports System.Windows

Partial Public Class DocumentTabManager
    Implements INBSUIManager


    ''' <summary>
    ''' System identifiers pass as strings, not Guid, so handlers parse or compare them as text.
    ''' </summary>
    Public Delegate Sub ShowSystemEventHandler(ByVal strSystemID As String)
    ''' <summary>
    ''' The two label IDs are positional strings, so a caller that swaps first and second still
    ''' compiles.
    ''' </summary>
    Public Delegate Sub ShowSystemReportEventHandler(ByVal strSystemID As String, ByVal strFirstLabelID As String, ByVal strSecondLabelID As String)

    Public Delegate Sub ShowOMEditorEventHandler(ByVal strSystemID As String)

    ''' <summary>
    ''' The clause ID comes before the system ID, the reverse of the order used by the system-based
    ''' delegates below.
    ''' </summary>
    Public Delegate Sub ShowClauseEventHandler(ByVal strClauseID As String, ByVal strSystemID As String)

    Public Delegate Sub ShowPrelimReportEventHandler(ByVal strPrelimID As String, ByVal strFirstLabelID As String, ByVal strSecondLabelID As String)

    Public Delegate Sub ShowSelectContractEventHandler(ByVal strContractCode As String)

    ''' <summary>
    ''' This and the other parameterless delegates give the handler no context, so it must read
    ''' whatever it needs from state outside the call.
    ''' </summary>
    Public Delegate Sub TabClosedEventHandler()

    Public Delegate Sub StartOpenDocumentEventHandler()

    ''' <summary>
    ''' The recent document is identified only by its file name string.
    ''' </summary>
    Public Delegate Sub StartOpenRecentDocumentEventHandler(ByVal strFileName As String)

    Public Delegate Sub StartPageNewDocumentEventHandler()

    Public Delegate Sub StartPageNewDocumentViaWizardEventHandler()

    Public Delegate Sub LostConnectionEventHandler()

    ''' <summary>
    ''' Refreshes comparison report for specified report id
    ''' </summary> 
    ''' <param name="strReportID">Report id</param>
    ''' <param name="bIsSystem">Is system report</param>
    ''' <remarks></remarks>
    Public Delegate Sub RefreshComparisonReportEventHandler(ByVal strReportID As String, bIsSystem As Boolean)

    ''' <summary>
    ''' Refreshes summary report for specified report id.
    ''' </summary> 
    ''' <param name="strReportID">Report id.</param>
    ''' <remarks></remarks>
    Public Delegate Sub RefreshSummaryReportEventHandler(ByVal strReportID As String)

    ''' <summary>
    ''' Toggles the enabled state of the guidance add note option.
    ''' </summary>
    ''' <param name="bEnabled">true/false enabled state.</param>
    ''' <remarks></remarks>
    Public Delegate Sub ToggleGuidanceAddNoteEventHandler(ByVal bEnabled As Boolean)

    ''' <summary>
    ''' Handles Add New User Note click event.
    ''' </summary>
    ''' <param name="sender">Sender.</param>
    ''' <param name="objParentObject">Parent object (Clause/work section) of the user note.</param>
    ''' <remarks></remarks>
    Public Delegate Sub AddUserGuidanceNoteEventHandler(ByVal sender As Object, ByVal objParentObject As QUAVOVEXSpecObject)

    ''' <summary>
    ''' Handles event raised when user clicks on Delete User Note
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="objParentObject">Parent object (Clause/work section) of the user note</param>
    ''' <param name="objUserGuidance">UserGuidance to be deleted</param>
    ''' <remarks></remarks>
    Public Delegate Sub DeleteUserGuidanceNoteEventHandler(ByVal sender As Object, ByVal objParentObject As QUAVOVEXSpecObject, ByVal objUserGuidance As DorvaBex.UserGuidance)

    ''' <summary>
    ''' Handles Edit User Note click event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="objParentObject">Parent object (clause/work section) of note</param>
    ''' <param name="objUserGuidance"></param>
    ''' <remarks></remarks>
    Public Delegate Sub EditUserGuidanceNoteEventHandler(ByVal sender As Object, ByVal objParentObject As QUAVOVEXSpecObject, ByVal objUserGuidance As DorvaBex.UserGuidance)

    ''' <summary>
    ''' This signature matches the duplicate delegate below exactly, yet the two remain distinct
    ''' types. An instance of one cannot be assigned to the other without creating a new delegate,
    ''' though one method can be bound to both.
    ''' </summary>
    Public Delegate Sub AddNewClauseWorkSectionEventHandler(ByVal sender As Object, ByVal objWorkSection As ClassificationItem, ByVal objSelectedEntity As Entity)

    Public Delegate Sub DuplicateClauseWorkSectionEventHandler(ByVal sender As Object, ByVal objWorkSection As ClassificationItem, ByVal objSelectedEntity As Entity)

    ''' <summary>
    ''' The parent system is passed as a Guid value type, so it can never be Nothing. A caller
    ''' passing Nothing delivers Guid.Empty instead.
    ''' </summary>
    Public Delegate Sub HandleAsClauseClickEventHandler(ByVal sender As Object, ByVal objKeyword As Keyword, ByVal objParentSystemID As Guid)

    Public Delegate Sub EditCustomManufacturerEventHandler(ByVal sender As Object, ByVal objKeyword As Keyword, ByVal objManufacturer As Manufacturer)

    Public Delegate Sub HandleCustomManufacturerEventHandler(ByVal sender As Object, ByVal objKeyword As Keyword)

    Public Delegate Sub HandleEditOfficeValueClickEventHandler(ByVal sender As Object, ByVal objKeyword As Keyword)

    ''' <summary>
    ''' The results arrive in a custom event args object rather than as separate parameters.
    ''' </summary>
    Public Delegate Sub HandleSuperBoxResultsEventHandler(ByVal sender As Object, ByVal objSuperBoxResults As QUAVOVEXSuperBoxResultEventArgs)

    ''' <summary>
    ''' The IDs come as an array, which may be Nothing or empty, and the handler must allow for
    ''' both.
    ''' </summary>
    Public Delegate Sub RefreshSystemNodesEventHandler(ByVal SystemEntityIDs As Guid())

    Public Delegate Sub RefreshProjectNavigatorEventHandler()

    Public Delegate Sub DisplayGuidanceEventHandler(ByVal strGuidanceNotation As String, ByVal objEntityID As Guid, ByVal bIsOfficeMasterEditor As Boolean)

    ''' <summary>
    ''' Specification is ByRef, so a handler may replace the caller's Specification with a new
    ''' object. If the caller passes an expression that is not a variable or property, that
    ''' replacement is lost.
    ''' </summary>
    Public Delegate Sub AddEntityToOfficeMasterEventHandler(ByRef specification As DorvaBex.Specification, ByVal entityId As System.Guid, ByVal parentSystemId As Guid)

    ''' <summary>
    ''' Suggested clauses arrive as an array that can be Nothing, alongside the selected entity and
    ''' keyword objects.
    ''' </summary>
    Public Delegate Sub AddNewClauseEventHandler(ByVal sender As Object, ByVal objSelectedEntity As Entity, ByVal objSelectedKeyword As Keyword, ByVal objSuggestedClauses() As EntityClassificationItem, ByVal objParentSystemID As Guid)

    ''' <summary>
    ''' The clause is identified by a navigator node tag rather than by an entity or ID.
    ''' </summary>
    Public Delegate Sub AddNewTypeEventHandler(ByVal sender As Object, ByVal objClauseNode As QUAVOVEXNavigatorNodeTag)

    Public Delegate Sub OnValidateShowReportEventHandler(ByVal sender As Object)

    ''' <summary>
    ''' The reject, reject-and-move-next, accept and accept-and-move-next delegates share this exact
    ''' parameter list. The selected entity and keyword IDs are Guids, so a missing selection
    ''' reaches the handler as Guid.Empty.
    ''' </summary>
    Public Delegate Sub OnValidateRejectChangeEventHandler(ByVal sender As Object, ByVal spec As DorvaBex.Specification, ByVal selectedEntityID As Guid, ByVal selectedKeywordID As Guid)

    Public Delegate Sub OnValidateRejectAndMoveNextEventHandler(ByVal sender As Object, ByVal spec As DorvaBex.Specification, ByVal selectedEntityID As Guid, ByVal selectedKeywordID As Guid)

    Public Delegate Sub OnValidateAcceptChangeEventHandler(ByVal sender As Object, ByVal spec As DorvaBex.Specification, ByVal selectedEntityID As Guid, ByVal selectedKeywordID As Guid)

    Public Delegate Sub OnValidateAcceptAndMoveNextEventHandler(ByVal sender As Object, ByVal spec As DorvaBex.Specification, ByVal selectedEntityID As Guid, ByVal selectedKeywordID As Guid)

    ''' <summary>
    ''' The accept-all, suppress, unsuppress, hide and unhide delegates carry only the sender, so
    ''' any scope for the action must come from elsewhere.
    ''' </summary>
    Public Delegate Sub OnValidateAcceptAllEventHandler(ByVal sender As Object)

    Public Delegate Sub OnValidateAcceptAllRefDocChangesEventHandler(ByVal sender As Object)

    Public Delegate Sub OnValidateSuppressUpdatesEventHandler(ByVal sender As Object)

    Public Delegate Sub OnValidateUnSuppressUpdatesEventHandler(ByVal sender As Object)

    Public Delegate Sub OnValidateHideUpdatesEventHandler(ByVal sender As Object)

    Public Delegate Sub OnValidateUnHideUpdatesEventHandler(ByVal sender As Object)

    ''' <summary>
    ''' The eight parameters are positional, with three adjacent Booleans that are easy to swap. The
    ''' entity ID is typed String here, unlike the Guid entity IDs in other delegates, so callers
    ''' convert before invoking.
    ''' </summary>
    Public Delegate Sub DisplayQUAVOVEXPlusEventHandler(ByVal objEntityID As String, ByVal strGuidanceID As String, ByVal strManufacturerName As String, ByVal strProductName As String, ByVal enmSelectedEntityType As Entity.enumEntityType, ByVal boolHasManufacturerClauseItem As Boolean, ByVal IsReadOnlyMode As Boolean, ByVal boolForceTab As Boolean)

    ''' <summary>
    ''' This and the next two delegates use the standard (sender, EventArgs) shape, so existing
    ''' Click-style handlers match them directly.
    ''' </summary>
    Public Delegate Sub DisplaySpecialValueReportEventHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Public Delegate Sub DisplayContractorsChoiceReportEventHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Public Delegate Sub DisplayDocumentsAndDrawingsReportEventHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Public Delegate Sub DisableQUAVOVEXPlusAddProductEventHandler()

    Public Delegate Sub OfficeMasterEditorClosingEventHandler()

    ''' <summary>
    ''' The source ID, office master ID and notation are three positional strings that must be
    ''' passed in that order.
    ''' </summary>
    Public Delegate Sub OnDownloadCurrentClausePreviewEventHandler(ByVal sender As System.Object, ByVal strQUAVOVEXSourceID As String, ByVal strOfficeMasterID As String, ByVal strNotation As String)

    Public Delegate Sub HandleShowBrokenLinkReportEventHandler()

    ''' <summary>
    ''' Shows the QUAVOVEX+ page for particular manufacturer
    ''' </summary>
    ''' <param name="strManufacturerId">ID of the manufacturer</param>
    ''' <remarks></remarks>
    Public Delegate Sub ShowQUAVOVEXPlusManufacturerPageEventHandler(ByVal strManufacturerId As String)

    ''' <summary>
    ''' The parameter is named entityIDs, but its type is List(Of Entity), so it carries entity
    ''' objects, and the list may be Nothing.
    ''' </summary>
    Public Delegate Sub RefreshNavigatorNodeTitlesEventHandler(ByVal entityIDs As List(Of Entity))

    ''' <summary>
    ''' The delegate targets one system by Guid, so a refresh for several systems needs one
    ''' invocation per ID.
    ''' </summary>
    Public Delegate Sub RefreshValidateActionsInUIForSystemEventHandler(ByVal systemID As Guid)

    ''' <summary>
    ''' The handler receives the SystemEntity object itself rather than its ID.
    ''' </summary>
    Public Delegate Sub RemoveSystemClauseEventHandler(ByVal systemEntity As SystemEntity)

End Class
