' Opens and manages the dock tabs for Office Master editors and for the update summary reports of
' the current specification and of the Office Masters. Each display method follows one pattern:
' build a string tab key, look it up on a bar, and either create, wire and select a new control in
' m_objDockTabs, or reselect the existing tab (report tabs are also repopulated). Most editor and
' report events are passed on unchanged as this class's own events so that listeners elsewhere can
' act on them. Outstanding Office Master changes are read from OfficeMasterCache.SharedManager and
' turned into ValidateOMGuidanceWrapper lists, from which ValidateReportGenerator builds an
' XElement summary. Each report control's RefreshReport is wired back to the method that built it,
' so a refresh regenerates the summary and reuses the open tab.
Imports DevComponents.DotNetBar
Imports SyvoNo
Imports ElteNex
Imports DorvaBex
Imports QuataLix
Imports PriraVio
Imports QUAVOVEXSpecificationUtil
Imports FenviTo
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Linq
Imports System.Xml.Linq
Imports JalriVik.Insights.Client

Partial Public Class DocumentTabManager
    Implements INBSUIManager
    Implements IDisposable

#Region "P R O P E R T I E S"

#Region "P U B L I C    S H A R E D"

#End Region

#Region "P R I V A T E"

#End Region

#Region "P A R T I A L"

#Region "E V E N T S"

#End Region

#End Region

#End Region

#Region "M E T H O D S"

#Region "P A R T I A L"

#Region "O F F I C E   M A S T E R"

    ''' <summary>
    ''' Opens or brings forward the editor tab keyed "OM_" plus the entity ID. An excluded entity
    ''' only gets a warning and a navigator refresh. bOMisPublished is passed unchanged to whichever
    ''' Initialize method matches the entity's runtime type.
    ''' </summary>
    Public Sub DisplayOfficeMasterEditor(ByVal objSystem As Entity, Optional bOMisPublished As Boolean = False)
        If objSystem.IsExcluded Then
            MessageBox.Show("This system has been excluded and is no longer available.", "System not available", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            RaiseEvent RefreshProjectNavigator()
        Else
            Dim objDockTab As DockContainerItem
            ' The same key is used for the bar lookup, the IndexOf search and the new tab's name,
            ' so a later call for this entity finds the tab. IndexOf returns -1 when no item with
            ' that name is on the bar, which selects the create branch.
            Dim objTabBar As Bar = GetBarWithEditor("OM_" & objSystem.EntityID.ToString())
            Dim intIndex As Integer = objTabBar.Items.IndexOf("OM_" & objSystem.EntityID.ToString())
            If intIndex = -1 Then
                Dim dockTabTitle As String = FormatDockTabTitle(objSystem.ClauseTitleFull, False)
                objDockTab = New DockContainerItem("OM_" & objSystem.EntityID.ToString(), dockTabTitle)
                objDockTab.Image = My.Resources.office_master_16x16
                ' Only tabs created here are added to m_objOpenDocumentTabs; reselecting an
                ' existing tab adds nothing.
                m_objOpenDocumentTabs.Add(objDockTab)
                ' The handlers are attached before any Initialize call, so every event the editor
                ' raises after construction reaches this manager. Most of them forward the
                ' editor's requests to other parts of this class.
                Dim objEditor As New SyvoNo.ucOfficeMasterEditor(m_objLicenceInfo)
                AddHandler objEditor.ShowGuidance, AddressOf Editor_ShowGuidance
                AddHandler objEditor.ShowQUAVOVEXPlus, AddressOf Editor_ShowQUAVOVEXPlus
                AddHandler objEditor.ShowQUAVOVEXPlusManufacturerPage, AddressOf Editor_ShowQUAVOVEXPlusManufacturer
                AddHandler objEditor.HandleSuperBoxSelections, AddressOf Editor_HandleSuperBoxSelections
                AddHandler objEditor.HandleEditOfficeValueClick, AddressOf Editor_HandleEditOfficeValueClick
                AddHandler objEditor.HandleAsClauseClick, AddressOf Editor_HandleAsClauseClick
                AddHandler objEditor.ShowContractorsChoiceReport, AddressOf Editor_DisplayContractorsChoiceReport
                AddHandler objEditor.SystemUpdated, AddressOf Editor_SystemUpdated
                AddHandler objEditor.SystemDeleted, AddressOf Editor_SystemDeleted
                AddHandler objEditor.CreateScheduleFromEntity, AddressOf Editor_CreateSchedule
                AddHandler objEditor.ScrollToEntityInAnotherEditor, AddressOf Editor_ScrollToEntity
                AddHandler objEditor.ShowSchedule, AddressOf Editor_ShowSchedule
                AddHandler objEditor.AddUserGuidanceNote, AddressOf Editor_AddUserGuidanceNote
                AddHandler objEditor.EditUserGuidanceNote, AddressOf Editor_EditUserGuidanceNote
                AddHandler objEditor.DeleteUserGuidanceNote, AddressOf Editor_DeleteUserGuidanceNote
                AddHandler objEditor.AddNewClause, AddressOf Editor_AddNewClause
                AddHandler objEditor.HandleCustomManufacturerClick, AddressOf Editor_HandleCustomManufactuer
                AddHandler objEditor.ShowProjectDetailsWindow, AddressOf Editor_ShowProjectDetailsWindow
                AddHandler objEditor.ShowDocumentsAndDrawingsReport, AddressOf Editor_DisplayDocumentsAndDrawingsReport
                AddHandler objEditor.RefreshSystemEditor, AddressOf Editor_RefreshSystemEditor
                AddHandler objEditor.EditManufacturer, AddressOf Editor_EditCustomManufactuer
                AddHandler objEditor.LostConnection, AddressOf Editor_LostConnection
                AddHandler objEditor.ToggleGuidanceAddUserNote, AddressOf Editor_ToggleGuidanceAddUserNote
                AddHandler objEditor.OnValidateAcceptAndMoveNext, AddressOf Editor_ValidateAcceptAndMoveNext
                AddHandler objEditor.OnValidateAcceptChange, AddressOf Editor_ValidateAcceptChange
                AddHandler objEditor.OnValidateRejectAndMoveNext, AddressOf Editor_ValidateRejectAndMoveNext
                AddHandler objEditor.OnValidateRejectChange, AddressOf Editor_ValidateRejectChange
                AddHandler objEditor.OnValidateShowReport, AddressOf Editor_ValidateShowReport
                AddHandler objEditor.OnDownloadCurrentClausePreview, AddressOf Editor_DownloadCurrentClausePreview
                AddHandler objEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed
                ' ServiceAccessDenied is not forwarded as an event. It forces an immediate timed
                ' ping on the shared controller instead.
                AddHandler objEditor.ServiceAccessDenied, Sub()
                                                              QUAVOVEXFatController.SharedController.ForceTimedPing()
                                                          End Sub
                ' SystemEntity is tested first, then PreliminaryEntity. Any other Entity type
                ' falls through to the clause editor.
                If TypeOf objSystem Is SystemEntity Then
                    objEditor.InitializeSystemEditor(DirectCast(objSystem, SystemEntity), bOMisPublished)
                ElseIf TypeOf objSystem Is PreliminaryEntity Then
                    objEditor.InitializeWorkSectionEditor(DirectCast(objSystem, PreliminaryEntity), bOMisPublished)
                Else
                    objEditor.InitializeClauseEditor(objSystem, bOMisPublished)
                End If
                ' The control is attached only after initialization, so the tab never hosts an
                ' editor that has not been initialized.
                objDockTab.Control = objEditor
                ' SetButtonStatus(False) is called only when the entity is not checked out to the
                ' current user. Otherwise the editor keeps the button state it set during
                ' initialization.
                If objSystem.IsCheckedOutToCurrentUser = False Then
                    objEditor.SetButtonStatus(False)
                End If
                ' New tabs always go on m_objDockTabs, even though the lookup above searched the
                ' bar returned by GetBarWithEditor. The bar is made visible again if it was
                ' hidden.
                m_objDockTabs.Items.Add(objDockTab)
                If m_objDockTabs.Visible = False Then
                    m_objDockTabs.Visible = True
                End If
                m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(objDockTab)

                ' RecalcLayout and DoEvents let the newly added tab lay out and process pending
                ' messages before it takes focus.
                m_objDockTabs.RecalcLayout()
                Application.DoEvents()
                objDockTab.Focus()
                ' Guidance is shown only when a tab is first created, with the entity's GuidanceID
                ' and True. The report path raises the same event with False.
                RaiseEvent DisplayGuidance(objSystem.GuidanceID, objSystem.EntityID, True)

                ' The telemetry event uses the formatted tab title, so it records what the user
                ' saw on the tab.
                Telemetry.AddEvent($"{objDockTab.Text} opened")

            Else
                ' An existing tab is only reselected and focused. The editor is not reinitialized
                ' and no guidance event is raised.
                objTabBar.SelectedDockTab = objTabBar.Items.IndexOf("OM_" & objSystem.EntityID.ToString())
                objTabBar.RecalcLayout()
                Application.DoEvents()
                objTabBar.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This handler and the other Editor_Validate handlers re-raise the editor's event with the
    ''' same arguments. Listeners to this class's events therefore do the actual accept and reject
    ''' work.
    ''' </summary>
    Public Sub Editor_ValidateAcceptAndMoveNext(sender As Object, spec As Specification, selectedEntityID As Guid, selectedKeywordID As Guid)
        RaiseEvent OnValidateAcceptAndMoveNext(sender, spec, selectedEntityID, selectedKeywordID)
    End Sub

    Public Sub Editor_ValidateAcceptChange(sender As Object, spec As Specification, selectedEntityID As Guid, selectedKeywordID As Guid)
        RaiseEvent OnValidateAcceptChange(sender, spec, selectedEntityID, selectedKeywordID)
    End Sub

    ''' <summary>
    ''' Editor_ValidateAcceptAll and Editor_ValidateAcceptAllRefDocChanges are not attached in
    ''' DisplayOfficeMasterEditor. They are public and only forward the sender.
    ''' </summary>
    Public Sub Editor_ValidateAcceptAll(sender As Object)
        RaiseEvent OnValidateAcceptAll(sender)
    End Sub

    Public Sub Editor_ValidateAcceptAllRefDocChanges(sender As Object)
        RaiseEvent OnValidateAcceptAllRefDocChanges(sender)
    End Sub

    Public Sub Editor_ValidateRejectAndMoveNext(sender As Object, spec As Specification, selectedEntityID As Guid, selectedKeywordID As Guid)
        RaiseEvent OnValidateRejectAndMoveNext(sender, spec, selectedEntityID, selectedKeywordID)
    End Sub

    Public Sub Editor_ValidateRejectChange(sender As Object, spec As Specification, selectedEntityID As Guid, selectedKeywordID As Guid)
        RaiseEvent OnValidateRejectChange(sender, spec, selectedEntityID, selectedKeywordID)
    End Sub

    ''' <summary>
    ''' The report's HideUpdates handler calls this method with a Nothing sender.
    ''' </summary>
    Public Sub Editor_ValidateHideUpdates(sender As Object)
        RaiseEvent OnValidateHideUpdates(sender)
    End Sub

    Public Sub Editor_ValidateShowReport(sender As Object)
        RaiseEvent OnValidateShowReport(sender)
    End Sub

    ''' <summary>
    ''' The report's StopUpdates handler calls this method with a Nothing sender.
    ''' </summary>
    Public Sub Editor_ValidateSuppressUpdates(sender As Object)
        RaiseEvent OnValidateSuppressUpdates(sender)
    End Sub

    ''' <summary>
    ''' The three string IDs are forwarded as strings; no parsing happens here.
    ''' </summary>
    Public Sub Editor_DownloadCurrentClausePreview(sender As Object, strQUAVOVEXSourceID As String, strOfficeMasterID As String, strNotation As String)
        RaiseEvent OnDownloadCurrentClausePreview(sender, strQUAVOVEXSourceID, strOfficeMasterID, strNotation)
    End Sub

    ''' <summary>
    ''' Rebuilds the Office Master update summary from the cache on every call. It is also the
    ''' report's RefreshReport handler, so a refresh repopulates the open tab rather than creating a
    ''' second one. The tab key combines OFFICE_MASTER_UPDATE_REPORT_PREFIX with
    ''' m_officeMasterUpdateReportId.
    ''' </summary>
    Public Sub DisplayOMValidateSummaryReport()
        'find open update report and make active
        Dim strTabId As String = OFFICE_MASTER_UPDATE_REPORT_PREFIX & m_officeMasterUpdateReportId.ToString()

        ' The cache list is taken as it stands. When it is empty, the generator receives an empty
        ' wrapper list.
        Dim listOMsWithOutstandingValidateItems As List(Of OMCacheItem) = SyvoNo.OfficeMasterCache.SharedManager.OfficeMasterItemsWithOutstandingValidate

        'It may be possible to have a transfer of a subsystem or clause with an outstanding office master change
        Dim listValidateOMGuidanceWrapper As New List(Of ValidateOMGuidanceWrapper)
        ' Both EntityID and SourceEntityID are set to the Office Master ID. Notation joins
        ' classification and clause number, for example "F10" and "120" give "F10/120".
        For Each omCacheItem As OMCacheItem In listOMsWithOutstandingValidateItems
            Dim omGuidanceWrapper = New ValidateOMGuidanceWrapper
            omGuidanceWrapper.EntityID = omCacheItem.OfficeMaster_ID
            omGuidanceWrapper.SourceEntityID = omCacheItem.OfficeMaster_ID
            omGuidanceWrapper.Title = omCacheItem.Title
            omGuidanceWrapper.Notation = omCacheItem.Classification & "/" & omCacheItem.Clause_Number
            omGuidanceWrapper.EntityType = omCacheItem.Entity_Type
            listValidateOMGuidanceWrapper.Add(omGuidanceWrapper)
        Next

        ' A Nothing summary means there is nothing to report. The user gets an information box and
        ' no tab is created or updated.
        Dim xOMTechnicalChangeSummary As XElement = ValidateReportGenerator.GetOMTechnicalChangeSummary(listValidateOMGuidanceWrapper)
        If xOMTechnicalChangeSummary Is Nothing Then
            'show message that all clauses are up to date but note changes have been made
            MessageBox.Show("Your Office Master is up to date with QUAVOVEX.", "Office Master up to date", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else

            ' GetBarWithRevisionReport chooses the bar to search. A result of -1 below means no
            ' report tab with this key exists on it.
            Dim objReportBar As Bar = GetBarWithRevisionReport(strTabId)
            Dim intReportTabIndex As Integer = objReportBar.Items.IndexOf(strTabId)

            Dim updateReport As DockContainerItem

            If intReportTabIndex = -1 Then
                updateReport = New DockContainerItem(strTabId, "Update report: Office Masters")
                m_objOpenDocumentTabs.Add(updateReport)
                ' RecalcLayout is called here before the control is built and before the tab is
                ' added to m_objDockTabs.
                objReportBar.RecalcLayout()

                Dim objSummaryReport As New LorneRen.ucSummaryReport(Me.m_officeMasterUpdateReportId)
                ' RefreshReport re-enters this method. The tab then exists, so the else branch
                ' repopulates the same control with a fresh summary.
                AddHandler objSummaryReport.RefreshReport, AddressOf DisplayOMValidateSummaryReport
                AddHandler objSummaryReport.ShowOMClause, AddressOf ShowOMValidateClause

                objSummaryReport.PopulateOMReport(xOMTechnicalChangeSummary)
                ' The report ID is registered in ActiveEditors.UpdateReportEditors only when the
                ' tab is created, not when it is refreshed.
                ActiveEditors.GetInstance().UpdateReportEditors.Add(m_officeMasterUpdateReportId)
                updateReport.Control = objSummaryReport

                m_objDockTabs.Items.Add(updateReport)
                If m_objDockTabs.Visible = False Then
                    m_objDockTabs.Visible = True
                End If
                m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(updateReport)
                m_objDockTabs.RecalcLayout()
            Else
                ' The existing tab is fetched through m_objDockManager rather than objReportBar.
                ' If GetItem returns Nothing, repopulating is skipped but the tab index is still
                ' selected on the bar.
                updateReport = CType(m_objDockManager.GetItem(strTabId), DockContainerItem)
                If updateReport IsNot Nothing Then
                    Dim objNewSummaryReport As LorneRen.ucSummaryReport = CType(updateReport.Control, LorneRen.ucSummaryReport)
                    objNewSummaryReport.PopulateOMReport(xOMTechnicalChangeSummary)
                End If
                objReportBar.SelectedDockTab = objReportBar.Items.IndexOf(strTabId)
                objReportBar.RecalcLayout()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns one wrapper for each outstanding cache item whose Office Master ID appears in the
    ''' specification, in cache order. The list is empty when spec is Nothing, when nothing is
    ''' outstanding, or when no IDs match. Unlike DisplayOMValidateSummaryReport, it leaves
    ''' EntityType unset.
    ''' </summary>
    Public Function GetQUAVOVEXGrandparentOMChangesInSpec(spec As Specification) As List(Of ValidateOMGuidanceWrapper)
        'It is possible to have create schedule entities coming from another Master with outstanding OM changes
        If spec Is Nothing Then Return New List(Of ValidateOMGuidanceWrapper)
        Dim listValidateOMGuidanceWrapper As New List(Of ValidateOMGuidanceWrapper)
        ' The boolean check is made first, and the item list is only read and counted when it
        ' returns True.
        If SyvoNo.OfficeMasterCache.SharedManager.HasOutstandingValidateActions() Then
            Dim listOMsWithOutstandingValidateItems As List(Of OMCacheItem) = SyvoNo.OfficeMasterCache.SharedManager.OfficeMasterItemsWithOutstandingValidate
            If listOMsWithOutstandingValidateItems.Count > 0 Then
                'Get which master ids exist in this spec
                Dim lstTheseMasterIDs = spec.GetAllEntityOfficeMasterIDsInSpec()
                ' Example: with outstanding items for Office Masters A, B and C and spec IDs B and
                ' D, only B's wrapper is returned. The Where clause does not remove duplicates, so
                ' repeated cache items each produce a wrapper.
                If lstTheseMasterIDs.Count > 0 Then
                    'cycle through Office Master cache items and get the complete list of entityids containing that Master
                    Dim lstOfficeMasterCacheItem As List(Of OMCacheItem) = (From om As OMCacheItem In listOMsWithOutstandingValidateItems
                                                                            Where lstTheseMasterIDs.Contains(om.OfficeMaster_ID)).Select(Function(om) om).ToList()
                    For Each omWithOutstandingData As OMCacheItem In lstOfficeMasterCacheItem
                        listValidateOMGuidanceWrapper.Add(New ValidateOMGuidanceWrapper() With
                                                          {
                                                              .EntityID = omWithOutstandingData.OfficeMaster_ID,
                                                              .SourceEntityID = omWithOutstandingData.OfficeMaster_ID,
                                                              .Title = omWithOutstandingData.Title,
                                                              .Notation = omWithOutstandingData.Classification & "/" & omWithOutstandingData.Clause_Number
                                                          })
                    Next
                End If
            End If
        End If
        Return listValidateOMGuidanceWrapper
    End Function

#End Region

    ''' <summary>
    ''' Shows the update report for the current specification. When the save list has pending items,
    ''' it shows the unsaved-changes dialog and returns without building a report. The tab key is
    ''' "UpdateReport_" plus the specification's UpdateReportId.
    ''' </summary>
    Public Sub DisplayValidateSummaryReport()
        If m_objSpecification.SaveListManager.HasSaveItems() Then
            Dim frmResult = New LorneRen.frmUpdateReportUnsavedChanges()
            frmResult.ShowDialog()
        Else
            Dim strTabId As String = "UpdateReport_" & m_objSpecification.UpdateReportId.ToString()
            ' The navigator refresh is raised on every call with no unsaved items, including
            ' refreshes from an open report, before the summary is generated.
            RaiseEvent RefreshProjectNavigator()

            ' The summary combines the specification, its outstanding Office Master changes from
            ' GetQUAVOVEXGrandparentOMChangesInSpec, and the licence's TechnicalContent.
            Dim xTechnicalChangeSummary As XElement = ValidateReportGenerator.GetTechnicalChangeSummary(m_objSpecification, GetQUAVOVEXGrandparentOMChangesInSpec(m_objSpecification), m_objLicenceInfo.TechnicalContent)

            'we always need to display a result even if there are no more changes
            If xTechnicalChangeSummary Is Nothing Then
                'show message that all clauses are up to date but note changes have been made
                Dim updateReportMessage As String = "Your job is up to date with QUAVOVEX"
                ' The suffix is added only when the cache holds any Office Master items. With
                ' a count of 0 the message reads "Your job is up to date with QUAVOVEX",
                ' without a full stop. With a count of 1 or more it ends "...with QUAVOVEX and
                ' the Office Master."
                If SyvoNo.OfficeMasterCache.SharedManager.OfficeMasterItemCount > 0 Then
                    updateReportMessage += " and the Office Master."
                End If
                ' When the summary is Nothing, only this message box appears and no report tab is
                ' created or updated.
                MessageBox.Show(updateReportMessage, "Job up to date", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else

                Dim objReportBar As Bar = GetBarWithRevisionReport(strTabId)
                Dim intReportTabIndex As Integer = objReportBar.Items.IndexOf(strTabId)

                Dim updateReport As DockContainerItem

                If intReportTabIndex = -1 Then
                    ' The title embeds the specification title, for example "Block A" gives
                    ' "Update report: Block A". It is set only at creation, so a later title
                    ' change does not rename an open tab.
                    updateReport = New DockContainerItem(strTabId, String.Format("Update report: {0}", m_objSpecification.Title))
                    m_objOpenDocumentTabs.Add(updateReport)
                    objReportBar.RecalcLayout()

                    Dim objSummaryReport As New LorneRen.ucSummaryReport(Me.m_objSpecification.UpdateReportId)
                    ' The report's events are routed to local handlers. HideUpdates and
                    ' StopUpdates go through the Editor_ forwarders, while ShowUpdates and
                    ' ResumeUpdates raise their events directly. All four pass a Nothing sender.
                    AddHandler objSummaryReport.ShowClause, AddressOf ShowValidateClause
                    AddHandler objSummaryReport.ShowOMClause, AddressOf ShowOMValidateClause
                    ' RefreshReport re-enters this method. The unsaved-changes check and the
                    ' navigator refresh therefore run again before the open tab is repopulated.
                    AddHandler objSummaryReport.RefreshReport, AddressOf DisplayValidateSummaryReport
                    AddHandler objSummaryReport.ShowGuidance, AddressOf ValidateReportShowGuidance
                    AddHandler objSummaryReport.ShowUpdates, AddressOf ValidateReport_ShowUpdates
                    AddHandler objSummaryReport.HideUpdates, AddressOf ValidateReport_HideUpdates
                    AddHandler objSummaryReport.StopUpdates, AddressOf ValidateReport_StopUpdates
                    AddHandler objSummaryReport.ResumeUpdates, AddressOf ValidateReport_ResumeUpdates
                    AddHandler objSummaryReport.CloseReport, AddressOf ValidateReport_CloseReport
                    AddHandler objSummaryReport.AcceptAllChanges, AddressOf ValidateReport_AcceptAllChanges
                    AddHandler objSummaryReport.AcceptAllRefDocChanges, AddressOf ValidateReport_AcceptAllRefDocChanges

                    objSummaryReport.PopulateReport(xTechnicalChangeSummary)
                    updateReport.Control = objSummaryReport

                    m_objDockTabs.Items.Add(updateReport)
                    ' The UpdateReportId is registered only on creation, as in the Office Master
                    ' report path.
                    ActiveEditors.GetInstance().UpdateReportEditors.Add(m_objSpecification.UpdateReportId)
                    If m_objDockTabs.Visible = False Then
                        m_objDockTabs.Visible = True
                    End If
                    m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(updateReport)
                    m_objDockTabs.RecalcLayout()
                Else
                    ' If GetItem returns Nothing, the content stays as it was but the tab index is
                    ' still selected.
                    updateReport = CType(m_objDockManager.GetItem(strTabId), DockContainerItem)
                    If updateReport IsNot Nothing Then
                        Dim objNewSummaryReport = CType(updateReport.Control, LorneRen.ucSummaryReport)
                        objNewSummaryReport.PopulateReport(xTechnicalChangeSummary)
                    End If
                    objReportBar.SelectedDockTab = objReportBar.Items.IndexOf(strTabId)
                    objReportBar.RecalcLayout()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' An unparsable ID leaves entityId as Guid.Empty, because TryParse writes the default value on
    ''' failure. The notation is passed where the editor path passes a GuidanceID. bIsClauseRenumber
    ''' is not used.
    ''' </summary>
    Private Sub ValidateReportShowGuidance(strNotation As String, strEntityID As String, bIsClauseRenumber As Boolean)
        Dim entityId As Guid = Nothing
        Guid.TryParse(strEntityID, entityId)
        RaiseEvent DisplayGuidance(strNotation, entityId, False)
    End Sub

    ''' <summary>
    ''' Raised with a Nothing sender, because the report event carries no source.
    ''' </summary>
    Private Sub ValidateReport_ShowUpdates()
        RaiseEvent OnValidateUnHideUpdates(Nothing)
    End Sub

    Private Sub ValidateReport_HideUpdates()
        Editor_ValidateHideUpdates(Nothing)
    End Sub

    Private Sub ValidateReport_StopUpdates()
        Editor_ValidateSuppressUpdates(Nothing)
    End Sub

    Private Sub ValidateReport_ResumeUpdates()
        RaiseEvent OnValidateUnSuppressUpdates(Nothing)
    End Sub

    ''' <summary>
    ''' Both IDs go through Guid.Parse, so a malformed string throws here, unlike the TryParse in
    ''' ValidateReportShowGuidance. The clause is resolved in m_objSpecification and the parent ID
    ''' chooses which selection routine is used.
    ''' </summary>
    Private Sub ShowValidateClause(strClauseID As String, strParentSystemOrPrelimID As String, bIsPrelim As Boolean)
        If bIsPrelim Then
            SelectPrelimEntity(System.Guid.Parse(strParentSystemOrPrelimID), m_objSpecification.GetEntityByID(System.Guid.Parse(strClauseID)))
        Else
            SelectEntity(System.Guid.Parse(strParentSystemOrPrelimID), m_objSpecification.GetEntityByID(System.Guid.Parse(strClauseID)))
        End If
    End Sub

    ''' <summary>
    ''' Used by both report types. It passes the Office Master ID on as a string event, so the
    ''' listener opens the Office Master editor.
    ''' </summary>
    Private Sub ShowOMValidateClause(strOfficeMasterID As String)
        RaiseEvent ShowOMEditor(strOfficeMasterID)
    End Sub

#End Region

#End Region

End Class
