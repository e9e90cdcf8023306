' Closes editor tabs, saves pending changes and discards open tabs for the document dock bar. Each
' close routine unhooks the manager's handlers from a hosted editor control and then releases it
' from its DockContainerItem. Save and DiscardAll share the _saveDialogResult field: Save stores
' each outcome there and returns it early while it holds Cancel, and DiscardAll reads it after
' Discard to learn whether the discard stopped. Save sends work either to a single-document save
' for one dirty editor or to a save of all documents.
Imports DevComponents
Imports System.Linq
Imports System.Windows.Forms
Imports System.Windows.Threading

Imports ElteNex.Enums.modEnum
Imports ElteNex.DockContainerItemExtensionMethods
Imports ElteNex.FileExtensionOperability
Imports ElteNex.modConstants
Imports ElteNex.modFunctions
Imports ElteNex.modMethods
Imports ElteNex.Options
Imports DorvaBex.Data
Imports QuataLix
Imports SyvoNo
Imports QUAVOVEXSpecificationMisc.RTBFunctions
Imports FenneTro
Imports DralaRel
Imports DralaRel.Reporting
Imports LorneRen
Imports FenviTo
Imports ServiceMessages.Enums
Imports ServiceMessages.MessageBank

Imports SelmeLia

Partial Public Class DocumentTabManager
    Implements INBSUIManager, IDisposable

#Region " Data Specific Properties "

#End Region 'Data Specific Properties

#Region "Dock Tabs"

    ''' <summary>
    ''' Shuts down a generic editor hosted in the given dock item; the Guid picks which
    ''' editor-type-specific refresh handler is unhooked in addition to the common ones.
    ''' </summary>
    Private Sub CloseGenericEditor(dockContainerItem As DevComponents.DotNetBar.DockContainerItem, editorGuid As Guid)
        Dim objEditor As ucGenericEditor = DirectCast(dockContainerItem.Control, ucGenericEditor)
        ' Closing runs while the manager's handlers are still attached, so any event the editor
        ' raises while closing is still handled here.
        objEditor.Closing(m_objSpecification)

        RemoveHandler objEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed
        RemoveHandler objEditor.ShowSelectContract, AddressOf Editor_ShowSelectContract
        RemoveHandler objEditor.LostConnection, AddressOf Editor_LostConnection
        RemoveHandler objEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed

        ' Each Case calls GetEditorIDForGenericEditor and compares the result with editorGuid in
        ' order, so at most one refresh handler is removed; a Guid matching none of the four types
        ' only loses the common handlers.
        Select Case editorGuid
            Case GetEditorIDForGenericEditor(ProjectDetailEditorTypes.Job)
                RemoveHandler objEditor.RefreshJobDetailsEditor, AddressOf Editor_RefreshJobDetailsEditor

            Case GetEditorIDForGenericEditor(ProjectDetailEditorTypes.DocumentRegister)
                RemoveHandler objEditor.RefreshDocumentEditor, AddressOf Editor_RefreshDocumentEditor

            Case GetEditorIDForGenericEditor(ProjectDetailEditorTypes.Space)
                RemoveHandler objEditor.RefreshSpaceEditor, AddressOf Editor_RefreshSpacesEditor

            Case GetEditorIDForGenericEditor(ProjectDetailEditorTypes.ProjectBriefing)
                RemoveHandler objEditor.RefreshContractEditor, AddressOf Editor_RefreshContractEditor
        End Select

        ' Unlike the other close routines, this one neither disposes the control nor clears
        ' dockContainerItem.Control itself; it ends with CleanUpGenericEditors after all handlers
        ' are unhooked.
        CleanUpGenericEditors()
    End Sub

    ''' <summary>
    ''' The dock item must host a ucSystemMap, otherwise DirectCast throws InvalidCastException
    ''' before any handler is removed.
    ''' </summary>
    Private Sub CloseSystemMap(dockContainerItem As DevComponents.DotNetBar.DockContainerItem)
        Dim objEditor As ucSystemMap = DirectCast(dockContainerItem.Control, ucSystemMap)

        ' Handlers are removed before Dispose so the manager's delegates are no longer attached to
        ' a control that is being torn down.
        RemoveHandler objEditor.EntityDoubleClicked, AddressOf Editor_ScrollToEntity
        RemoveHandler objEditor.ShowGuidance, AddressOf Editor_ShowGuidance
        RemoveHandler objEditor.SystemDeleted, AddressOf Editor_SystemDeleted

        objEditor.Dispose()
        ' Clearing the local variable releases only this method's reference; the dock item's
        ' reference is cleared on the next step.
        objEditor = Nothing

        ' Detaches the disposed control from the dock item so the tab no longer points at it.
        dockContainerItem.Control = Nothing
    End Sub

    ''' <summary>
    ''' Same unhook, dispose and detach order as the other close routines, with one handler for the
    ''' report's refresh event.
    ''' </summary>
    Private Sub CloseComparisonReport(dockContainerItem As DevComponents.DotNetBar.DockContainerItem)
        Dim objEditor As ucComparisonReport = DirectCast(dockContainerItem.Control, ucComparisonReport)

        RemoveHandler objEditor.RefreshReport, AddressOf RevisionComparison_RefreshReport

        objEditor.Dispose()
        objEditor = Nothing

        dockContainerItem.Control = Nothing
        ' BindEditorCommands is called with Nothing only after the control has been detached, so
        ' no disposed report is passed to it.
        BindEditorCommands(Nothing)
    End Sub

    ''' <summary>
    ''' The summary report raises three events that lead to other reports; all three handlers are
    ''' removed before disposal.
    ''' </summary>
    Private Sub CloseSummaryReport(dockContainerItem As DevComponents.DotNetBar.DockContainerItem)
        Dim objEditor As FenviTo.ucSummaryReport = DirectCast(dockContainerItem.Control, FenviTo.ucSummaryReport)

        RemoveHandler objEditor.RefreshReport, AddressOf SummaryComparison_RefreshReport
        RemoveHandler objEditor.ShowSystemReport, AddressOf SummaryComparison_ShowSystemReport
        RemoveHandler objEditor.ShowPrelimReport, AddressOf SummaryComparison_ShowPrelimReport

        objEditor.Dispose()
        objEditor = Nothing

        dockContainerItem.Control = Nothing
        BindEditorCommands(Nothing)
    End Sub

    ''' <summary>
    ''' Receives the editor already cast by the caller, and removes every handler the manager
    ''' attaches to an office master editor before disposing it.
    ''' </summary>
    Private Sub DeconstructOfficeMasterEditor(dockContainerItem As DevComponents.DotNetBar.DockContainerItem, objEditor As ucOfficeMasterEditor)
        RemoveHandler objEditor.ShowGuidance, AddressOf Editor_ShowGuidance
        RemoveHandler objEditor.HandleSuperBoxSelections, AddressOf Editor_HandleSuperBoxSelections
        RemoveHandler objEditor.HandleEditOfficeValueClick, AddressOf Editor_HandleEditOfficeValueClick
        RemoveHandler objEditor.HandleAsClauseClick, AddressOf Editor_HandleAsClauseClick
        RemoveHandler objEditor.ShowContractorsChoiceReport, AddressOf Editor_DisplayContractorsChoiceReport
        RemoveHandler objEditor.SystemUpdated, AddressOf Editor_SystemUpdated
        RemoveHandler objEditor.SystemDeleted, AddressOf Editor_SystemDeleted
        RemoveHandler objEditor.ScheduleDeleted, AddressOf Editor_ScheduleDeleted
        RemoveHandler objEditor.ScrollToEntityInAnotherEditor, AddressOf Editor_ScrollToEntity
        RemoveHandler objEditor.ShowSchedule, AddressOf Editor_ShowSchedule
        RemoveHandler objEditor.AddUserGuidanceNote, AddressOf Editor_AddUserGuidanceNote
        RemoveHandler objEditor.EditUserGuidanceNote, AddressOf Editor_EditUserGuidanceNote
        RemoveHandler objEditor.DeleteUserGuidanceNote, AddressOf Editor_DeleteUserGuidanceNote
        RemoveHandler objEditor.LostConnection, AddressOf Editor_LostConnection
        RemoveHandler objEditor.ToggleGuidanceAddUserNote, AddressOf Editor_ToggleGuidanceAddUserNote
        RemoveHandler objEditor.CreateScheduleFromEntity, AddressOf Editor_CreateSchedule
        RemoveHandler objEditor.AddNewType, AddressOf Editor_AddNewType
        RemoveHandler objEditor.AddNewClause, AddressOf Editor_AddNewClause
        RemoveHandler objEditor.AddNewPrelimClause, AddressOf Editor_AddNewClauseWorkSection
        RemoveHandler objEditor.DuplicateExistingPrelimClause, AddressOf Editor_DuplicateClauseWorkSection
        RemoveHandler objEditor.HandleCustomManufacturerClick, AddressOf Editor_HandleCustomManufactuer
        RemoveHandler objEditor.EditManufacturer, AddressOf Editor_EditCustomManufactuer
        RemoveHandler objEditor.ShowProjectDetailsWindow, AddressOf Editor_ShowProjectDetailsWindow
        RemoveHandler objEditor.ShowDocumentsAndDrawingsReport, AddressOf Editor_DisplayDocumentsAndDrawingsReport
        RemoveHandler objEditor.ShowQUAVOVEXPlus, AddressOf Editor_ShowQUAVOVEXPlus
        RemoveHandler objEditor.ShowQUAVOVEXPlusManufacturerPage, AddressOf Editor_ShowQUAVOVEXPlusManufacturer
        RemoveHandler objEditor.WorkSectionDeleted, AddressOf Editor_WorkSectionDeleted
        RemoveHandler objEditor.OnValidateAcceptAndMoveNext, AddressOf Editor_ValidateAcceptAndMoveNext
        RemoveHandler objEditor.OnValidateAcceptChange, AddressOf Editor_ValidateAcceptChange
        RemoveHandler objEditor.OnValidateRejectAndMoveNext, AddressOf Editor_ValidateRejectAndMoveNext
        RemoveHandler objEditor.OnValidateRejectChange, AddressOf Editor_ValidateRejectChange
        RemoveHandler objEditor.OnValidateShowReport, AddressOf Editor_ValidateShowReport
        RemoveHandler objEditor.OnDownloadCurrentClausePreview, AddressOf Editor_DownloadCurrentClausePreview
        ' CtrlAndKeyPressed is unhooked last, after the validation and preview handlers, and
        ' before Dispose.
        RemoveHandler objEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed

        ' Dispose, the local reset, detaching from the dock item and the command rebinding follow
        ' the same order as the report close routines.
        objEditor.Dispose()
        objEditor = Nothing
        dockContainerItem.Control = Nothing
        BindEditorCommands(Nothing)
    End Sub

    ''' <summary>
    ''' The specification editor has more events than the office master editor, such as special
    ''' value, update tab, broken link and extra validation events, and each one is unhooked here.
    ''' </summary>
    Private Sub DeconstructSpecificationEditor(dockContainerItem As DevComponents.DotNetBar.DockContainerItem, objEditor As ucSpecificationEditor)
        RemoveHandler objEditor.ShowGuidance, AddressOf Editor_ShowGuidance
        RemoveHandler objEditor.HandleSuperBoxSelections, AddressOf Editor_HandleSuperBoxSelections
        RemoveHandler objEditor.HandleEditOfficeValueClick, AddressOf Editor_HandleEditOfficeValueClick
        RemoveHandler objEditor.HandleAsClauseClick, AddressOf Editor_HandleAsClauseClick
        RemoveHandler objEditor.ShowContractorsChoiceReport, AddressOf Editor_DisplayContractorsChoiceReport
        RemoveHandler objEditor.ShowSpecialValueReport, AddressOf Editor_DisplaySpecialValueReport
        RemoveHandler objEditor.SystemUpdated, AddressOf Editor_SystemUpdated
        RemoveHandler objEditor.SystemDeleted, AddressOf Editor_SystemDeleted
        RemoveHandler objEditor.ScheduleDeleted, AddressOf Editor_ScheduleDeleted
        RemoveHandler objEditor.ScrollToEntityInAnotherEditor, AddressOf Editor_ScrollToEntity
        RemoveHandler objEditor.ShowSchedule, AddressOf Editor_ShowSchedule
        RemoveHandler objEditor.AddUserGuidanceNote, AddressOf Editor_AddUserGuidanceNote
        RemoveHandler objEditor.EditUserGuidanceNote, AddressOf Editor_EditUserGuidanceNote
        RemoveHandler objEditor.DeleteUserGuidanceNote, AddressOf Editor_DeleteUserGuidanceNote
        RemoveHandler objEditor.LostConnection, AddressOf Editor_LostConnection
        RemoveHandler objEditor.ToggleGuidanceAddUserNote, AddressOf Editor_ToggleGuidanceAddUserNote
        RemoveHandler objEditor.CreateScheduleFromEntity, AddressOf Editor_CreateSchedule
        RemoveHandler objEditor.AddEntityToOfficeMaster, AddressOf Editor_AddEntityToOfficeMaster
        RemoveHandler objEditor.ShowUpdateTab, AddressOf Editor_ShowUpdateTab
        RemoveHandler objEditor.AddNewType, AddressOf Editor_AddNewType
        RemoveHandler objEditor.AddNewClause, AddressOf Editor_AddNewClause
        RemoveHandler objEditor.AddNewPrelimClause, AddressOf Editor_AddNewClauseWorkSection
        RemoveHandler objEditor.DuplicateExistingPrelimClause, AddressOf Editor_DuplicateClauseWorkSection
        RemoveHandler objEditor.HandleCustomManufacturerClick, AddressOf Editor_HandleCustomManufactuer
        RemoveHandler objEditor.EditManufacturer, AddressOf Editor_EditCustomManufactuer
        RemoveHandler objEditor.ShowProjectDetailsWindow, AddressOf Editor_ShowProjectDetailsWindow
        RemoveHandler objEditor.ShowDocumentsAndDrawingsReport, AddressOf Editor_DisplayDocumentsAndDrawingsReport
        RemoveHandler objEditor.ShowQUAVOVEXPlus, AddressOf Editor_ShowQUAVOVEXPlus
        RemoveHandler objEditor.ShowQUAVOVEXPlusManufacturerPage, AddressOf Editor_ShowQUAVOVEXPlusManufacturer
        RemoveHandler objEditor.WorkSectionDeleted, AddressOf Editor_WorkSectionDeleted
        RemoveHandler objEditor.HandleShowBrokenLinkReport, AddressOf Editor_HandleShowBrokenLinkReport
        RemoveHandler objEditor.OnValidateAcceptAndMoveNext, AddressOf Editor_ValidateAcceptAndMoveNext
        RemoveHandler objEditor.OnValidateAcceptChange, AddressOf Editor_ValidateAcceptChange
        RemoveHandler objEditor.OnValidateAcceptAll, AddressOf Editor_ValidateAcceptAll
        RemoveHandler objEditor.OnValidateAcceptAllRefDocChanges, AddressOf Editor_ValidateAcceptAllRefDocChanges
        RemoveHandler objEditor.OnValidateRejectAndMoveNext, AddressOf Editor_ValidateRejectAndMoveNext
        RemoveHandler objEditor.OnValidateRejectChange, AddressOf Editor_ValidateRejectChange
        RemoveHandler objEditor.OnValidateHideUpdates, AddressOf Editor_ValidateHideUpdates
        RemoveHandler objEditor.OnValidateShowReport, AddressOf Editor_ValidateShowReport
        RemoveHandler objEditor.OnValidateSuppressUpdates, AddressOf Editor_ValidateSuppressUpdates
        RemoveHandler objEditor.OnDownloadCurrentClausePreview, AddressOf Editor_DownloadCurrentClausePreview
        RemoveHandler objEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed

        ' Ends after detaching the control; unlike the office master path, it does not call
        ' BindEditorCommands.
        objEditor.Dispose()
        dockContainerItem.Control = Nothing
    End Sub

#End Region

#Region " Saving "

    ''' <summary>
    ''' Takes the names of the editors to save and returns a SaveDialogResult that is also stored in
    ''' _saveDialogResult for later calls, DiscardAll among them.
    ''' </summary>
    Public Function Save(editors As List(Of String)) As SaveDialogResult
        ' A save is only attempted for a quick job, or when at least one editor name is given and
        ' the save list has items; with no specification loaded the result is Saved.
        If m_objSpecification IsNot Nothing AndAlso (m_objSpecification.IsQuickJob OrElse (editors.Any AndAlso m_objSpecification.SaveListManager.HasSaveItems())) Then
            ' A Cancel kept from an earlier call short-circuits this save attempt. A close that
            ' was cancelled (SaveDirtyEditors) clears it, and a tab's close resets it as it ends.
            If _saveDialogResult = SaveDialogResult.Cancel Then
                Return _saveDialogResult
            End If

            Dim saveSelection As Boolean = False
            Dim editorToSelect As String = Nothing
            ' With exactly one editor name, that editor is targeted even if it has no save items
            ' of its own; the check before saving decides whether anything is written.
            If editors.Count = 1 Then
                saveSelection = True
                editorToSelect = editors.FirstOrDefault
            Else
                ' Counts the editors that have pending save items and remembers the last one
                ' found. Example: for editors A, B and C where only B is dirty, the counter ends
                ' at 1 and B is targeted for a single save.
                Dim counter As Integer = 0
                For Each editor As String In editors
                    Dim editorId As Guid = GetGuidFromEditorName(editor)
                    If m_objSpecification.SaveListManager.HasSaveItems(editorId) = True Then
                        counter += 1
                        editorToSelect = editor
                    End If

                    ' Stops as soon as a second dirty editor is seen; for A and C dirty, the loop
                    ' exits at C with counter 2 and the save falls through to SaveAllDocument.
                    If counter > 1 Then
                        saveSelection = False
                        Exit For
                    End If
                Next
                ' A count of zero, such as a quick job whose listed editors have no items, also
                ' leads to SaveAllDocument.
                saveSelection = (counter = 1)
            End If

            If saveSelection = True Then
                'the save only relates to one object
                Dim objEditorGuid As Guid = GetGuidFromEditorName(editorToSelect)
                ' Compares the target with the tab that is selected now, so a save aimed at
                ' another editor first tries to bring that editor's tab forward.
                If SelectedTabID <> objEditorGuid Then
                    'the save only relates to a different subeditor to the one currently open

                    ' Only try selecting the targeted editor tab if that tab's editor is already open.
                    Dim targetDockContainer As DotNetBar.DockContainerItem = GetDockTab(objEditorGuid)
                    ' The tab returned by GetDockTab is selected only when it is among the dock
                    ' bar's items, so a save for an editor that is not open leaves the selection
                    ' as it is.
                    If Linq.Enumerable.OfType(Of DotNetBar.DockContainerItem)(m_objDockTabs.Items).Contains(targetDockContainer) Then
                        m_objDockTabs.SelectedDockContainerItem = GetDockTab(objEditorGuid)
                    End If
                End If


                ' If the targeted editor has no save items, neither save call runs and the method
                ' returns whatever value _saveDialogResult already held.
                If m_objSpecification.SaveListManager.HasSaveItems(objEditorGuid) = True Then
                    'there are unsaved changes for the currently selected subeditor, so call save
                    If objEditorGuid = m_objSpecification.JobDetailsEditorId Then
                        ' The job details editor can sit in the save list with no recorded
                        ' changes; in that case nothing is saved and the previous result is
                        ' returned unchanged.
                        If m_objSpecification.JobDetails.Changes.Count = 0 Then
                            Return _saveDialogResult
                        End If
                    End If
                    ' Saves only the current document, and its answer replaces the stored result,
                    ' which includes a Cancel that blocks later calls.
                    _saveDialogResult = QUAVOVEXFatController.SharedController.SaveDocument(True)
                End If
            Else
                ' Used when zero or several editors have pending items, so one call covers every
                ' document.
                _saveDialogResult = QUAVOVEXFatController.SharedController.SaveAllDocument(True)
            End If
        Else
            'no unsaved changes
            _saveDialogResult = SaveDialogResult.Saved
        End If

        ' Returns the shared field rather than a local value, so callers and later reads of
        ' _saveDialogResult see the same answer.
        Return _saveDialogResult
    End Function

#End Region 'Saving

    ''' <summary>
    ''' discards all non read-only tabs
    ''' </summary>
    ''' <returns>True unless the discard stopped, which sets SaveDialogResult to NotDefined</returns>
    Public Function DiscardAll() As Boolean
        ' Takes every dock tab and keeps only those eligible for discard.
        Dim currentTabs As List(Of DevComponents.DotNetBar.DockContainerItem) = GetAllDockTabs()

        ' Tabs whose Name starts with the "OM_" prefix are never discarded, and neither are
        ' read-only tabs; every other tab goes to Discard.
        Dim objDiscardTab As List(Of DevComponents.DotNetBar.DockContainerItem) = currentTabs.Where(Function(f) f.Name.StartsWith("OM_") = False AndAlso f.IsReadOnly = False).ToList

        ' An empty list is still passed to Discard; the result then depends on _saveDialogResult
        ' as Discard leaves it.
        Discard(objDiscardTab)

        ' Reads the shared field after Discard, which sets it to NotDefined only when it stops;
        ' otherwise the field still holds the last Save's answer.
        Return (_saveDialogResult <> SaveDialogResult.NotDefined)
    End Function


End Class
