' Routes events raised by the controller's managers (project navigator, document tabs, guidance,
' QUAVOVEX Plus, revisions and reports) to calls on other managers, so no manager needs a
' reference to another. A typical path starts when a tab, report or navigator raises an event
' carrying an entity, a Guid or an underscore-separated guidance notation. The handler picks which
' manager method to call from that data and forwards the controller's shared m_objSpec and
' m_objLicenceInfo where needed. The View Resources handlers keep the ribbon commands and
' ElteNex.Settings.DisplaySettings in step, and the navigator filter must be reapplied after each
' setting changes. Some handlers chain steps whose order matters: guidance overrides before
' display calls, validate cache reloads before status checks, and office master notifications
' around clause creation.
Imports DorvaBex
Imports ElteNex
Imports FenneTro
Imports ElteNex.Enums
Imports System.Collections

Partial Public Class QUAVOVEXFatController
    Implements System.IDisposable
    Implements INBSUIManager

#Region " ProjectNavigatorManager callbacks "

    ''' <summary>
    ''' System clauses are located by their parent system's EntityID, which the tab manager uses to
    ''' find the tab, and then by the entity itself within that tab.
    ''' </summary>
    Private Sub m_objProjectNavigatorManager_ScrollEditorToClause(ByVal objParentSystem As SystemEntity, ByVal objEntity As Entity) Handles m_objProjectNavigatorManager.ScrollEditorToClause
        m_objDocumentTabManager.SelectEntity(objParentSystem.EntityID, objEntity)
    End Sub

    ''' <summary>
    ''' Preliminary clauses are keyed by their classification item rather than by a parent system,
    ''' so they need a separate selection call from the one used for system clauses.
    ''' </summary>
    Private Sub ScrollEditorToPrelim(ByVal classifcationItemId As Guid, ByVal clause As Entity) Handles m_objProjectNavigatorManager.ScrollToPrelimClause
        m_objDocumentTabManager.SelectPrelimEntity(classifcationItemId, clause)
    End Sub

    Private Sub m_objProjectNavigatorManager_ViewSystemRevisionHistory(ByVal objSystem As SystemEntity) Handles m_objProjectNavigatorManager.ViewSystemRevisionHistory
        m_objRevisionsManager.ViewSystemRevisionHistory(objSystem)
    End Sub

    Private Sub m_objProjectNavigatorManager_ViewPrelimRevisionHistory(ByVal objPrelim As ClassificationItem) Handles m_objProjectNavigatorManager.ViewPrelimRevisionHistory
        m_objRevisionsManager.ViewPrelimRevisionHistory(objPrelim)
    End Sub

    ''' <summary>
    ''' Each editor is opened on the controller's current m_objSpec. An enum value not listed in the
    ''' Select Case falls through and opens nothing.
    ''' </summary>
    Private Sub m_objProjectNavigatorManager_ShowProjectDetailsEditor(ByVal enumEditorType As ProjectDetailEditorTypes) Handles m_objProjectNavigatorManager.ShowProjectDetailsEditor
        Select Case enumEditorType
            Case ProjectDetailEditorTypes.JobDetails
                m_objDocumentTabManager.DisplayJobDetailsEditor(m_objSpec)
            Case ProjectDetailEditorTypes.DrawingsAndDocuments
                m_objDocumentTabManager.DisplayDrawingsAndDocumentsEditor(m_objSpec)
            Case ProjectDetailEditorTypes.Spaces
                m_objDocumentTabManager.DisplaySpacesEditor(m_objSpec)
            Case ProjectDetailEditorTypes.Contracts
                m_objDocumentTabManager.DisplayContractsEditor(m_objSpec)
        End Select
    End Sub

#End Region

#Region " Public Properties "
 
    ''' <summary>
    ''' Returns whatever the document tab manager reports. The close methods below take lists built
    ''' from this result.
    ''' </summary>
    Public Function GetAllDockTabs() As List(Of DevComponents.DotNetBar.DockContainerItem)
        Return m_objDocumentTabManager.GetAllDockTabs()
    End Function


#Region "Application Menu"

    ''' <summary>
    ''' Milestones are handled by the revisions manager as revision labels, so these menu entries
    ''' only forward to it.
    ''' </summary>
    Public Sub NewMilestone()
        m_objRevisionsManager.CreateRevisionLabel()
    End Sub

    Public Sub AllMilestones()
        m_objRevisionsManager.ViewAllRevisionLabels()
    End Sub

    Public Sub CompareMilestones()
    End Sub

    Public Sub BackupMilestones()
        m_objRevisionsManager.CreateBackup()
    End Sub

#End Region

#Region "View Resources Tab"
 
    ''' <summary>
    ''' sender is typed Object, so .Command and .Name are resolved by late binding at run time. A
    ''' sender without those members raises a MissingMemberException rather than a compile error.
    ''' The command's Checked state is flipped first and the new value is copied into the setting
    ''' chosen by the button name. For example, clicking biViewLibLandscape while it is checked sets
    ''' Checked to False, writes False to ShowLandscape, and the filter then hides landscape
    ''' content.
    ''' </summary>
    Public Sub ViewResourcesClicked(sender As Object, e As EventArgs)
        Dim oButtonItem As DevComponents.DotNetBar.Command = sender.Command
        oButtonItem.Checked = Not oButtonItem.Checked
        ' A name with no matching Case still has its check flipped and the filter reapplied, but
        ' no setting changes.
        Select Case sender.Name
            Case "biViewLibPrelims"
                ElteNex.Settings.DisplaySettings.ShowProjectManagement = oButtonItem.Checked
            Case "biViewLibArchitecture"
                ElteNex.Settings.DisplaySettings.ShowArchitecture = oButtonItem.Checked
            Case "biViewLibServices"
                ElteNex.Settings.DisplaySettings.ShowServices = oButtonItem.Checked
            Case "biViewLibLandscape"
                ElteNex.Settings.DisplaySettings.ShowLandscape = oButtonItem.Checked
            Case "biViewLibOfficeM"
                ElteNex.Settings.DisplaySettings.ShowOfficeMasters = oButtonItem.Checked
            Case "biViewLibStructure"
                ElteNex.Settings.DisplaySettings.ShowStructural = oButtonItem.Checked

            Case "biViewCTSystemOut"
                ElteNex.Settings.DisplaySettings.ShowResourcesSystemOutline = oButtonItem.Checked
            Case "biViewCTManuProd"
                ElteNex.Settings.DisplaySettings.ShowResourcesProduct = oButtonItem.Checked
            Case "biViewCTExecution"
                ElteNex.Settings.DisplaySettings.ShowResourcesExecution = oButtonItem.Checked
            Case "biViewCTPerformance"
                ElteNex.Settings.DisplaySettings.ShowResourcesPerformance = oButtonItem.Checked
            Case "biViewCTCustProd"
                ElteNex.Settings.DisplaySettings.ShowResourcesCustom = oButtonItem.Checked
            Case "biViewCTCompletion"
                ElteNex.Settings.DisplaySettings.ShowResourcesCompletion = oButtonItem.Checked
            Case "biViewCTContractComm"
                ElteNex.Settings.DisplaySettings.ShowResourcesContractCommon = oButtonItem.Checked
            Case "biViewCTContractSpec"
                ElteNex.Settings.DisplaySettings.ShowResourcesContractSpecific = oButtonItem.Checked
            Case "biViewCTFacM"
                ElteNex.Settings.DisplaySettings.ShowResourcesFacilityManagement = oButtonItem.Checked
        End Select
        ' This runs after the setting is written so the navigator filters with the new value.
        Me.m_objQUAVOVEXNavigatorManager.ApplyViewFilter()
    End Sub

    ''' <summary>
    ''' All fifteen View Resources commands share one enabled state. The checked marks are re-read
    ''' from DisplaySettings only when enabling, so after a later re-enable they reflect settings
    ''' changed elsewhere in the meantime. Disabling leaves the checks as they were.
    ''' </summary>
    Private Sub RefreshViewResourceButtonsStates(ByVal bEnabled As Boolean)
        ViewResourcesProjectManagementCommand.Enabled = bEnabled
        ViewResourcesBuildingCommand.Enabled = bEnabled
        ViewResourcesEngineeringCommand.Enabled = bEnabled
        ViewResourcesLandscapeCommand.Enabled = bEnabled
        ViewResourcesOfficeMastersCommand.Enabled = bEnabled
        ViewResourcesStructuralCommand.Enabled = bEnabled

        ViewResourcesSystemOutlineCommand.Enabled = bEnabled
        ViewResourcesProductCommand.Enabled = bEnabled
        ViewResourcesExecutionCommand.Enabled = bEnabled
        ViewResourcesPerformanceCommand.Enabled = bEnabled
        ViewResourcesCustomMadeCommand.Enabled = bEnabled
        ViewResourcesCompletionCommand.Enabled = bEnabled
        ViewResourcesContractCommonCommand.Enabled = bEnabled
        ViewResourcesContractSpecificCommand.Enabled = bEnabled
        ViewResourcesFacilityManagementCommand.Enabled = bEnabled

        If (bEnabled) Then
            Me.UpdateCheckedStatusOfClauseTypes()
            Me.UpdateCheckedStatusOfLibraries()
        End If
    End Sub

    ''' <summary>
    ''' This is the reverse of ViewResourcesClicked for the clause-type buttons. Most command names
    ''' match their setting, except that ViewResourcesCustomMadeCommand reads ShowResourcesCustom.
    ''' </summary>
    Private Sub UpdateCheckedStatusOfClauseTypes()
        ViewResourcesSystemOutlineCommand.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesSystemOutline
        ViewResourcesProductCommand.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesProduct
        ViewResourcesExecutionCommand.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesExecution
        ViewResourcesPerformanceCommand.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesPerformance
        ViewResourcesCustomMadeCommand.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesCustom
        ViewResourcesCompletionCommand.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesCompletion
        ViewResourcesContractCommonCommand.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesContractCommon
        ViewResourcesContractSpecificCommand.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesContractSpecific
        ViewResourcesFacilityManagementCommand.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesFacilityManagement
    End Sub

    ''' <summary>
    ''' The library commands map to settings with different names: Building reads ShowArchitecture
    ''' and Engineering reads ShowServices. Keep this pairing consistent with the button names
    ''' handled in ViewResourcesClicked.
    ''' </summary>
    Private Sub UpdateCheckedStatusOfLibraries()
        ViewResourcesProjectManagementCommand.Checked = ElteNex.Settings.DisplaySettings.ShowProjectManagement
        ViewResourcesBuildingCommand.Checked = ElteNex.Settings.DisplaySettings.ShowArchitecture
        ViewResourcesEngineeringCommand.Checked = ElteNex.Settings.DisplaySettings.ShowServices
        ViewResourcesLandscapeCommand.Checked = ElteNex.Settings.DisplaySettings.ShowLandscape
        ViewResourcesOfficeMastersCommand.Checked = ElteNex.Settings.DisplaySettings.ShowOfficeMasters
        ViewResourcesStructuralCommand.Checked = ElteNex.Settings.DisplaySettings.ShowStructural
    End Sub

#End Region

#Region "QUAVOVEXGuidanceManager callbacks"

    ''' <summary>
    ''' The guidance pane only reports the notation. The QUAVOVEX navigator performs the actual
    ''' clause addition.
    ''' </summary>
    Private Sub m_objQUAVOVEXGuidanceManager_ClauseAddedFromGuidace(ByVal strNotation As String) Handles m_objQUAVOVEXGuidanceManager.ClauseAddedFromGuidance
        Me.m_objQUAVOVEXNavigatorManager.AddClauseFromGuidance(strNotation)
    End Sub
 
    ''' <summary>
    ''' Unlike clause additions, manufacturers are added through the project navigator manager,
    ''' using the last notation the guidance pane reported.
    ''' </summary>
    Private Sub m_objQUAVOVEXGuidanceManager_AddManufacturerFromGuidance(ByVal strLastNotation As String) Handles m_objQUAVOVEXGuidanceManager.AddManufacturerFromGuidance
        Me.m_objProjectNavigatorManager.AddManufacturerFromGuidance(strLastNotation)
    End Sub

    Private Sub m_objQUAVOVEXGuidanceManager_ShowQUAVOVEXPlusProductsForNotation(ByVal notation As String) Handles m_objQUAVOVEXGuidanceManager.ShowQUAVOVEXPlusProductsForNotation
        ' The entity type is fixed to System and no entity is supplied, so the Plus page is driven
        ' by the notation alone.
        m_objQUAVOVEXPlusManager.DisplayEntityGuidance(notation, Entity.enumEntityType.System, Nothing, True, True, False)
    End Sub

#End Region

#Region "ucDocumentTabEditor callbacks"
 
    ''' <summary>
    ''' The command's Checked state indicates whether the report is already shown. If it is not
    ''' shown, executing the command opens it; if it is, the existing report is only refreshed. The
    ''' next two handlers follow the same pattern for their own reports.
    ''' </summary>
    Private Sub m_objDocumentTabManager_DisplayContractorsChoiceReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objDocumentTabManager.DisplayContractorsChoiceReport
        If (Not Me.m_objReportManager.ContractorsReportCommand.Checked) Then
            Me.m_objReportManager.ContractorsReportCommand.Execute()
        Else
            Me.m_objReportManager.RefreshContractorsReport()
        End If
    End Sub

    Private Sub m_objDocumentTabManager_DisplaySpecialValueReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objDocumentTabManager.DisplaySpecialValueReport
        If (Not Me.m_objReportManager.OtherSpecialValuesReportCommand.Checked) Then
            Me.m_objReportManager.OtherSpecialValuesReportCommand.Execute()
        Else
            Me.m_objReportManager.RefreshOtherSpecialValuesReport()
        End If
    End Sub

    Private Sub m_objDocumentTabManager_DisplayDocumentsAndDrawingsReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objDocumentTabManager.DisplayDocumentsAndDrawingsReport
        If (Not Me.m_objReportManager.DocAndDrawReportCommand.Checked) Then
            Me.m_objReportManager.DocAndDrawReportCommand.Execute()
        Else
            Me.m_objReportManager.RefreshDocumentsAndDrawingReport()
        End If
    End Sub

    ''' <summary>
    ''' The guidance level is chosen by counting underscore-separated segments. Empty segments are
    ''' dropped, so "A__B" counts as 2, and a trailing "_USR" marker is not counted. Examples: "A"
    ''' is a group, "A_B_C" is a work section, "A_B_C_D" and "A_B_C_D_USR" are both clauses, and
    ''' five or more segments is a keyword. An empty notation, or one that reduces to zero segments
    ''' such as "_USR", displays nothing.
    ''' </summary>
    Private Sub m_objDocumentTabManager_DisplayGuidance(ByVal strGuidanceNotation As String, _
                                                        ByVal objEntityID As Guid, _
                                                        ByVal bIsOfficeMasterEditor As Boolean) Handles m_objDocumentTabManager.DisplayGuidance
        If (Not String.IsNullOrEmpty(strGuidanceNotation)) Then
            Dim arrGuidNotation() As String = strGuidanceNotation.Split({"_"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim iSegmentCount As Integer = arrGuidNotation.Length
            If (strGuidanceNotation.EndsWith("_USR")) Then iSegmentCount -= 1

            ' The office spec override is assigned before any Display call below, so guidance for
            ' office master editors reads from the office spec. It is assigned only when
            ' bIsOfficeMasterEditor is True.
            If (bIsOfficeMasterEditor) Then
                Me.m_objQUAVOVEXGuidanceManager.OfficeMasterSpecOverride = OfficeMastersManager.GetOfficeSpec
            End If

            Select Case (iSegmentCount)
                Case 1
                    'group
                    Me.m_objQUAVOVEXGuidanceManager.DisplayGroupGuidance(strGuidanceNotation)
                Case 2
                    'sub group
                    Me.m_objQUAVOVEXGuidanceManager.DisplaySubGroupGuidance(strGuidanceNotation)
                Case 3
                    'work section
                    Me.m_objQUAVOVEXGuidanceManager.DisplayWorkSectionGuidance(strGuidanceNotation)
                Case 4
                    'clause
                    Me.m_objQUAVOVEXGuidanceManager.DisplayEntityGuidance(strGuidanceNotation, objEntityID, bIsOfficeMasterEditor)
                Case Is >= 5
                    'keyword
                    Me.m_objQUAVOVEXGuidanceManager.DisplayKeywordGuidance(strGuidanceNotation, objEntityID, bIsOfficeMasterEditor)
            End Select
        Else
            'empty
        End If
    End Sub

    ''' <summary>
    ''' Display the QUAVOVEX Plus Product page refPage in the document manger
    ''' </summary>
    ''' <param name="strEntityID">The ID of the entity selected whose Notation the QUAVOVEX plus page is opening for</param>
    ''' <param name="strGuidanceID">The Guidance Notation to display information for</param>
    ''' <param name="strManufacturerName">The name of the manufacturer to display Product info for. If Empty then the manufacturer page is displayed</param>
    ''' <param name="strProductName">The name of the Product to display information for. If empty then the manufacturer page is displayed</param>
    ''' <param name="enmSelectedEntityType">The type of the entity recommending the product</param>
    ''' <param name="boolForceTab">TRUE to force the plus info tab to the front FALSE otherwise</param>
    Private Sub m_objDocumentTabManager_DisplayQUAVOVEXPlus(ByVal strEntityID As String, ByVal strGuidanceID As String, ByVal strManufacturerName As String, ByVal strProductName As String, ByVal enmSelectedEntityType As Entity.enumEntityType, boolHasManufacturerClauseItem As Boolean, ByVal boolIsReadOnlyMode As Boolean, ByVal boolForceTab As Boolean) Handles m_objDocumentTabManager.DisplayQUAVOVEXPlus

        ' When both a manufacturer and a product name are non-blank, the product page is shown.
        ' Otherwise the manufacturer-level guidance is shown instead. strGuidanceID is split on
        ' both paths, so it must not be Nothing.
        If (Not String.IsNullOrWhiteSpace(strManufacturerName)) AndAlso (Not String.IsNullOrWhiteSpace(strProductName)) Then

            Dim arrGuidNotation() As String = strGuidanceID.Split({"_"c}, StringSplitOptions.RemoveEmptyEntries)

            Dim strWorkSectionNotaion As String = String.Empty
            ' Only the first four segments are kept, for example "G_S_W_C_K" becomes "G_S_W_C".
            ' With four or fewer segments the product call receives an empty notation.
            If (arrGuidNotation.Length > 3) Then
                strWorkSectionNotaion = String.Format("{0}_{1}_{2}_{3}", arrGuidNotation(0), arrGuidNotation(1), arrGuidNotation(2), arrGuidNotation(3))

            End If
            m_objQUAVOVEXPlusManager.DisplayQUAVOVEXPlusProduct(strManufacturerName, strProductName, strWorkSectionNotaion, strEntityID, enmSelectedEntityType, boolIsReadOnlyMode)
            ' Bringing the manufacturer panel forward happens only on the product path. The
            ' manufacturer path never forces the tab.
            If (boolForceTab) Then
                m_objQUAVOVEXGuidanceManager.ShowManufacturerPanel()

            End If
        Else
            'No product specified - display manufacturer details instead (the QUAVOVEX+ Manufacturer page)
            Dim arrGuidNotation() As String = strGuidanceID.Split({"_"c}, StringSplitOptions.RemoveEmptyEntries)
            ' With three or fewer segments nothing is displayed on this path. strEntityID must
            ' then be a valid Guid string, because New Guid throws a FormatException otherwise.
            If (arrGuidNotation.Length > 3) Then
                Dim strWorkSectionNotaion As String = String.Empty
                strWorkSectionNotaion = String.Format("{0}_{1}_{2}_{3}", arrGuidNotation(0), arrGuidNotation(1), arrGuidNotation(2), arrGuidNotation(3))
                m_objQUAVOVEXPlusManager.DisplayEntityGuidance(strWorkSectionNotaion, enmSelectedEntityType, New Guid(strEntityID), True, False, boolHasManufacturerClauseItem)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The manufacturer is loaded into the Plus manager first, then the panel showing it is brought
    ''' forward.
    ''' </summary>
    Private Sub m_objDocumentTabManager_ShowQUAVOVEXPlusManufacturerPage(ByVal strManufacturerId As String) Handles m_objDocumentTabManager.ShowQUAVOVEXPlusManufacturerPage
        Me.m_objQUAVOVEXPlusManager.DisplayQUAVOVEXPlusManufacturer(strManufacturerId)
        Me.m_objQUAVOVEXGuidanceManager.ShowManufacturerPanel()
    End Sub

    Private Sub m_objDocumentTabManager_DisableQUAVOVEXPlusAddProduct() Handles m_objDocumentTabManager.DisableQUAVOVEXPlusAddProduct
        Me.m_objQUAVOVEXPlusManager.DisableQUAVOVEXPlusAddButton()
    End Sub

    ''' <summary>
    ''' A closed document tab is reported to the Plus manager so it can update its own tab state.
    ''' </summary>
    Private Sub m_objDocumentTabManager_TabClosed() Handles m_objDocumentTabManager.TabClosed
        Me.m_objQUAVOVEXPlusManager.CloseTab()

    End Sub

    ''' <summary>
    ''' For office master results that include downloads, a failed IsDuplicateOk check abandons the
    ''' whole selection: no reset, navigator update or button change takes place.
    ''' </summary>
    Private Sub m_objDocumentTabManager_HandleSuperBoxResults(ByVal sender As Object, _
                                                              ByVal objSuperBoxResults As QUAVOVEXSuperBoxResultEventArgs) _
        Handles m_objDocumentTabManager.HandleSuperBoxResults
        If (objSuperBoxResults.ForOfficeMasterEditor) Then
            If ((objSuperBoxResults.ClausesToDownload IsNot Nothing) AndAlso (objSuperBoxResults.ClausesToDownload.Any)) Then
                If (Not IsDuplicateOk(objSuperBoxResults.ClausesToDownload, objSuperBoxResults.ClausesToRemove, False)) Then Return
            End If
        End If

        ' A reset replaces both arrays. The clause to reset becomes the only removal, and the
        ' downloads are rebuilt from its source entity. For this to work, ClauseToReset must parse
        ' as a Guid and the entity it names must have a SourceEntityID; .Value throws an
        ' InvalidOperationException if it has none.
        If (Not String.IsNullOrEmpty(objSuperBoxResults.ClauseToReset)) Then
            Dim editMessages = New Dictionary(Of String, Boolean)
            Dim sourceEntity = m_objSpec.GetEntityByID(Guid.Parse(objSuperBoxResults.ClauseToReset))

            ' Only the source entity's ID is added, mapped to False, and an empty XElement list is
            ' passed, so the rebuilt download list is driven by this one entry.
            editMessages.Add(sourceEntity.SourceEntityID.Value.ToString(), False)
            objSuperBoxResults.ClausesToRemove = {objSuperBoxResults.ClauseToReset}
            objSuperBoxResults.ClausesToDownload = GetEntityClassificationItemsToDownload(editMessages, New List(Of XElement)).ToArray()
        End If
        ' The navigator applies the results, possibly the rewritten ones. The check that follows
        ' reads Cancelled after this call returns.
        Me.m_objProjectNavigatorManager.HandleSuperBoxSelections(sender, objSuperBoxResults, False)

        'Leave original position to support reloading the plus page after creating a missing parent system.
        If (Not objSuperBoxResults.Cancelled) AndAlso (objSuperBoxResults.ClausesToRemove IsNot Nothing) AndAlso (objSuperBoxResults.ClausesToRemove.Any()) Then
            m_objQUAVOVEXPlusManager.DisableQUAVOVEXPlusAddButton()
        End If

    End Sub

#End Region

#Region "Start Page callbacks"

    ''' <summary>
    ''' Start page actions reuse the same commands as the main menus, so they behave the same way as
    ''' choosing those menu items.
    ''' </summary>
    Private Sub m_objDocumentTabManager_StartPageNewDocument() Handles m_objDocumentTabManager.StartPageNewDocument
        Me.NewProjectCommand.Execute()
    End Sub
    Private Sub m_objDocumentTabManager_StartPageNewDocumentViaWizard() Handles m_objDocumentTabManager.StartPageNewDocumentViaWizard
        Me.NewProjectWithWizardCommand.Execute()
    End Sub
    Private Sub m_objDocumentTabManager_StartOpenDocument() Handles m_objDocumentTabManager.StartOpenDocument
        Me.OpenCommand.Execute()
    End Sub
    Private Sub m_objDocumentTabManager_StartOpenRecentDocument(ByVal strFileName As String) Handles m_objDocumentTabManager.StartOpenRecentDocument
        Me.OpenRecentDocument(strFileName)
    End Sub

#End Region

#Region " User Guidance callbacks "

    ''' <summary>
    ''' Adding a note passes GuidanceDataSource.None, editing passes UserGuidance, and deleting
    ''' passes no data source.
    ''' </summary>
    Private Sub m_objDocumentTabManager_AddUserGuidanceNote(ByVal sender As Object, ByVal objParentObject As QUAVOVEXSpecObject) Handles m_objDocumentTabManager.AddUserGuidanceNote
        Me.m_objQUAVOVEXGuidanceManager.AddUserGuidanceNote(sender, objParentObject, GuidanceDataSource.None)
    End Sub
    Private Sub m_objDocumentTabManager_EditUserGuidanceNote(ByVal sender As Object, ByVal objParentObject As QUAVOVEXSpecObject, ByVal objUserGuidance As UserGuidance) Handles m_objDocumentTabManager.EditUserGuidanceNote
        Me.m_objQUAVOVEXGuidanceManager.EditUserGuidanceNote(sender, objParentObject, objUserGuidance, GuidanceDataSource.UserGuidance)
    End Sub
    Private Sub m_objDocumentTabManager_DeleteUserGuidanceNote(ByVal sender As Object, ByVal objParentObject As QUAVOVEXSpecObject, ByVal objUserGuidance As UserGuidance) Handles m_objDocumentTabManager.DeleteUserGuidanceNote
        Me.m_objQUAVOVEXGuidanceManager.DeleteUserGuidanceNote(sender, objParentObject, objUserGuidance)
    End Sub
#End Region

#Region "ucDocumentTabEditor New Clause/Office Master callbacks"

    ''' <summary>
    ''' The download handler works on arrays of nodes, so the single node is wrapped in a
    ''' one-element array.
    ''' </summary>
    Private Sub m_objDocumentTabManager_AddNewType(ByVal sender As Object, ByVal objClauseNode As QUAVOVEXNavigatorNodeTag) Handles m_objDocumentTabManager.AddNewType
        m_objProjectNavigatorManager_DownloadSystemClause({objClauseNode})
    End Sub

    Private Sub m_objDocumentTabManager_HandleEditOfficeValueClick(ByVal sender As Object, ByVal objKeyword As DorvaBex.Keyword) Handles m_objDocumentTabManager.HandleEditOfficeValueClick
        Me.m_objOfficeValuesManager.EditOfficeValues(objKeyword)
    End Sub

    Private Sub m_objDocumentTabManager_HandleAsClauseClick(ByVal sender As Object, _
                                                            ByVal objKeyword As DorvaBex.Keyword, _
                                                            ByVal objParentSystemID As Guid) Handles m_objDocumentTabManager.HandleAsClauseClick
        Me.m_objProjectNavigatorManager.HandleAsClauseClick(sender, objKeyword, objParentSystemID)
    End Sub

    ''' <summary>
    ''' The new clause type comes from the suffix of the keyword's GuidanceID, matched without
    ''' regard to case, with the first match winning. "_R_Per" gives Preliminary, "_R_Exe"
    ''' Execution, "_R_Fab" Product, "_R_Com" Performance and "_R_FM" FMGuidance. For example
    ''' "X_Y_r_exe" gives Execution. An empty or unmatched ID gives System. objSelectedKeyword must
    ''' not be Nothing because GuidanceID is read unconditionally.
    ''' </summary>
    Private Sub m_objDocumentTabManager_AddNewClause(ByVal sender As Object, _
                                                                 ByVal objSelectedEntity As DorvaBex.Entity, _
                                                                 ByVal objSelectedKeyword As DorvaBex.Keyword, _
                                                                 ByVal objSuggestedClauses() As QUAVOVEXOnlineService.EntityClassificationItem, _
                                                                 ByVal objParentSystemID As Guid) Handles m_objDocumentTabManager.AddNewClause
        Dim enmNewEntityType As Entity.enumEntityType = Entity.enumEntityType.System

        If (String.IsNullOrEmpty(objSelectedKeyword.GuidanceID)) Then
            enmNewEntityType = Entity.enumEntityType.System
        ElseIf (objSelectedKeyword.GuidanceID.EndsWith("_R_Per", StringComparison.InvariantCultureIgnoreCase)) Then
            enmNewEntityType = Entity.enumEntityType.Preliminary
        ElseIf (objSelectedKeyword.GuidanceID.EndsWith("_R_Exe", StringComparison.InvariantCultureIgnoreCase)) Then
            enmNewEntityType = Entity.enumEntityType.Execution
        ElseIf (objSelectedKeyword.GuidanceID.EndsWith("_R_Fab", StringComparison.InvariantCultureIgnoreCase)) Then
            enmNewEntityType = Entity.enumEntityType.Product
        ElseIf (objSelectedKeyword.GuidanceID.EndsWith("_R_Com", StringComparison.InvariantCultureIgnoreCase)) Then
            enmNewEntityType = Entity.enumEntityType.Performance
        ElseIf (objSelectedKeyword.GuidanceID.EndsWith("_R_FM", StringComparison.InvariantCultureIgnoreCase)) Then
            enmNewEntityType = Entity.enumEntityType.FMGuidance
        End If
        
        ' Clauses requested from the office master editor are created against the office spec,
        ' using a fresh AddUserCreatedContent, and the work is bracketed by Begin/End
        ' OfficeMasterUpdate notifications with empty user info. There is no Try/Finally, so the
        ' end notification is posted only if CreateNewClause returns normally.
        If sender IsNot Nothing AndAlso TypeOf sender Is SyvoNo.ucOfficeMasterEditor Then
            NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.BeginOfficeMasterUpdate", Me, New Hashtable())
            Dim objAddUserCreatedContent = New AddUserCreatedContent(OfficeMastersManager.GetOfficeSpec, m_objLicenceInfo, _
                            New CreateNewClause(OfficeMastersManager.GetOfficeSpec, m_objLicenceInfo))
            objAddUserCreatedContent.CreateNewClause(enmNewEntityType, objSelectedEntity, objSelectedKeyword, Nothing, objSuggestedClauses, True, True, objParentSystemID)
            NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.EndOfficeMasterUpdate", Me, New Hashtable())
        Else
            ' Project clauses use the controller's shared helper. The only argument that differs
            ' from the office master call is the seventh, which is False here.
            GetAddUserCreatedContent().
                CreateNewClause(enmNewEntityType, objSelectedEntity, objSelectedKeyword, Nothing, objSuggestedClauses, True, False, objParentSystemID)
        End If
    End Sub

    ''' <summary>
    ''' Creating and duplicating a clause work section both go to the project navigator, each
    ''' passing True as the final argument.
    ''' </summary>
    Private Sub m_objDocumentTabManager_AddNewClauseWorkSection(ByVal sender As Object, _
                                                                ByVal objWorkSection As DorvaBex.ClassificationItem, _
                                                                ByVal objSelectedEntity As DorvaBex.Entity) Handles m_objDocumentTabManager.AddNewClauseWorkSection
        Me.m_objProjectNavigatorManager.CreateNewClauseWorkSection(objWorkSection, objSelectedEntity, True)
    End Sub

    Private Sub m_objDocumentTabManager_DuplicateClauseWorkSection(ByVal sender As Object, ByVal objWorkSection As ClassificationItem, ByVal objSelectedEntity As Entity) Handles m_objDocumentTabManager.DuplicateClauseWorkSection
        Me.m_objProjectNavigatorManager.DuplicateExistingClauseWorkSection(objWorkSection, objSelectedEntity, True)
    End Sub

#End Region

#Region "ucDocumentTabEditor Manufacturer callabacks"

    ''' <summary>
    ''' Creating and editing a custom manufacturer share one navigator method. Nothing means create,
    ''' and an existing Manufacturer means edit.
    ''' </summary>
    Private Sub m_objDocumentTabManager_HandleCustomManufacturer(ByVal sender As Object, ByVal objKeyword As Keyword) Handles m_objDocumentTabManager.HandleCustomManufacturer
        Me.m_objProjectNavigatorManager.CreateNewManufacturer(objKeyword, Nothing)
    End Sub

    Private Sub m_objDocumentTabManager_EditCustomManufacturer(ByVal sender As Object, ByVal objKeyword As Keyword, ByVal objManufacturer As Manufacturer) Handles m_objDocumentTabManager.EditCustomManufacturer
        Me.m_objProjectNavigatorManager.CreateNewManufacturer(objKeyword, objManufacturer)
    End Sub

#End Region

#Region " ucDocumentTabEditor Nodes Changed "

    ''' <summary>
    ''' Refresh requests from the editors are passed through to the controller's own refresh
    ''' routines.
    ''' </summary>
    Private Sub m_objDocumentTabManager_RefreshProjectNavigator() Handles m_objDocumentTabManager.RefreshProjectNavigator
        Me.DoRefreshProjectNavigator()
    End Sub

    Private Sub m_objDocumentTabManager_RefreshProjectNavigatorNodeTitles(ByVal entities As List(Of Entity)) Handles m_objDocumentTabManager.RefreshNavigatorNodeTitles
        Me.DoRefreshProjectNavigatorNodeTitles(entities)
    End Sub

    ''' <summary>
    ''' The navigator identifies system nodes by string, so each Guid is converted with the default
    ''' ToString format, for example "3f2504e0-4f89-11d3-9a0c-0305e82c3301". A Nothing array would
    ''' throw a NullReferenceException in Select.
    ''' </summary>
    Private Sub m_objDocumentTabManager_RefreshSystemNode(ByVal systemEntityIds() As Guid) Handles m_objDocumentTabManager.RefreshSystemNodes
        Dim systems() As String = systemEntityIds.Select(Function(guid) guid.ToString()).ToArray()
        Me.m_objProjectNavigatorManager.DoRefreshSytemNode(systems)
    End Sub

#Region " Dock Tab Management "

    ''' <summary>
    ''' This overload closes every tab. The overload taking a list closes only the tabs in that
    ''' list.
    ''' </summary>
    Public Sub CloseAllDockTabs()
        '*** notify the document tab manager to close all the open tabs
        Me.m_objDocumentTabManager.CloseAllDockTabs()
    End Sub

    Public Sub CloseAllDockTabs(ByVal tabList As List(Of DevComponents.DotNetBar.DockContainerItem))
        '*** notify the document tab manager to close the tabs in the list
        Me.m_objDocumentTabManager.CloseSelectedTabs(tabList)
    End Sub

    ''' <summary>
    ''' The tabs left open depend entirely on the list the caller builds. This method passes the
    ''' list on unchanged, just like the list overload of CloseAllDockTabs.
    ''' </summary>
    Public Sub CloseAllButSelectedTab(ByVal tabList As List(Of DevComponents.DotNetBar.DockContainerItem))
        '*** notify the document tab manager to close all the open tabs apart from the currently selected tab
        Me.m_objDocumentTabManager.CloseSelectedTabs(tabList)
    End Sub

    Public Sub CloseSelectedTab(ByVal tab As DevComponents.DotNetBar.DockContainerItem)
        '*** notify the document tab manager to close the selected tab
        Me.m_objDocumentTabManager.CloseSelectedTab(tab)
    End Sub

#End Region

#Region " Contracts Management "


    ''' <summary>
    ''' The dialog returns Nothing when no sections are chosen, and this method stops there.
    ''' Otherwise the chosen sections are added to m_objSpec through a preliminary-cache progress
    ''' form owned by m_objOwner.
    ''' </summary>
    Private Sub m_objDocumentTabManager_ShowSelectContract(ByVal strContractCode As String) Handles m_objDocumentTabManager.ShowSelectContract
        'CONTRACT DATA IMPORT FUNCTION
        Dim arrSectionNodes() As QUAVOVEXNavigatorNodeTag = ShowSelectContractDialogAndGetWorkSections(frmSelectContract.SelectContractDialogType.AddPreliminCacheProgress,
                                                                                                  strContractCode)

        If arrSectionNodes Is Nothing Then
            Exit Sub
        End If

        Dim frmCacheClause As New frmCacheProgress(Me.m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.PreliminEntitiesCache))
        frmCacheClause.AddSection(Me.m_objSpec, Me.m_objLicenceInfo, arrSectionNodes, False, False)

        If (frmCacheClause.Cancel) Then
            'cancelled
        End If

    End Sub

#End Region

#Region "Lost Connection"

    ''' <summary>
    ''' A connection loss detected inside a document tab is shown through the controller's common
    ''' lost-connection handling.
    ''' </summary>
    Private Sub m_objDocumentTabManager_LostConnection() Handles m_objDocumentTabManager.LostConnection
        LostConnectionShown()
    End Sub

#End Region

#Region " Toogle Guidance add user note "
    ''' <summary>
    ''' The editor decides whether adding a user note is allowed for its current selection, and the
    ''' guidance pane's button follows that decision.
    ''' </summary>
    Private Sub m_objDocumentTabManager_ToogleGuidanceAddUserNote(ByVal bEnabled As Boolean) Handles m_objDocumentTabManager.ToggleGuidanceAddNote
        Me.m_objQUAVOVEXGuidanceManager.ToggleAddUserNoteButton(bEnabled)
    End Sub
#End Region

#Region "Add Entity to Office Master"
    ''' <summary>
    ''' specification is ByRef, so if the navigator handler also takes it ByRef and replaces it, the
    ''' replacement reaches whoever raised the event.
    ''' </summary>
    Private Sub m_objDocumentTabManager_AddEntityToOfficeMaster(ByRef specification As DorvaBex.Specification,
                                                                entityId As Guid, parentSystemId As Guid) Handles m_objDocumentTabManager.AddEntityToOfficeMaster
        Me.m_objProjectNavigatorManager_AddEntityToOfficeMaster(specification, entityId, parentSystemId)
    End Sub

#End Region

#Region "Validate Actions"

    ''' <summary>
    ''' The system's cached validate actions are reloaded first, so the notification and the
    ''' outstanding-actions check that follow see the refreshed data. The spec is marked out of date
    ''' if any outstanding actions remain and up to date otherwise, unless validate status changes
    ''' are suppressed in the current options.
    ''' </summary>
    Private Sub m_objDocumentTabManager_RefreshValidateActionsInUIForSystem(systemID As Guid) Handles m_objDocumentTabManager.RefreshValidateActionsInUIForSystem
        'Force a refresh...
        Me.m_objSpec.CacheAccessor.ReloadValidateActionsForSystemPrelim(systemID)
        Me.PostValidateChangedNotification()

        'Finally set the status to indicate the spec is out of date...
        If Not LorneRen.ValidateOptions.CurrentOptions().GetIsSuppressed Then 'do not change the status if this is suppressed.
            If Me.m_objSpec.HasOutstandingValidateActions(OutstandingValidateSummary.SourceType.None) Then
                SetValidateStatus(ValidateStatus.SpecOutOfDate, False)
            Else
                SetValidateStatus(ValidateStatus.SpecUpToDate, False)
            End If
        End If
    End Sub

#End Region

#End Region

#End Region

#Region "Revisions - Comparison - Summary"

#Region "Revisions Callbacks "
    ''' <summary>
    ''' Comparison XML produced by the revisions manager is shown in a document tab under the given
    ''' report ID. bIsSystem is passed along so that a later refresh can call the matching history
    ''' method.
    ''' </summary>
    Private Sub m_objRevisionsManager_ShowComparisonReport(ByVal xComparison As System.Xml.Linq.XElement, ByVal strReportID As String, ByVal bIsSystem As Boolean) Handles m_objRevisionsManager.ShowComparisonReport
        m_objDocumentTabManager.DisplayRevisionReport(xComparison, strReportID, bIsSystem)
    End Sub

#End Region

#Region "Document Tab Manager Callbacks "

    ''' <summary>
    ''' A refresh rebuilds the report by asking the revisions manager again with the stored ID,
    ''' choosing the system or prelim history from bIsSystem.
    ''' </summary>
    Private Sub m_objDocumentTabManager_RefreshComparisonReport(strReportID As String, bIsSystem As Boolean) Handles m_objDocumentTabManager.RefreshComparisonReport

        If bIsSystem Then
            m_objRevisionsManager.ViewSystemRevisionHistory(strReportID)
        Else
            m_objRevisionsManager.ViewPrelimRevisionHistory(strReportID)
        End If
    End Sub

#End Region

#End Region

#Region "Summary"
    ''' <summary>
    ''' Project summaries follow the same round trip as comparison reports: they are shown by the
    ''' tab manager and refreshed through ViewProjectRevisionHistory.
    ''' </summary>
    Private Sub m_objRevisionsManager_ShowSummaryReport(ByVal xComparison As System.Xml.Linq.XElement, ByVal strReportID As String) Handles m_objRevisionsManager.ShowSummaryReport
        m_objDocumentTabManager.DisplaySummaryReport(xComparison, strReportID)
    End Sub

    Private Sub m_objDocumentTabManager_RefreshSummaryReport(strReportID As String) Handles m_objDocumentTabManager.RefreshSummaryReport
        m_objRevisionsManager.ViewProjectRevisionHistory(strReportID)
    End Sub
#End Region

#Region "System Report"
    ''' <summary>
    ''' The two label IDs select the revision labels to compare for one system. Prelim reports use
    ''' the same scheme below.
    ''' </summary>
    Private Sub m_objDocumentTabManager_ShowSystemReport(strSystemID As String, strFirstLabelID As String, strSecondLabelID As String) Handles m_objDocumentTabManager.ShowSystemReport
        m_objRevisionsManager.ViewSystemRevisionHistory(strSystemID, strFirstLabelID, strSecondLabelID)
    End Sub
#End Region

#Region "Prelim Report"
    Private Sub m_objDocumentTabManager_ShowPrelimReport(strPrelimID As String, strFirstLabelID As String, strSecondLabelID As String) Handles m_objDocumentTabManager.ShowPrelimReport
        m_objRevisionsManager.ViewPrelimRevisionHistory(strPrelimID, strFirstLabelID, strSecondLabelID)
    End Sub
#End Region

#Region "ucReportEditor callbacks"

    ''' <summary>
    ''' Any document click opens the drawings and documents editor for the whole spec.
    ''' </summary>
    Private Sub m_objReportManager_ReportDocumentClicked(ByVal sender As Object, ByVal objDoc As DrawingAndDocument) Handles m_objReportManager.ReportDocumentClicked
        '*** display the document and drawings editor
        m_objDocumentTabManager.DisplayDrawingsAndDocumentsEditor(Me.m_objSpec)
    End Sub

    ''' <summary>
    ''' SystemEntity is tested before PreliminaryEntity. A system is selected under its own ID, and
    ''' a preliminary clause under its primary classification item's parent; if that parent is
    ''' Nothing, nothing is selected. Any other entity is selected once in each parent system, so it
    ''' opens in every one of them, or in none if the list is empty.
    ''' </summary>
    Private Sub m_objReportManager_ReportEntityClicked(ByVal sender As Object, ByVal objEntity As Entity) Handles m_objReportManager.ReportEntityClicked
        If (TypeOf objEntity Is SystemEntity) Then
            '*** systems just display the entity
            Me.m_objDocumentTabManager.SelectEntity(objEntity.EntityID, objEntity)
        ElseIf (TypeOf objEntity Is PreliminaryEntity) Then
            Dim objParentClassificationItem As ClassificationItem
            objParentClassificationItem = objEntity.PrimaryClassificationItem.ParentClassificationItem
            If (Not objParentClassificationItem Is Nothing) Then
                Me.m_objDocumentTabManager.SelectPrelimEntity(objParentClassificationItem.ClassificationItemID, objEntity)
            End If
        Else
            '*** else need to get parent systems
            For Each oParentSystemID As Guid In objEntity.GetParentSystemIDs()
                Me.m_objDocumentTabManager.SelectEntity(oParentSystemID, objEntity)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Keywords are located the same way as entities in ReportEntityClicked. A keyword inside a
    ''' shared entity is selected once per parent system.
    ''' </summary>
    Private Sub m_objReportManager_ReportKeywordClicked(ByVal sender As Object, ByVal objParentEntity As Entity, ByVal objKeyword As Keyword) Handles m_objReportManager.ReportKeywordClicked
        If (TypeOf objParentEntity Is SystemEntity) Then
            '*** systems just display the entity
            Me.m_objDocumentTabManager.SelectKeyword(objParentEntity.EntityID, objParentEntity, objKeyword)
        ElseIf (TypeOf objParentEntity Is PreliminaryEntity) Then
            Dim objParentClassificationItem As ClassificationItem
            objParentClassificationItem = objParentEntity.PrimaryClassificationItem.ParentClassificationItem
            If (Not objParentClassificationItem Is Nothing) Then
                Me.m_objDocumentTabManager.SelectPrelimKeyword(objParentClassificationItem.ClassificationItemID, objParentEntity, objKeyword)
            End If
        Else
            '*** else need to get parent systems
            For Each oParentSystemID As Guid In objParentEntity.GetParentSystemIDs()
                Me.m_objDocumentTabManager.SelectKeyword(oParentSystemID, objParentEntity, objKeyword)
            Next
        End If

    End Sub
 
#End Region

End Class
