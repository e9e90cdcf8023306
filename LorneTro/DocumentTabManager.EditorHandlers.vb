' Handlers for events raised by the editor controls hosted in dock tabs. Most of them re-raise the
' event unchanged as a DocumentTabManager event, so that the outer UI handles it. The rest act on
' the tabs themselves: they retitle, close or re-mark a tab, which they find through a tag built
' from a prefix plus an ID ("OM_", "Sched_", "WorkSection_", "VISUALISE_" or a bare entity ID) and
' look up with GetBarWithEditor. The deletion handlers share _saveDialogResult with CloseDockTabs
' and set it to No before closing a tab. Title and dirty-marker text always passes through
' FormatDockTabTitle.
Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.ScrollBarEx
Imports QUAVOVEXLogging
Imports ElteNex
Imports ElteNex.ClientLibrary
Imports ElteNex.Dialogs
Imports ElteNex.Enums
Imports ElteNex.Enums.modEnum
Imports ElteNex.SpecificationSupport
Imports DorvaBex
Imports QuataLix
Imports FenneTro
Imports SyvoNo

Imports QuadaTix

Partial Public Class DocumentTabManager
    Implements INBSUIManager, IDisposable
#Region "New code"


#Region "Member variables and properties"

#End Region

#Region "Events"
#End Region

    ''' <summary>
    ''' Forwards the editor's request and adds the manager's current IsReadOnlyMode() result, so the
    ''' listener knows whether the document can be edited.
    ''' </summary>
    Private Sub Editor_ShowQUAVOVEXPlus(strEntityID As String, strGuidanceID As String, strManufacturerName As String, strProductName As String, enmSelectedEntityType As DorvaBex.Entity.enumEntityType, boolHasManufacturerClauseItem As Boolean, boolForceTab As Boolean)
        RaiseEvent DisplayQUAVOVEXPlus(strEntityID, strGuidanceID, strManufacturerName, strProductName, enmSelectedEntityType, boolHasManufacturerClauseItem, IsReadOnlyMode(), boolForceTab)
    End Sub

    Private Sub Editor_ShowQUAVOVEXPlusManufacturer(strManufacturerId As String)
        RaiseEvent ShowQUAVOVEXPlusManufacturerPage(strManufacturerId)
    End Sub

    Private Sub Editor_ShowSelectContract(strContractCode As String)
        RaiseEvent ShowSelectContract(strContractCode)
    End Sub

    ''' <summary>
    ''' Ctrl+P opens the publish/print backstage and Ctrl+W closes the selected tab; any other key
    ''' pressed with Ctrl is ignored here.
    ''' </summary>
    Private Sub Editor_CtrlAndKeyPressed(ByVal key As Keys)
        Select Case key
            Case Keys.P
                ShowPrintPanel()
            Case Keys.W
                CloseCurrentWindow()
        End Select
    End Sub

    ''' <summary>
    ''' Works on the shared controller's owning form: it expands the start button first and then
    ''' selects the publish tab inside the backstage.
    ''' </summary>
    Private Sub ShowPrintPanel()
        QUAVOVEXFatController.SharedController.OwningForm.Office2007StartButton1.Expanded = True
        QUAVOVEXFatController.SharedController.OwningForm.Backstage.SelectedTab = QUAVOVEXFatController.SharedController.OwningForm.stiBackstagePublish
    End Sub

    Private Sub CloseCurrentWindow()
        ' Does nothing when there is no dock bar or no tab is selected, so Ctrl+W on an empty
        ' workspace is harmless.
        If m_objDockTabs Is Nothing OrElse m_objDockTabs.SelectedDockContainerItem Is Nothing Then Return
        CloseDockTabs(New List(Of DockContainerItem) From {m_objDockTabs.SelectedDockContainerItem}, eEventSource.Code)
    End Sub

    Private Sub Editor_HandleSuperBoxSelections(ByVal sender As Object, ByVal objSuperBoxResults As QUAVOVEXSuperBoxResultEventArgs)
        RaiseEvent HandleSuperBoxResults(sender, objSuperBoxResults)
    End Sub

    Private Sub Editor_HandleEditOfficeValueClick(ByVal sender As Object, ByVal objKeyword As Keyword)
        RaiseEvent HandleEditOfficeValueClick(sender, objKeyword)
    End Sub

    Private Sub Editor_HandleAsClauseClick(ByVal sender As Object, ByVal objKeyword As Keyword, ByVal objParentSystemID As Guid)
        RaiseEvent HandleAsClauseClick(sender, objKeyword, objParentSystemID)
    End Sub

    Private Sub Editor_HandleShowBrokenLinkReport()
        RaiseEvent HandleShowBrokenLinkReport()
    End Sub

    Private Sub Editor_DisplayContractorsChoiceReport(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent DisplayContractorsChoiceReport(sender, e)
    End Sub

    Private Sub Editor_DisplaySpecialValueReport(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent DisplaySpecialValueReport(sender, e)
    End Sub

    Private Sub Editor_DisplayDocumentsAndDrawingsReport(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent DisplayDocumentsAndDrawingsReport(sender, e)
    End Sub

    ''' <summary>
    ''' An office master editor keys its tab as "OM_" plus the system ID, and every other editor
    ''' uses the bare ID, so the same system can have two tabs open at once without their tags
    ''' clashing.
    ''' </summary>
    Private Sub Editor_SystemUpdated(ByVal sender As Object, ByVal objSystem As SystemEntity)
        Dim strTabTitle As String
        Dim strTag As String
        If TypeOf sender Is ucOfficeMasterEditor Then
            strTag = "OM_" & objSystem.EntityID.ToString
        Else
            strTag = objSystem.EntityID.ToString
        End If

        Dim objBar As Bar = GetBarWithEditor(strTag)

        ' IndexOf returns -1 when the bar holds no tab with this tag, and in that case the title
        ' stays as it is.
        Dim intIndex = objBar.Items.IndexOf(strTag)
        If intIndex <> -1 Then
            ' The suffix is appended after a space only when it is present, for example Title
            ' "Walls" and suffix "Type A" give "Walls Type A"; an empty suffix gives just "Walls".
            If String.IsNullOrEmpty(objSystem.DisplaySuffix) Then
                strTabTitle = String.Format("{0}", objSystem.Title)
            Else
                strTabTitle = String.Format("{0} {1}", objSystem.Title, objSystem.DisplaySuffix)
            End If

            Dim objDock As DockContainerItem = CType(objBar.Items(strTag), DockContainerItem)

            ' Passes whether the current tab text ends in "*", so the existing asterisk state is
            ' carried into the rebuilt title.
            strTabTitle = FormatDockTabTitle(strTabTitle, objDock.Text.EndsWith("*"))
            objDock.Text = strTabTitle
        End If
    End Sub

    Private Sub Editor_ScheduleUpdated(ByVal sender As Object, ByVal objSchedule As Schedule)
        ' Only a change recorded under the "Title" key in the schedule's Changes triggers a
        ' retitle; other schedule edits leave the tab text untouched.
        If objSchedule.Changes.ContainsKey("Title") Then
            Dim objBar As Bar = GetBarWithEditor("Sched_" & objSchedule.ScheduleID.ToString)
            Dim intIndex = objBar.Items.IndexOf("Sched_" & objSchedule.ScheduleID.ToString)
            If intIndex <> -1 Then
                ' Here the marker flag comes from the schedule's IsDirty rather than from the
                ' current tab text.
                Dim strTabTitle As String = FormatDockTabTitle(objSchedule.Title, objSchedule.IsDirty)

                Dim objDock As DockContainerItem = CType(objBar.Items("Sched_" & objSchedule.ScheduleID.ToString), DockContainerItem)
                objDock.Text = strTabTitle
            End If
        End If
    End Sub

    Private Sub Editor_ScrollToEntity(ByVal objParentSystemID As Guid, ByVal objEntity As Entity)
        SelectEntity(objParentSystemID, objEntity)
    End Sub

    Private Sub Editor_ShowSchedule(ByVal objSchedule As Schedule)
        DisplayScheduleEditor(objSchedule)
    End Sub

    Private Sub Editor_CreateSchedule(ByVal objEntity As Entity)
        CreateSchedule(objEntity)
    End Sub

    Private Sub Editor_SystemDeleted(ByVal objsender As Object, ByVal objSystem As SystemEntity)
        Dim strTag As String
        ' Picks the same tag format the deleted system's tab was opened with: the system map uses
        ' "VISUALISE_", the office master uses "OM_", and all other editors use the bare entity
        ' ID.
        If TypeOf objsender Is ucSystemMap Then
            strTag = "VISUALISE_" & objSystem.EntityID.ToString
        ElseIf TypeOf objsender Is ucOfficeMasterEditor Then
            strTag = "OM_" & objSystem.EntityID.ToString
        Else
            strTag = objSystem.EntityID.ToString
        End If

        Dim objBar As Bar = GetBarWithEditor(strTag)
        Dim intIndex = objBar.Items.IndexOf(strTag)
        If intIndex <> -1 Then
            ' _saveDialogResult is preset to No before the close, because the object has already
            ' been deleted and CloseDockTabs reads this shared value.
            _saveDialogResult = modEnum.SaveDialogResult.No
            CloseDockTabs(New List(Of DockContainerItem) From {CType(objBar.Items(strTag), DockContainerItem)}, eEventSource.Code)
        End If
    End Sub

    ''' <summary>
    ''' The sending editor is not passed on; only the system to remove goes to RemoveSystemClause
    ''' listeners.
    ''' </summary>
    Private Sub Editor_RemoveSystem(ByVal sender As ucSpecificationEditor, objSystem As SystemEntity)
        RaiseEvent RemoveSystemClause(objSystem)
    End Sub

    Private Sub Editor_WorkSectionDeleted(ByVal objsender As Object, ByVal objWorkSection As ClassificationItem)
        ' Work section tabs are tagged "WorkSection_" plus the classification item ID.
        Dim strTag As String = "WorkSection_" & objWorkSection.ClassificationItemID.ToString

        Dim objBar As Bar = GetBarWithEditor(strTag)
        Dim intIndex = objBar.Items.IndexOf(strTag)
        If intIndex <> -1 Then
            _saveDialogResult = modEnum.SaveDialogResult.No
            CloseDockTabs(New List(Of DockContainerItem) From {CType(objBar.Items(strTag), DockContainerItem)}, eEventSource.Code)
        End If
    End Sub

    Private Sub Editor_ScheduleDeleted(ByVal objsender As Object, ByVal objSchedule As Schedule)
        Dim strTag As String = "Sched_" & objSchedule.ScheduleID.ToString

        Dim objBar As Bar = GetBarWithEditor(strTag)
        Dim intIndex = objBar.Items.IndexOf(strTag)
        If intIndex <> -1 Then
            ' Unlike the other deletion handlers, this one closes the tab only when
            ' _saveDialogResult is not already No, and then sets it to No. If an earlier close
            ' left the value at No, the schedule tab stays open.
            If _saveDialogResult <> modEnum.SaveDialogResult.No Then
                _saveDialogResult = modEnum.SaveDialogResult.No
                CloseDockTabs(New List(Of DockContainerItem) From {CType(objBar.Items(strTag), DockContainerItem)}, eEventSource.Code)
            End If
        End If
    End Sub

    Private Sub Editor_AddUserGuidanceNote(ByVal objSender As Object, objParentObject As QUAVOVEXSpecObject)
        RaiseEvent AddUserGuidanceNote(objSender, objParentObject)
    End Sub

    Private Sub Editor_EditUserGuidanceNote(ByVal objSender As Object, ByVal objParentObject As QUAVOVEXSpecObject, ByVal objUserGuidance As UserGuidance)
        RaiseEvent EditUserGuidanceNote(objSender, objParentObject, objUserGuidance)
    End Sub

    Private Sub Editor_DeleteUserGuidanceNote(ByVal objSender As Object, ByVal objParentObject As QUAVOVEXSpecObject, ByVal objUserGuidance As UserGuidance)
        RaiseEvent DeleteUserGuidanceNote(objSender, objParentObject, objUserGuidance)
    End Sub

    ''' <summary>
    ''' Builds a navigator tag from the classification item and its first entity, then raises
    ''' AddNewType. When the item has no entities, no event is raised.
    ''' </summary>
    Private Sub Editor_AddNewType(ByVal objClassificationItem As ClassificationItem)
        Dim objEntity As Entity

        Dim objEntities() As Entity = objClassificationItem.GetEntities

        If objClassificationItem.GetEntities.Count > 0 Then
            objEntity = objEntities.First
            ' The guidance ID comes from the item's Notation and the clause name from the first
            ' entity's title. Clause, group, subgroup and work section are each read from
            ' CAWSNotation at the matching level.
            Dim objEventTag = New QUAVOVEXNavigatorNodeTag() With {
                .ClauseGuidanceID = objClassificationItem.Notation,
                .ClauseName = objEntity.Title,
                .ClauseNumber = objClassificationItem.CAWSNotation(ClassificationItem.enumCawsLevel.Clause),
                .Group = objClassificationItem.CAWSNotation(ClassificationItem.enumCawsLevel.Group),
                .SubGroup = objClassificationItem.CAWSNotation(ClassificationItem.enumCawsLevel.SubGroup),
                .WorkSection = objClassificationItem.CAWSNotation(ClassificationItem.enumCawsLevel.WorkSection)
            }

            RaiseEvent AddNewType(Me, objEventTag)
        End If
    End Sub

    Private Sub Editor_AddNewClause(ByVal sender As Object, ByVal objSelectedEntity As Entity, ByVal objSelectedKeyword As Keyword, ByVal objSuggestedClauses() As ElteNex.QUAVOVEXOnlineService.EntityClassificationItem, ByVal objParentSystemID As Guid)
        RaiseEvent AddNewClause(sender, objSelectedEntity, objSelectedKeyword, objSuggestedClauses, objParentSystemID)
    End Sub

    Private Sub Editor_AddNewClauseWorkSection(ByVal sender As Object, ByVal objWorkSection As ClassificationItem, ByVal objSelectedEntity As Entity)
        RaiseEvent AddNewClauseWorkSection(sender, objWorkSection, objSelectedEntity)
    End Sub

    Private Sub Editor_DuplicateClauseWorkSection(ByVal sender As Object, ByVal objWorkSection As ClassificationItem, ByVal objSelectedEntity As Entity)
        RaiseEvent DuplicateClauseWorkSection(sender, objWorkSection, objSelectedEntity)
    End Sub

    Private Sub Editor_HandleCustomManufactuer(ByVal sender As Object, ByVal objKeyword As Keyword)
        RaiseEvent HandleCustomManufacturer(sender, objKeyword)
    End Sub

    Private Sub Editor_EditCustomManufactuer(ByVal sender As Object, ByVal objKeyword As Keyword, ByVal objManufacturer As Manufacturer)
        RaiseEvent EditCustomManufacturer(sender, objKeyword, objManufacturer)
    End Sub

    ''' <summary>
    ''' Opens the matching project-detail editor for the manager's current specification; any editor
    ''' type not listed here is ignored.
    ''' </summary>
    Private Sub Editor_ShowProjectDetailsWindow(ByVal sender As Object, ByVal objEditorType As ProjectDetailEditorTypes)
        Select Case objEditorType
            Case ProjectDetailEditorTypes.JobDetails
                DisplayJobDetailsEditor(m_objSpecification)
            Case ProjectDetailEditorTypes.DrawingsAndDocuments
                DisplayDrawingsAndDocumentsEditor(m_objSpecification)
            Case ProjectDetailEditorTypes.Spaces
                DisplaySpacesEditor(m_objSpecification)
            Case ProjectDetailEditorTypes.Contract
                DisplayContractsEditor(m_objSpecification)
        End Select
    End Sub

    Private Sub Editor_LostConnection()
        RaiseEvent LostConnection()
    End Sub

    Private Sub Editor_ToggleGuidanceAddUserNote(bEnabled As Boolean)
        RaiseEvent ToggleGuidanceAddNote(bEnabled)
    End Sub

    ''' <summary>
    ''' Answers the editor's request by looking up the keyword's stored name in the current
    ''' specification and passing it back through UpdateKeywordName. Nothing is sent when the sender
    ''' is Nothing or the keyword ID is not found.
    ''' </summary>
    Private Sub Editor_GetOriginalKeywordName(ByVal sender As ucSpecificationEditor, ByVal objKeywordID As Guid)
        If sender Is Nothing Then Return

        Dim objKeyword As Keyword = m_objSpecification.GetKeywordByID(objKeywordID)

        If objKeyword Is Nothing Then Return

        sender.UpdateKeywordName(objKeywordID, objKeyword.KeywordName)
    End Sub

    ''' <summary>
    ''' Same pattern as the keyword lookup: it sends back the stored entity title and display
    ''' suffix, or nothing if the sender or the entity is missing.
    ''' </summary>
    Private Sub Editor_GetOriginalClauseName(ByVal sender As ucSpecificationEditor, ByVal objEntityID As Guid)
        If sender Is Nothing Then Return

        Dim objEntity As Entity = m_objSpecification.GetEntityByID(objEntityID)
        If objEntity Is Nothing Then Return

        sender.UpdateEntityTitle(objEntityID, objEntity.Title, objEntity.DisplaySuffix)
    End Sub

    ''' <summary>
    ''' Passes the manager's own specification instead of the sending editor, together with the
    ''' entity and its parent system IDs.
    ''' </summary>
    Private Sub Editor_AddEntityToOfficeMaster(ByVal sender As ucSpecificationEditor, ByVal entityId As Guid, ByVal parentSystemId As Guid)
        RaiseEvent AddEntityToOfficeMaster(m_objSpecification, entityId, parentSystemId)
    End Sub

    Public Sub Editor_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)

    End Sub

    ''' <summary>
    ''' Handles title or suffix changes on a spec object; objects that are not an Entity are
    ''' ignored. For a clause edited while the parent's scope editor is closed, it re-runs
    ''' Editor_IsDirtyChanged on the clause's own tab. Otherwise it strips the trailing marker from
    ''' every related entity tab.
    ''' </summary>
    Public Sub Editor_TitleOrSuffixChangd(specObject As QUAVOVEXSpecObject)
        If TypeOf specObject Is Entity Then
            Dim objClause As Entity = TryCast(specObject, Entity)
            Dim parent = specObject.ParentSpec
            If objClause.Type = Entity.enumEntityType.Clause AndAlso Not parent.IsScopeEditorOpen Then
                Dim clauseTab = GetDockTab(objClause.EntityID)
                ' Tabs whose names start with "OM_", "Contract_", "Spaces_" or "Documents_" are
                ' never touched, so office master and project-detail tabs keep their own titles.
                If clauseTab IsNot Nothing AndAlso
               ((Not clauseTab.Name.StartsWith("OM_")) AndAlso (Not clauseTab.Name.StartsWith("Contract_")) AndAlso
                (Not clauseTab.Name.StartsWith("Spaces_")) AndAlso (Not clauseTab.Name.StartsWith("Documents_"))
                ) Then
                    ' The update goes through the tab's Invoke, so the dirty-state refresh runs on
                    ' the thread that owns the tab.
                    clauseTab.Invoke(New MethodInvoker(Sub()
                                                           Editor_IsDirtyChanged(objClause)
                                                       End Sub))
                End If
            Else
                Dim dockTabs = New List(Of DockContainerItem)
                Dim tabs = GetRelatedEntityDockTabs(objClause)
                dockTabs.AddRange(tabs)

                ' Distinct means a tab returned more than once by GetRelatedEntityDockTabs is
                ' updated only once.
                For Each tab As DockContainerItem In dockTabs.Distinct()
                    If tab IsNot Nothing AndAlso
                       (Not tab.Name.StartsWith("OM_")) AndAlso (Not tab.Name.StartsWith("Contract_")) AndAlso
                       (Not tab.Name.StartsWith("Spaces_")) AndAlso (Not tab.Name.StartsWith("Documents_")) Then
                        ' Strips any mix of trailing asterisks and spaces, for example "Walls * "
                        ' becomes "Walls"; the text is computed first and then applied through
                        ' Invoke.
                        Dim text = tab.Text.TrimEnd("*"c, " "c)
                        tab.Invoke(New MethodInvoker(Sub()
                                                         tab.Text = text
                                                     End Sub))
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the marker for every tab related to the spec object, again skipping the "OM_",
    ''' "Contract_", "Spaces_" and "Documents_" tabs.
    ''' </summary>
    Public Sub Editor_IsDirtyChanged(specObject As QUAVOVEXSpecObject)
        Dim dockTabs = GetRelatedDockTabs(specObject)
        For Each tab As DockContainerItem In dockTabs.Distinct()
            If tab IsNot Nothing AndAlso
               (Not tab.Name.StartsWith("OM_")) AndAlso (Not tab.Name.StartsWith("Contract_")) AndAlso
               (Not tab.Name.StartsWith("Spaces_")) AndAlso (Not tab.Name.StartsWith("Documents_")) Then
                ' Strips any existing marker before the new one is added, so repeated calls do not
                ' stack asterisks.
                Dim text = tab.Text.TrimEnd("*"c, " "c)
                ' The ID is taken from the part of the tab name after the last underscore, for
                ' example "Sched_<guid>" gives the guid; a bare-ID name has no underscore and is
                ' parsed whole.
                Dim specId = Guid.Parse(tab.Name.Split("_"c).Last)

                ' The auto-save warning is shown only when the save list has pending items for
                ' that ID and the tab is not read-only.
                Dim showAutoSaveWarning As Boolean = _
                     Me.m_objSpecification.SaveListManager.HasSaveItems(specId) AndAlso _
                     Not tab.IsReadOnly
                text = FormatDockTabTitle(text, showAutoSaveWarning)
                tab.Invoke(New MethodInvoker(Sub()
                                                 tab.Text = text
                                             End Sub))
            End If
        Next
    End Sub
#End Region
End Class
