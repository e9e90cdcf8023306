' Opens schedules, worksections and system visualisations as tabs in the dock manager, and reuses
' a tab when one with the same name is already open. Each display method first asks the shared
' controller to check the item's status. It then looks for a tab named by a prefix plus the item's
' ID. If it finds one, it selects it. Otherwise it builds a DockContainerItem, wires a new editor
' control's events to this manager's handlers, initializes the editor, and adds the tab to
' m_objDockTabs and m_objOpenDocumentTabs. CreateSchedule finds or creates a schedule for an
' entity, then opens it through DisplayScheduleEditor.
Imports QUAVOVEXLogging
Imports QuadaTix.StatLogger
Imports ElteNex.Enums
Imports ElteNex
Imports DevComponents.DotNetBar
Imports QUAVOVEXSpecificationMisc.Constants
Imports QuataLix
Imports SyvoNo
Imports NorleZo
Imports DralaRel
Imports FenneTro
Imports System.Data.Entity
Imports DorvaBex
Imports DorvaBex.Entity
Imports DorvaBex.ClassificationItem
Imports DorvaBex.Schedule
Imports JalriVik.Insights

Partial Class DocumentTabManager


    ''' <summary>
    ''' Searches every Bar for a DockContainerItem whose Name equals editorId. SingleOrDefault
    ''' returns Nothing when no tab matches and throws when two tabs in any bars share the name, so
    ''' tab names must stay unique; the ID-based names built below keep them so.
    ''' </summary>
    Public Function GetTabFromEditorID(editorId As String) As DockContainerItem
        Return (From bar In m_objDockManager.Bars.OfType(Of Bar)() From tab In bar.Items.OfType(Of DockContainerItem)() Where tab.Name = editorId Select tab).SingleOrDefault()
    End Function

#Region " Schedule Editing "

    ''' <summary>
    ''' objSchedule is ByRef, so when the cache dialog returns a Result, the caller's variable is
    ''' replaced by that cached schedule. The method returns quietly when the status check fails.
    ''' </summary>
    Public Sub DisplayScheduleEditor(ByRef objSchedule As Schedule)
        If Not QUAVOVEXFatController.SharedController.CheckScheduleStatus(objSchedule, PostRemoveAction.CloseTab) Then
            Exit Sub
        End If

        ' The tab name "Sched_" plus the schedule ID is both the lookup key and the new tab's
        ' Name. IndexOf returns -1 when the bar holds no such tab, and that selects the create
        ' path.
        Dim objBar As Bar = GetBarWithEditor("Sched_" & objSchedule.ScheduleID.ToString())
        Dim lngTabIndex As Integer = objBar.Items.IndexOf("Sched_" & objSchedule.ScheduleID.ToString())

        If lngTabIndex = -1 Then

            Dim objProgressDialog = New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.CacheSchedule))
            ' The flag is raised only around the cache call and cleared straight after. That
            ' happens before the cancel check, so it is cleared even when the user cancels.
            m_objSpecification.SuppressEmptyValueUpdate = True
            objProgressDialog.CacheSchedule(m_objSpecification, objSchedule)

            m_objSpecification.SuppressEmptyValueUpdate = False

            If objProgressDialog IsNot Nothing Then
                ' Returning here on cancel means no tab or editor has been created yet.
                If objProgressDialog IsNot Nothing AndAlso objProgressDialog.Cancel Then
                    Exit Sub
                End If
                If objProgressDialog.Result IsNot Nothing Then
                    objSchedule = CType(objProgressDialog.Result, Schedule)
                End If
            End If

            ' This first title uses the schedule's own dirty flag. It is recomputed from the
            ' editor's state once the editor has been initialized.
            Dim objTabTitle As String = FormatDockTabTitle(objSchedule.Title, objSchedule.IsDirty)
            ' The tab Name must match the string used in the lookup above, or a second tab would
            ' open for the same schedule.
            Dim newTab As DockContainerItem = New DockContainerItem("Sched_" & objSchedule.ScheduleID.ToString(), objTabTitle)

            newTab.Image = My.Resources.schedule_16x16
            newTab.Tooltip = objSchedule.Title

            'Add tab to dock tabs
            m_objOpenDocumentTabs.Add(newTab)

            ' Each editor event is routed back to a handler on this manager, so the editor itself
            ' never touches other tabs or dialogs.
            Dim newEditor As ucSpecificationEditor = New ucSpecificationEditor(m_objLicenceInfo)
            AddHandler newEditor.ShowGuidance, AddressOf Editor_ShowGuidance
            AddHandler newEditor.ShowQUAVOVEXPlus, AddressOf Editor_ShowQUAVOVEXPlus
            AddHandler newEditor.HandleSuperBoxSelections, AddressOf Editor_HandleSuperBoxSelections
            AddHandler newEditor.HandleEditOfficeValueClick, AddressOf Editor_HandleEditOfficeValueClick
            AddHandler newEditor.HandleAsClauseClick, AddressOf Editor_HandleAsClauseClick
            AddHandler newEditor.ShowContractorsChoiceReport, AddressOf Editor_DisplayContractorsChoiceReport
            AddHandler newEditor.ShowSpecialValueReport, AddressOf Editor_DisplaySpecialValueReport
            AddHandler newEditor.ScheduleUpdated, AddressOf Editor_ScheduleUpdated
            AddHandler newEditor.ScheduleDeleted, AddressOf Editor_ScheduleDeleted
            AddHandler newEditor.ScrollToEntityInAnotherEditor, AddressOf Editor_ScrollToEntity
            AddHandler newEditor.AddNewType, AddressOf Editor_AddNewType
            AddHandler newEditor.AddNewClause, AddressOf Editor_AddNewClause
            AddHandler newEditor.HandleCustomManufacturerClick, AddressOf Editor_HandleCustomManufactuer
            AddHandler newEditor.EditManufacturer, AddressOf Editor_EditCustomManufactuer
            AddHandler newEditor.RefreshScheduleEditor, AddressOf Editor_RefreshScheduleEditor
            AddHandler newEditor.ShowProjectDetailsWindow, AddressOf Editor_ShowProjectDetailsWindow
            AddHandler newEditor.ShowDocumentsAndDrawingsReport, AddressOf Editor_DisplayDocumentsAndDrawingsReport
            AddHandler newEditor.LostConnection, AddressOf Editor_LostConnection
            AddHandler newEditor.HandleShowBrokenLinkReport, AddressOf Editor_HandleShowBrokenLinkReport
            AddHandler newEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed
            AddHandler newEditor.ShowUpdateTab, AddressOf Editor_ShowUpdateTab
            ' Access-denied is handled inline by forcing the shared controller's timed ping rather
            ' than by a named handler.
            AddHandler newEditor.ServiceAccessDenied, Sub() QUAVOVEXFatController.SharedController.ForceTimedPing()


            ' The schedule editor calls IsReadOnlyMode with no argument, while worksections pass
            ' the section itself.
            newEditor.InitializeScheduleEditor(objSchedule, IsReadOnlyMode())


            ' The control is attached before the tab joins m_objDockTabs, so the tab is never
            ' shown without its editor.
            newTab.Control = newEditor
            m_objDockTabs.Items.Add(newTab)

            ' The dock bar may be hidden, and a tab added to a hidden bar would not be seen.
            If (m_objDockTabs.Visible = False) Then
                m_objDockTabs.Visible = True
            End If

            ' Selecting and re-laying-out the bar, then pumping messages with DoEvents, lets the
            ' new tab paint before it takes focus.
            m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(newTab)
            m_objDockTabs.RecalcLayout()

            ' Initialization may change the editor's dirty state, so the title is formatted again
            ' from IsEditorDirty.
            newTab.Text = FormatDockTabTitle(objSchedule.Title, IsEditorDirty(newEditor))
            Application.DoEvents()

            newTab.Focus()
        Else
            ' The existing tab is selected in whichever bar GetBarWithEditor returned, which may
            ' not be m_objDockTabs.
            objBar.SelectedDockTab = objBar.Items.IndexOf("Sched_" & objSchedule.ScheduleID.ToString())

            objBar.RecalcLayout()
            Application.DoEvents()
            objBar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Finds or creates the schedule for an entity's notation, saves it, links it to the entities
    ''' of the entity's primary classification item, and opens it.
    ''' </summary>
    Private Sub CreateSchedule(objEntity As Entity)

        Cursor.Current = Cursors.WaitCursor

        Dim objSchedule As Schedule = Nothing
        Dim scheduleType As Schedule.ScheduleTypes

        ' Root-level entities get an attribute schedule. Every other entity type gets a quantity
        ' schedule.
        Select Case objEntity.Type
            Case = Entity.enumEntityType.RootLevel
                scheduleType = ScheduleTypes.AttributeSchedule
            Case Else
                scheduleType = ScheduleTypes.QuantitySchedule
        End Select

        ' An existing schedule is matched by CAWSNotation, and the first match wins. When none
        ' matches, objSchedule stays Nothing and a new one is created below.
        For Each objSched As Schedule In m_objSpecification.GetSchedules()
            If objSched.CAWSNotation.Equals(objEntity.CAWSNotation) Then
                objSchedule = objSched
                Exit For
            End If
        Next

        Dim objWorksection As ClassificationItem = objEntity.PrimaryClassificationItem

        ' Every entity in the worksection is checked against the multiplayer checkout list. A
        ' checkout by this machine and the current user's email passes, through the empty branch.
        ' Any other checkout shows who holds it and on which machine, and abandons scheduling
        ' before anything is saved.
        For Each objSectionEntity In objWorksection.GetEntities()
            Dim checkedOutItem = m_objSpecification.MultiplayerManager.GetItem(objSectionEntity.EntityID)

            If checkedOutItem IsNot Nothing Then
                If checkedOutItem.MachineName = Environment.MachineName AndAlso
                checkedOutItem.User = m_objLicenceInfo.CurrentUser.EmailAddress Then

                Else
                    Dim msg As String = "Unable to schedule as part of this content is checked out for editing by {0} on {1}."
                    MessageBox.Show(String.Format(msg, checkedOutItem.User, checkedOutItem.MachineName), "QUAVOVEX Create", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
        Next

        Dim bIsExisting As Boolean = (objSchedule IsNot Nothing)
        If Not bIsExisting Then
            ' A new schedule is created under the entity's parent spec and titled from the entity;
            ' for example, an entity titled "Doors" gives "Doors schedule". It is then saved with
            ' a list holding only its own ID.
            objSchedule = DorvaBex.Schedule.CreateSchedule(objEntity.ParentSpec, scheduleType)

            objSchedule.Title = objEntity.Title & " schedule"

            objSchedule.Add(False, New List(Of Guid) From {objSchedule.ScheduleID}, SaveListItemType.None)
        Else
            'Ensure that the existing schedule is marked as not excluded before updating.
            objSchedule.IsExcluded = False

            ' An existing schedule is saved through Update rather than Add, again with only its
            ' own ID.
            objSchedule.Update(New List(Of Guid) From {objSchedule.ScheduleID}, SaveListItemType.None)
        End If

        ' Passing bIsExisting lets linking know whether the schedule already had links.
        objSchedule.LinkWithAllEntities(objEntity.PrimaryClassificationItem, bIsExisting)

        Log("Schedules", "Created", objSchedule.Title, False)
        ' Opening goes through the same status check and caching as any other schedule open.
        DisplayScheduleEditor(objSchedule)

        ' The wait cursor is reset only after the editor is open.
        Cursor.Current = Cursors.Default

        ' Telemetry records the title and notation of the schedule that was created or reused.
        Client.Telemetry.AddEvent("Schedule Created", New Dictionary(Of String, String) From {
            {"Title", objSchedule.Title},
            {"Notation", objSchedule.CAWSNotation}
        }, Nothing)
    End Sub

#End Region

#Region " Worksection Editing "

    ''' <summary>
    ''' Works like DisplayScheduleEditor, but it caches only persisted sections, refuses excluded
    ''' ones, and wires worksection-specific events.
    ''' </summary>
    Public Sub DisplayWorkSectionEditor(objWorkSection As ClassificationItem)
        If Not QUAVOVEXFatController.SharedController.CheckClassificationItemStatus(objWorkSection, PostRemoveAction.CloseTab) Then
            Exit Sub
        End If

        Dim objBar As Bar = GetBarWithEditor("WorkSection_" & objWorkSection.ClassificationItemID.ToString())
        Dim lngTabIndex As Integer = objBar.Items.IndexOf("WorkSection_" & objWorkSection.ClassificationItemID.ToString())

        If lngTabIndex = -1 Then
            Dim strTabTitle As String
            ' The dialog is held As Object, so OpenSection, Cancel and Result are late-bound
            ' calls. It stays Nothing for unpersisted sections, which skips the cancel and
            ' exclusion checks below.
            Dim objProgressDialog As Object = Nothing
            Dim newEditor As ucSpecificationEditor

            If objWorkSection.IsPersisted Then
                m_objSpecification.SuppressEmptyValueUpdate = True
                objProgressDialog = New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.OpenSection))
                objProgressDialog.OpenSection(m_objSpecification, objWorkSection)
                m_objSpecification.SuppressEmptyValueUpdate = False
            End If

            ' The section is re-fetched from the specification by ID, and the tab title is taken
            ' from that instance. A Result from the dialog replaces the section used for the
            ' tooltip and editor but not the title.
            objWorkSection = m_objSpecification.GetClassificationItemByID(objWorkSection.ClassificationItemID)
            strTabTitle = FormatDockTabTitle(objWorkSection.Title, objWorkSection.IsDirty)

            If objProgressDialog IsNot Nothing Then
                ' CBool is needed because Cancel is read late-bound from an Object.
                If CBool(objProgressDialog.Cancel) Then
                    Exit Sub
                End If
                If objProgressDialog.Result IsNot Nothing Then
                    objWorkSection = CType(objProgressDialog.Result, ClassificationItem)
                End If
                ' An excluded section gets a message and a navigator refresh instead of a tab.
                If objWorkSection.Excluded Then
                    MessageBox.Show("This section has been excluded and is no longer available.", "Section not available", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    RaiseEvent RefreshProjectNavigator()
                    Exit Sub
                End If
            End If

            Dim newTab As DockContainerItem = New DockContainerItem("WorkSection_" & objWorkSection.ClassificationItemID.ToString(), strTabTitle)
            newTab.Tooltip = objWorkSection.Title

            ' User-defined sections get the library-item icon, and every other type gets the
            ' non-contractual icon.
            Select Case objWorkSection.Type
                Case ClassificationItemType.UserDefined
                    newTab.Image = My.Resources.project_management_library_item_16x16
                Case Else
                    newTab.Image = My.Resources.project_management_library_item__non_contractual_16x16
            End Select


            'Add tab to dock tabs
            m_objOpenDocumentTabs.Add(newTab)


            ' Unlike the schedule editor, this editor wires guidance-note, preliminary-clause,
            ' keyword/clause-name and office-master events.
            newEditor = New ucSpecificationEditor(m_objLicenceInfo)
            AddHandler newEditor.ShowGuidance, AddressOf Editor_ShowGuidance

            AddHandler newEditor.HandleSuperBoxSelections, AddressOf Editor_HandleSuperBoxSelections
            AddHandler newEditor.HandleEditOfficeValueClick, AddressOf Editor_HandleEditOfficeValueClick

            AddHandler newEditor.ShowContractorsChoiceReport, AddressOf Editor_DisplayContractorsChoiceReport
            AddHandler newEditor.ShowSpecialValueReport, AddressOf Editor_DisplaySpecialValueReport
            AddHandler newEditor.WorkSectionDeleted, AddressOf Editor_WorkSectionDeleted
            AddHandler newEditor.ScrollToEntityInAnotherEditor, AddressOf Editor_ScrollToEntity
            AddHandler newEditor.AddUserGuidanceNote, AddressOf Editor_AddUserGuidanceNote
            AddHandler newEditor.EditUserGuidanceNote, AddressOf Editor_EditUserGuidanceNote
            AddHandler newEditor.DeleteUserGuidanceNote, AddressOf Editor_DeleteUserGuidanceNote
            AddHandler newEditor.RefreshWorksectionEditor, AddressOf Editor_RefreshWorksectionEditor
            AddHandler newEditor.AddNewPrelimClause, AddressOf Editor_AddNewClauseWorkSection
            AddHandler newEditor.DuplicateExistingPrelimClause, AddressOf Editor_DuplicateClauseWorkSection
            AddHandler newEditor.LostConnection, AddressOf Editor_LostConnection
            AddHandler newEditor.GetOriginalKeywordName, AddressOf Editor_GetOriginalKeywordName
            AddHandler newEditor.GetOrignalClauseName, AddressOf Editor_GetOriginalClauseName
            AddHandler newEditor.ToggleGuidanceAddUserNote, AddressOf Editor_ToggleGuidanceAddUserNote
            AddHandler newEditor.AddEntityToOfficeMaster, AddressOf Editor_AddEntityToOfficeMaster

            ' These handlers drive the accept and reject flow for content updates shown in this
            ' editor.
            AddHandler newEditor.OnValidateAcceptAndMoveNext, AddressOf Editor_ValidateAcceptAndMoveNext
            AddHandler newEditor.OnValidateAcceptChange, AddressOf Editor_ValidateAcceptChange
            AddHandler newEditor.OnValidateAcceptAll, AddressOf Editor_ValidateAcceptAll
            AddHandler newEditor.OnValidateAcceptAllRefDocChanges, AddressOf Editor_ValidateAcceptAllRefDocChanges
            AddHandler newEditor.OnValidateRejectAndMoveNext, AddressOf Editor_ValidateRejectAndMoveNext
            AddHandler newEditor.OnValidateRejectChange, AddressOf Editor_ValidateRejectChange
            AddHandler newEditor.OnValidateHideUpdates, AddressOf Editor_ValidateHideUpdates
            AddHandler newEditor.OnValidateShowReport, AddressOf Editor_ValidateShowReport
            AddHandler newEditor.OnValidateSuppressUpdates, AddressOf Editor_ValidateSuppressUpdates
            AddHandler newEditor.OnDownloadCurrentClausePreview, AddressOf Editor_DownloadCurrentClausePreview
            AddHandler newEditor.ServiceAccessDenied, Sub() QUAVOVEXFatController.SharedController.ForceTimedPing()


            AddHandler newEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed

            AddHandler newEditor.ShowUpdateTab, AddressOf Editor_ShowUpdateTab

            ' Read-only mode is decided for this particular section.
            newEditor.InitializeWorkSectionEditor(objWorkSection, IsReadOnlyMode(objWorkSection))

            newTab.Control = newEditor
            m_objDockTabs.Items.Add(newTab)

            If (m_objDockTabs.Visible = False) Then
                m_objDockTabs.Visible = True
            End If

            m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(newTab)
            m_objDockTabs.RecalcLayout()

            Application.DoEvents()

            newTab.Focus()
            ' The owning form's cursor is reset only on the new-tab path.
            QUAVOVEXFatController.SharedController.OwningForm.Cursor = Cursors.Default
        Else
            ' The already-open path selects the existing tab without reloading or re-checking
            ' exclusion.
            objBar.SelectedDockTab = objBar.Items.IndexOf("WorkSection_" & objWorkSection.ClassificationItemID.ToString())

            objBar.RecalcLayout()

            Application.DoEvents()

            objBar.Focus()
        End If


    End Sub

#End Region

#Region " Visualise Map "

    ''' <summary>
    ''' Opens or reselects a map tab for a system. The status check uses CloseVisualisation rather
    ''' than CloseTab.
    ''' </summary>
    Public Sub DisplaySystemVisualisation(objSystem As SystemEntity)
        If Not QUAVOVEXFatController.SharedController.CheckEntityStatus(objSystem, PostRemoveAction.CloseVisualisation) Then
            Exit Sub
        End If

        Dim strTabName = "VISUALISE_" & objSystem.EntityID.ToString()
        Dim objBar As Bar = GetBarWithEditor(strTabName)
        Dim lngTabIndex As Integer = objBar.Items.IndexOf(strTabName)

        If lngTabIndex = -1 Then

            Dim strTabTitle As String
            ' The suffix is appended only when present; for example, title "Pumps" with suffix "A"
            ' gives "Visualization of Pumps A".
            If String.IsNullOrEmpty(objSystem.DisplaySuffix) Then
                strTabTitle = String.Format("Visualization of {0}", objSystem.Title)
            Else
                strTabTitle = String.Format("Visualization of {0} {1}", objSystem.Title, objSystem.DisplaySuffix)
            End If

            'Updated tab title and escape any & characters to have them display correctly.
            strTabTitle = strTabTitle.Replace("&", "&&")

            Dim newTab As DockContainerItem = New DockContainerItem(strTabName, strTabTitle)

            newTab.Image = My.Resources.visualise_system_16x16


            'Add tab to dock tabs
            m_objOpenDocumentTabs.Add(newTab)


            ' Double-clicking an entity on the map goes to the same handler the editors use to
            ' scroll another editor to an entity.
            Dim newMapViewer As ucSystemMap = New ucSystemMap()
            AddHandler newMapViewer.EntityDoubleClicked, AddressOf Editor_ScrollToEntity
            AddHandler newMapViewer.ShowGuidance, AddressOf Editor_ShowGuidance
            AddHandler newMapViewer.SystemDeleted, AddressOf Editor_SystemDeleted

            ' The map is drawn before the viewer is attached to the tab and shown.
            newMapViewer.DisplayMapForSystem(objSystem)

            newTab.Control = newMapViewer

            m_objDockTabs.Items.Add(newTab)

            If (m_objDockTabs.Visible = False) Then
                m_objDockTabs.Visible = True
            End If

            m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(newTab)

            m_objDockTabs.RecalcLayout()

            Application.DoEvents()

            newTab.Focus()
        Else
            objBar.SelectedDockTab = objBar.Items.IndexOf(strTabName)

            objBar.RecalcLayout()
            ' The "Editor.Open.Visualise" benchmark is ended here only when the visualisation was
            ' already open.
            QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.End("Editor.Open.Visualise", "System visualise already open")
            Application.DoEvents()
            objBar.Focus()
        End If
    End Sub

#End Region


End Class
