Imports System.IO
Imports System.Xml
Imports DorvaBex
Imports ElteNex
Imports ElteNex.UI
Imports DevComponents.DotNetBar

''' <summary>
''' What the editor's other files use and none of them holds: its event delegates and enums, the
''' page loading (InitalizeEditor), the refresh, the scroll calls the host makes, the relays of
''' the page's calls and the joins of the events of its managers, menus and controls.
''' </summary>
Partial Public Class ucSpecificationEditor

#Region "Delegates"
    ''' <summary>
    ''' Signatures for the events the editor raises to its host. Most pass the sender as Object, but
    ''' RemoveSystemClauseEventHandler types it as ucSpecificationEditor. ShowGuidance receives
    ''' Guid.Empty whenever the selection has no entity that parses as a GUID.
    ''' </summary>
    Public Delegate Sub ShowGuidanceEventHandler(ByVal sender As Object, ByVal strGuidanceID As String, ByVal objEntityID As Guid)
    Public Delegate Sub SystemUpdatedEventHandler(ByVal sender As Object, ByVal objSystem As SystemEntity)
    Public Delegate Sub SystemDeletedEventHandler(ByVal sender As Object, ByVal objSystem As SystemEntity)
    Public Delegate Sub RemoveSystemClauseEventHandler(ByVal sender As ucSpecificationEditor, ByVal objSystem As SystemEntity)
    Public Delegate Sub WorkSectionDeletedEventHandler(ByVal sender As Object, ByVal objWorkSection As ClassificationItem)
    Public Delegate Sub ScheduleDeletedEventHandler(ByVal sender As Object, ByVal objSchedule As Schedule)
    Public Delegate Sub ScheduleUpdatedEventHandler(ByVal sender As Object, ByVal objSchedule As Schedule)
    ''' <summary>
    ''' There is no sender here. In m_objUI_ScrollToEntityInAnotherEditor the first argument is the
    ''' looked-up entity's own EntityID, and the second is that same entity.
    ''' </summary>
    Public Delegate Sub ScrollToEntityInAnotherEditorEventHandler(ByVal objParentSystemID As Guid, ByVal objEntity As Entity)
    Public Delegate Sub ShowScheduleEventHandler(ByVal objSchedule As Schedule)
    Public Delegate Sub HandleShowBrokenLinkReportEventHandler()
    Public Delegate Sub AddNewTypeEventHandler(ByVal objClassificationItem As ClassificationItem)
    ''' <summary>
    ''' Besides the current selection, this carries the clauses suggested by the online service and
    ''' the system ID the new clause is to go under.
    ''' </summary>
    Public Delegate Sub AddNewClauseEventHandler(ByVal sender As Object, ByVal objSelectedEntity As Entity, ByVal objSelectedKeyword As Keyword, ByVal objSuggestedClauses() As QUAVOVEXOnlineService.EntityClassificationItem, ByVal objParentSystemID As Guid)
    Public Delegate Sub AddNewPrelimClauseEventHandler(ByVal sender As Object, ByVal objClassificationItem As ClassificationItem, ByVal objSelectedEntity As Entity)
    Public Delegate Sub DuplicateExistingPrelimClauseEventHandler(ByVal sender As Object, ByVal objClassificationItem As ClassificationItem, ByVal objSelectedEntity As Entity)
    Public Delegate Sub AddUserGuidanceNoteEventHandler(ByVal sender As Object, ByVal objParentObject As QUAVOVEXSpecObject)
    Public Delegate Sub HandleSuperBoxSelectionsEventHandler(ByVal sender As Object, ByVal objSuperBoxResults As QUAVOVEXSuperBoxResultEventArgs)
    Public Delegate Sub HandleEditOfficeValueClickEventHandler(ByVal sender As Object, ByVal objKeyword As Keyword)
    Public Delegate Sub HandleAsClauseClickEventHandler(ByVal sender As Object, ByVal objKeyword As Keyword, ByVal objParentSystemID As Guid)
    Public Delegate Sub HandleCustomManufacturerClickEventHandler(ByVal sender As Object, ByVal objKeyword As Keyword)
    Public Delegate Sub ShowContractorsChoiceReportEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ShowDocumentsAndDrawingsReportEventHandler(ByVal sender As Object, ByVal e As EventArgs)
#End Region

#Region "Enums"
    ''' <summary>The kind of page element that the OM manager adds to the page.</summary>
    Public Enum ElementTypes
        ''' <summary>
        ''' m_objOM_AddItem passes this value unchanged from the OM manager's AddItem event to
        ''' _uiManager.AddItem.
        ''' </summary>
        Entity
        ClassificationItem
    End Enum
#End Region

#Region "Fields"
    ' The editor's state: its mode and item, the page's selection, the toolbar and menu commands.
    Private m_EditorType As EditorTypes
    Private m_EditorInit As Boolean = False
    ''' <summary>
    ''' This is set by InitalizeEditor before any manager is built for the job.
    ''' </summary>
    Private _specification As Specification
    Private m_objSystem As SystemEntity
    Private m_objSchedule As Schedule
    Private m_objClassificationItem As ClassificationItem
    Private m_lstSystemEntityIDs As New List(Of Guid)

    ''' <summary>
    ''' The object fields and the string fields below are set by different handlers. The strings
    ''' hold the IDs the page sent, which need not be GUIDs (keyword IDs may start with
    ''' "ClsSchedule" or "PEntsVal"). CurrentlySelectedType reads only the strings and the two
    ''' flags.
    ''' </summary>
    Private m_objSelectedEntity As Entity
    Private m_objSelectedKeyword As Keyword
    Private m_objSelectedClassificationItem As ClassificationItem
    ''' <summary>
    ''' An empty string means nothing of that kind is selected. This is why the heading handlers
    ''' reset these fields to String.Empty rather than Nothing.
    ''' </summary>
    Private m_selectedEntityGUID As String = String.Empty
    Private m_selectedKeywordGUID As String = String.Empty
    Private m_selectedClassificationNotation As String = String.Empty
    Private m_bClassificationItemKeywordSelected As Boolean = False
    Private m_bHeadingSelected As Boolean = False

    ''' <summary>
    ''' These are pending scroll targets, stored as GUID strings while the page is still loading. An
    ''' empty string means no target is waiting. ScrollToKeyword writes both fields, while
    ''' ScrollToEntity writes only the entity field.
    ''' </summary>
    Private m_strScrolltoEntityWhenReady As String = String.Empty
    Private m_strScrolltoKeywordWhenReady As String = String.Empty
    ''' <summary>
    ''' This is cleared on every ShowToolTip call and set to "Validate" only for "validateAction|"
    ''' tooltips.
    ''' </summary>
    Private _ToolTipHelpOveride As String = String.Empty

    ''' <summary>
    ''' These cache the formatting state that the page last reported. m_objUI_FormatChange keeps
    ''' them equal to the Checked state of the matching toolbar commands.
    ''' </summary>
    Private m_bBold As Boolean
    Private m_bItalic As Boolean
    Private m_bUnderline As Boolean
    Private m_bStrikethrough As Boolean
    Private m_bSubscript As Boolean
    Private m_bSuperscript As Boolean
    Private m_bEditableField As Boolean
    Private m_intZoom As Integer = 100

    ''' <summary>
    ''' Every command stays Nothing until InitalizeEditor creates the toolbar and menu commands. The
    ''' Enter, Leave and Disposed handlers test m_objBoldCommand alone to tell whether the editor
    ''' was ever opened on an item.
    ''' </summary>
    Private m_objAddToOfficeMasterWSCommand As Command
    Private m_objBoldCommand As Command
    Private m_objClassificationItemKeywordsAddIdentifierCommand As Command
    Private m_objClassificationItemKeywordsCommand As Command
    Private m_objCopyCommand As Command
    Private m_objCutCommand As Command
    Private m_objDuplicateClauseCommand As Command
    Private m_objInsertHyperlinkCommand As Command
    Private m_objInsertSymbolAccuteAccentedSmallECommand As Command
    Private m_objInsertSymbolCapitalAlphaCommand As Command
    Private m_objInsertSymbolCapitalBetaCommand As Command
    Private m_objInsertSymbolCapitalChiCommand As Command
    Private m_objInsertSymbolCapitalDeltaCommand As Command
    Private m_objInsertSymbolCapitalLambdaCommand As Command
    Private m_objInsertSymbolCapitalOmegaCommand As Command
    Private m_objInsertSymbolCapitalPsiCommand As Command
    Private m_objInsertSymbolCapitalSigmaCommand As Command
    Private m_objInsertSymbolCommand As Command
    Private m_objInsertSymbolCopyrightCommand As Command
    Private m_objInsertSymbolCubedCommand As Command
    Private m_objInsertSymbolDegreeCommand As Command
    Private m_objInsertSymbolDivideCommand As Command
    Private m_objInsertSymbolEmDashCommand As Command
    Private m_objInsertSymbolGraveAccentedCapitalECommand As Command
    Private m_objInsertSymbolGraveAccentedSmallECommand As Command
    Private m_objInsertSymbolGreaterThanOrEqualToCommand As Command
    Private m_objInsertSymbolHalfCommand As Command
    Private m_objInsertSymbolLessThanOrEqualToCommand As Command
    Private m_objInsertSymbolMuCommand As Command
    Private m_objInsertSymbolNotCommand As Command
    Private m_objInsertSymbolPiCommand As Command
    Private m_objInsertSymbolPlusOrMinusCommand As Command
    Private m_objInsertSymbolPowerOfOneCommand As Command
    Private m_objInsertSymbolQuarterCommand As Command
    Private m_objInsertSymbolRaisedDotCommand As Command
    Private m_objInsertSymbolRegisteredCommand As Command
    Private m_objInsertSymbolSmallAlphaCommand As Command
    Private m_objInsertSymbolSmallBetaCommand As Command
    Private m_objInsertSymbolSmallChiCommand As Command
    Private m_objInsertSymbolSmallDeltaCommand As Command
    Private m_objInsertSymbolSmallLambdaCommand As Command
    Private m_objInsertSymbolSmallOmegaCommand As Command
    Private m_objInsertSymbolSmallPsiCommand As Command
    Private m_objInsertSymbolSmallSigmaCommand As Command
    Private m_objInsertSymbolSquaredCommand As Command
    Private m_objInsertSymbolThreeQuartersCommand As Command
    Private m_objInsertSymbolTrademarkCommand As Command
    Private m_objItalicCommand As Command
    Private m_objPasteCommand As Command
    Private m_objScheduleKeywordsAddUniKeywordCommand As Command
    Private m_objScheduleParkClauseCommand As Command
    Private m_objScheduleTransposeCommand As Command
    Private m_objScheduleUnParkClauseCommand As Command
    Private m_objSpellCheckCommand As Command
    Private m_objStrikethroughCommand As Command
    Private m_objSubscriptCommand As Command
    Private m_objSuperscriptCommand As Command
    Private m_objToggleClauseNumbersCommand As Command
    Private m_objToggleHiddenKeywordsCommand As Command
    Private m_objToggleInfoColumnCommand As Command
    Private m_objUnderlineCommand As Command
    Private m_objValidateAcceptAllChangesCommand As Command
    Private m_objValidateAcceptAllChangesRibbonCommand As Command
    Private m_objValidateAcceptAllRefDocChangesCommand As Command
    Private m_objValidateAcceptAndMoveNextCommand As Command
    Private m_objValidateAcceptAndMoveNextRibbonCommand As Command
    Private m_objValidateAcceptChangeCommand As Command
    Private m_objValidateAcceptChangeRibbonCommand As Command
    Private m_objValidateAcceptRibbonCommand As Command
    Private m_objValidateHideUpdatesCommand As Command
    Private m_objValidateNextRibbonCommand As Command
    Private m_objValidateOMFeedbackOfficeMasterCommand As Command
    Private m_objValidateOMFeedbackQUAVOVEXCommand As Command
    Private m_objValidateOMOpenEditorCommand As Command
    Private m_objValidatePreviousRibbonCommand As Command
    Private m_objValidateRejectAndMoveNextCommand As Command
    Private m_objValidateRejectAndMoveNextRibbonCommand As Command
    Private m_objValidateRejectChangeCommand As Command
    Private m_objValidateRejectChangeRibbonCommand As Command
    Private m_objValidateRejectRibbonCommand As Command
    Private m_objValidateShowReportCommand As Command
    Private m_objValidateSuppressUpdatesCommand As Command
#End Region

#Region "Loading the page"
    ''' <summary>
    ''' Builds the editor for the item its Initialize… call stored: the super box and super panel
    ''' managers, the toolbar and menu commands, and the editor page, whose DocumentCompleted
    ''' loads the item's page XML into it.
    ''' </summary>
    Private Sub InitalizeEditor(ByVal objSpec As Specification)
        ' This is the page template from the resources. Its placeholder tokens are replaced below
        ' before the page is loaded.
        Dim strEditorHTML As String = My.Resources.SpecEditor

        _specification = objSpec

        ' The managers are built for this job and owned by this editor.
        m_objSuperBoxManager = New QUAVOVEXSuperBoxManager(m_objLicenceInfo, objSpec.SaveReminderManager)
        ' The super panel manager receives this editor as well as the job.
        m_objSuperPanelManager = New QUAVOVEXSuperPanelManager(objSpec, Me)
        ' The page shares the job's SaveReminderManager with the super box manager built just
        ' above.
        wbEditor.SetSaveReminderManager(objSpec.SaveReminderManager)

        ' The toolbar and the context menus of the editor's mode.
        InitialiseToolbarCommands()
        InitialiseContextMenuCommands()

        ' The Contains check keeps the editor in the ActiveEditors list at most once, even if
        ' InitalizeEditor runs again on the same control. The Disposed handler removes the entry.
        If Not ActiveEditors.GetInstance().SpecificationEditors.Contains(Me) Then ActiveEditors.GetInstance().SpecificationEditors.Add(Me)

        ' Each Replace substitutes every occurrence of its token. A token missing from the
        ' template leaves the text unchanged, so the page would then load without that script or
        ' path.
        strEditorHTML = strEditorHTML.Replace("#RESOURCE_PATH#", clsTranslator.ResourcePath)
        strEditorHTML = strEditorHTML.Replace("#JQUERY#", GeneralUtils.JavaScriptResources.JQuery)
        strEditorHTML = strEditorHTML.Replace("#JQUERY_SCROLL_TO#", GeneralUtils.JavaScriptResources.JQueryScrollTo)
        strEditorHTML = strEditorHTML.Replace("#JQUERY_BLOCK_UI#", GeneralUtils.JavaScriptResources.JQueryBlockUI)

        ' The progress display is shown before the stream is assigned, because loading continues
        ' after this method returns.
        ShowLoadingProgress()
        ' Loading is asynchronous: wbEditor_DocumentCompleted fills the page.
        wbEditor.DocumentStream = New MemoryStream(System.Text.Encoding.Default.GetBytes(strEditorHTML))
    End Sub

    ''' <summary>Asks the host to close and open this editor again on the same item.</summary>
    Private Sub DoRefreshEditor()
        ' Any other editor type, such as Specification, matches no Case and raises nothing. The
        ' host is asked only for the four kinds it can reopen on an item.
        Select Case m_EditorType
            Case EditorTypes.System
                RaiseEvent RefreshSystemEditor(m_objSystem)
            Case EditorTypes.WorkSection
                RaiseEvent RefreshWorksectionEditor(m_objClassificationItem)
            Case EditorTypes.Schedule
                RaiseEvent RefreshScheduleEditor(m_objSchedule)
            Case EditorTypes.Scope
                RaiseEvent RefreshScopeEditor()
        End Select
    End Sub

    ''' <summary>
    ''' A refresh requested by the page takes the same path as DoRefreshEditor's other callers.
    ''' </summary>
    Private Sub m_objUI_RefreshEditor() Handles _uiManager.RefreshEditor
        DoRefreshEditor()
    End Sub

    ''' <summary>
    ''' The system (or preliminaries work section) that the editor's values belong to: the open
    ''' system, the open work section, or the system of the scheduled clause selected in a schedule.
    ''' The scope editor has none.
    ''' </summary>
    Public Function GetCurrentSystemID() As Guid
        ' The first field that is not Nothing wins. If both a system and a work section were set,
        ' the system's EntityID is returned. A work section's ClassificationItemID is returned in
        ' the place of a system ID.
        If m_objSystem IsNot Nothing Then
            Return m_objSystem.EntityID
        ElseIf m_objClassificationItem IsNot Nothing Then
            Return m_objClassificationItem.ClassificationItemID
        ElseIf m_objSchedule IsNot Nothing Then
            Return GetParentSystemIDOfScheduledClause()
        End If
        ' This is reached when no item field is set, as in the scope editor.
        Return Guid.Empty
    End Function

    ''' <summary>Scrolls to a clause; before the page has loaded, the scroll waits for it.</summary>
    Public Function ScrollToEntity(ByVal objEntityID As Guid) As Boolean
        ' Before the page has loaded, the call returns True at once without scrolling. Each call
        ' overwrites the stored target, so only the last request made before loading is kept.
        If Not m_bEditorLoaded Then
            m_strScrolltoEntityWhenReady = objEntityID.ToString()
            Return True
        End If
        wbEditor.Focus()
        ' After loading, the result is whatever the UI manager reports for the scroll.
        Return _uiManager.ScrollToEntity(objEntityID.ToString())
    End Function

    ''' <summary>Scrolls to a clause item of a clause; before the page has loaded, the scroll waits for it.</summary>
    Public Function ScrollToKeyword(ByVal objEntityID As Guid, ByVal objKeywordID As Guid) As Boolean
        If Not m_bEditorLoaded Then
            m_strScrolltoEntityWhenReady = objEntityID.ToString()
            m_strScrolltoKeywordWhenReady = objKeywordID.ToString()
            Return True
        End If
        wbEditor.Focus()
        Return _uiManager.ScrollToKeyword(objEntityID.ToString(), objKeywordID.ToString())
    End Function
#End Region

#Region "Releasing the locks"
    ''' <summary>
    ''' A Nothing item, or no logged-in user, makes this a no-op. Any exception from Checkin is
    ''' rethrown wrapped, with the work section's ID in the message and the original as the inner
    ''' exception.
    ''' </summary>
    Public Sub UnCheckoutClassificationItem(ByVal objClassificationItem As ClassificationItem)
        Try
            If objClassificationItem IsNot Nothing AndAlso Not String.IsNullOrEmpty(UserUtility.LoggedInUserID) Then
                objClassificationItem.Checkin()
            End If
        Catch ex As Exception
            Throw New Exception("Error unchecking out work section " & objClassificationItem.ClassificationItemID.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This keeps the same rules as UnCheckoutClassificationItem, but for a schedule, whose ID goes
    ''' into the message.
    ''' </summary>
    Public Sub UnCheckoutSchedule(ByVal objSchedule As Schedule)
        Try
            If objSchedule IsNot Nothing AndAlso Not String.IsNullOrEmpty(UserUtility.LoggedInUserID) Then
                objSchedule.Checkin()
            End If
        Catch ex As Exception
            Throw New Exception("Error unchecking out schedule " & objSchedule.ScheduleID.ToString, ex)
        End Try
    End Sub

    ''' <summary>Checks in the systems that the scope editor showed and this user and machine hold.</summary>
    Public Sub UnCheckoutSystemsFromScopeEditor(ByVal objSpecification As Specification, ByVal lstSystemEntityIDs As List(Of Guid))
        ' A Nothing specification or list returns without doing anything. IDs that are not found,
        ' or that are not systems, fall out at the TryCast. Only locks held by this user on this
        ' machine are released, so the same user's lock taken on another machine is left alone.
        If objSpecification Is Nothing OrElse lstSystemEntityIDs Is Nothing Then Exit Sub
        For Each objID As Guid In lstSystemEntityIDs
            Dim objSystem As SystemEntity = TryCast(objSpecification.GetEntityByID(objID), SystemEntity)
            If objSystem IsNot Nothing AndAlso objSystem.CheckedOutUserId = UserUtility.LoggedInUserID AndAlso
               objSystem.CheckedOutMachine = Environment.MachineName Then
                UnCheckoutSystem(objSystem)
            End If
        Next
    End Sub
#End Region

#Region "Page calls relayed to the host"
    ''' <summary>
    ''' The editor does not answer these page requests itself. It raises them to the host with
    ''' itself as the sender.
    ''' </summary>
    Private Sub m_objUI_GetOriginalKeywordName(ByVal objKeywordID As Guid) Handles _uiManager.GetOriginalKeywordName
        RaiseEvent GetOriginalKeywordName(Me, objKeywordID)
    End Sub

    Private Sub m_objUI_GetOriginalClauseName(ByVal objEntityID As Guid) Handles _uiManager.GetOriginalClauseName
        RaiseEvent GetOrignalClauseName(Me, objEntityID)
    End Sub
#End Region

#Region "The control's own events"
    ''' <summary>
    ''' This runs from MyBase.Dispose in the Dispose override below.
    ''' </summary>
    Private Sub ucSpecificationEditor_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        ' The commands (made by InitalizeEditor) are cleaned up while the managers are still there.
        If m_objBoldCommand IsNot Nothing Then
            CleanupToolbarCommands()
            CleanUpContextMenuCommands()
        End If
        ' After this the host's list no longer reaches the editor, even if the managers below fail
        ' to dispose.
        ActiveEditors.GetInstance().SpecificationEditors.Remove(Me)

        ' Setting the fields to Nothing lets late handlers detect a disposed editor. For example,
        ' m_objUI_EditorItemUpdated exits when _uiManager is Nothing after its DoEvents call.
        If m_objOM IsNot Nothing Then
            m_objOM.Dispose()
            m_objOM = Nothing
        End If
        If _uiManager IsNot Nothing Then
            _uiManager.Dispose()
            _uiManager = Nothing
        End If
        ' The super box and super panel managers are only released here; no Dispose is called on
        ' them.
        m_objSuperBoxManager = Nothing
        m_objSuperPanelManager = Nothing
    End Sub

    ''' <summary>
    ''' Leave sets the ribbon's validate items to None. Enter restores them from
    ''' m_enmValidateActionType, which Leave does not change.
    ''' </summary>
    Private Sub ucSpecificationEditor_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
        ' The ribbon's validate items follow the item selected in this editor again.
        If m_objBoldCommand Is Nothing Then Exit Sub ' not opened on an item yet
        UpdateValidateRibbonItems(m_enmValidateActionType)
    End Sub

    Private Sub ucSpecificationEditor_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave
        ' Formatting, clipboard and validate commands do not act on an editor without focus.
        If m_objBoldCommand Is Nothing Then Exit Sub ' not opened on an item yet
        ' The three updates switch off the formatting, clipboard and validate items. The cached
        ' flags and the stored validate state stay as they are, so Enter can restore the ribbon.
        UpdateFormattingItems(False)
        UpdateCutCopyPaste(False)
        UpdateValidateRibbonItems(ValidateActionAcceptType.None)
    End Sub
#End Region

#Region "Designer"
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the designer components
        ' throws. Since the base call raises Disposed, ucSpecificationEditor_Disposed runs after
        ' the components are gone.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

End Class
