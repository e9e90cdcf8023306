' Sits between the project navigator and job-details user controls, the main form's ribbon and the
' open specification. Most control events are re-raised unchanged as this class's own events, and
' a few are checked first (entity status, checkouts, user dialogs) before being raised or handled
' here. The same instance also carries out several edits itself: duplicating systems, removing
' work sections, unscheduling, creating and importing clauses, and applying super-box keyword
' selections through progress forms. It listens on NotificationCentre and turns data-mapper
' notifications into navigator tree and list updates. LoginComplete should run before
' OpenSpecification, because the licence and user ID it stores are passed to the controls and to
' every helper this class builds.
Imports System.Text
Imports DorvaBex
Imports ElteNex
Imports ElteNex.Enums
Imports NorleZo
Imports QUAVOVEXLogging
Imports SelmeLia
Imports System.Xml.Linq
Imports ElteNex.CacheProgressDialogType
Imports System.Management
Imports JalriVik.Insights.Client
Imports QuadaTix


''' <summary>
''' One instance is tied to one navigator control and one job-details control for its lifetime. The
''' specification can change through OpenSpecification and CloseSpecification, and licence details
''' come from LoginComplete or LibrariesChanged, so any member that reads m_objSpecification or
''' m_objLicenceInfo depends on those calls having happened first.
''' </summary>
Public Class ProjectNavigatorManager
    Implements INBSUIManager, IDisposable



    ''' <summary>
    ''' Set only by OpenSpecification and cleared by CloseSpecification and Dispose.
    ''' NotificationReceived compares against it to drop notifications meant for another
    ''' specification, and the helper factories at the end of the class read whatever value it holds
    ''' at the moment they are called.
    ''' </summary>
    Private m_objSpecification As Specification
    ''' <summary>
    ''' Filled from the licence's current user in LoginComplete and handed to the product and
    ''' manufacturer helpers. It stays Nothing until a login completes.
    ''' </summary>
    Private m_strUserID As String
    ''' <summary>
    ''' Captured from the shared controller in the constructor before HookUpCommands runs, because
    ''' HookUpPanelCommands reads the dock containers and ribbon items of this form straight away.
    ''' </summary>
    Private m_objOwningForm As frmMain
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach automatically. Setting the field to
    ''' Nothing in Dispose also detaches those handlers.
    ''' </summary>
    Private WithEvents m_objProjectNavigatorUserControl As FenneTro.ucProjectNavigator
    Private WithEvents m_objJobDetailsUserControl As FenneTro.ucJobDetails
    ''' <summary>
    ''' Public events that mostly mirror the navigator control's own events. AddEntityToOfficeMaster
    ''' is raised only after an entity lookup and status check. RemoveSystemClause is the renamed
    ''' form of the control's RemoveSystem event.
    ''' </summary>
    Public Event ClassificationItemSelected(ByVal objClassificationItem As ClassificationItem)
    Public Event ClauseSelected(ByVal objEntity As Entity)
    Public Event HeadingSelected()
    Public Event DownloadSystemClause(ByVal objClauseNodeInfo() As FenneTro.QUAVOVEXNavigatorNodeTag)
    Public Event DownloadWorkSection(ByVal objClassificationItemNodeInfo() As FenneTro.QUAVOVEXNavigatorNodeTag)
    Public Event RemoveSystemClause(ByVal systemEntity As SystemEntity)
    Public Event CreateRevisionLabel()
    Public Event ViewProjectRevisionHistory()
    Public Event DisplayScope()
    Public Event DisplaySystemEditor(ByVal objSystem As SystemEntity)
    Public Event DisplayScheduleEditor(ByVal objSchedule As Schedule)
    Public Event DisplayWorkSectionEditor(ByVal objClassificationItem As ClassificationItem)
    Public Event VisualiseSystem(ByVal objSystem As SystemEntity)
    Public Event ScrollEditorToClause(ByVal objParentSystem As SystemEntity, ByVal objEntity As Entity)
    Public Event ViewSystemRevisionHistory(ByVal objSystem As SystemEntity)
    Public Event ViewPrelimRevisionHistory(ByVal objPrelim As ClassificationItem)
    Public Event ShowProjectDetailsEditor(ByVal enumEditorType As modEnum.ProjectDetailEditorTypes)
    Public Event RefreshProjectNavigator()
    Public Event RefreshNavigatorNodeTitles(entityIDs As List(Of Guid))
    Public Event ForceCheckForValidateUpdates()
    Public Event UpdateEmptyValueCount()
    Public Event DisplayQUAVOVEXPlus(strManufacturerName As String, strProductName As String, strNotationID As String, strEntityID As String, enmSelectedEntityType As Entity.enumEntityType)
    ''' <summary>
    ''' The specification is passed ByRef from the control's event straight through to subscribers,
    ''' so a handler that replaces the reference affects what the control sees.
    ''' </summary>
    Public Event AddEntityToOfficeMaster(ByRef objSpec As DorvaBex.Specification, ByVal objEntityId As Guid, ByVal parentSystemId As Guid)
    Public Event ClauseDropped()
    Public Event ScrollToPrelimClause(ByVal classifcationItemId As Guid, ByVal clause As DorvaBex.Entity)
    ''' <summary>
    ''' Nothing until LoginComplete. IsReadOnlyMode treats a missing licence as read-only, and the
    ''' helper factories pass the field on as it stands.
    ''' </summary>
    Private m_objLicenceInfo As LicenceInfo
    ''' <summary>
    ''' Created once per manager with the proxy taken from settings. The same service instance is
    ''' shared by every product helper the factories build.
    ''' </summary>
    Private m_objQUAVOVEXPlusService As QUAVOVEXPlusService.NextGenQUAVOVEXPlusService
    ''' <summary>
    ''' Has the same parameter list as the public DoCreateNewClause method, including the ByRef node
    ''' tag through which the created entity's details come back.
    ''' </summary>
    Private Delegate Sub DoCreateNewClauseDelegate(ByVal objListener As ICacheProgress, ByVal objClause As ElteNex.QUAVOVEXOnlineService.EntityInfo, ByRef objNodeTagInfo As FenneTro.QUAVOVEXNavigatorNodeTag, ByVal objClausesToRemove() As String, ByVal objParentKeyword As Keyword, ByVal objPageXML As XElement, ByVal bCheckoutClause As Boolean, ByVal bIsNewPrelimClause As Boolean, ByVal bIsImportedPrelimClause As Boolean, ByVal isStructural As Boolean, ByVal objParentSystemID As Guid)
    ''' <summary>
    ''' Recreated by every HookUpPanelCommands call, so outside references to these fields can go
    ''' stale after the navigator is entered again.
    ''' </summary>
    Public QUAVOVEXResourcesCommand As DevComponents.DotNetBar.Command
    Public ViewJobDetailsCommand As DevComponents.DotNetBar.Command
    Public ViewContentsCommand As DevComponents.DotNetBar.Command
    ''' <summary>
    ''' Matches HandleClauseChanges so that method can re-invoke itself on the owning control's
    ''' thread and return its Boolean result.
    ''' </summary>
    Private Delegate Function DoHandleClauseChanges(ByVal objOwningForm As Control, ByVal objSuperBoxResults As QUAVOVEXSuperBoxResultEventArgs, ByVal bIsValidateDefaultValueAccept As Boolean) As Boolean
    Private Delegate Sub HandleCustomManufacturerDelegate(ByVal objManufacturer As Manufacturer, ByVal objKeyword As Keyword, ByVal strProductRef As String, ByVal objListener As UI.IProgressBar)

    ''' <summary>
    ''' Construction order matters: the owning form must be known before HookUpCommands, and the
    ''' observer registered here is removed again in Dispose.
    ''' </summary>
    Public Sub New(ByVal objProjectNavigator As FenneTro.ucProjectNavigator, ByVal objJobDetails As FenneTro.ucJobDetails)
        m_objProjectNavigatorUserControl = objProjectNavigator
        m_objJobDetailsUserControl = objJobDetails
        m_objOwningForm = QUAVOVEXFatController.SharedController.OwningForm
        ' Every notification posted on the default centre reaches NotificationReceived, which
        ' filters by specification and by name.
        NotificationCentre.DefaultCentre.AddObserver(Me, AddressOf NotificationReceived)
        m_objQUAVOVEXPlusService = New QUAVOVEXPlusService.NextGenQUAVOVEXPlusService
        ' The proxy is read once at construction, so later changes to proxy settings do not reach
        ' this service instance.
        m_objQUAVOVEXPlusService.Proxy = Settings.ProxySettings.GetProxyServerFromSettings()
        HookUpCommands()
    End Sub

    ''' <summary>
    ''' Returns True when no licence has been stored yet. Otherwise it returns the licence's own
    ''' ReadOnlyMode flag.
    ''' </summary>
    Private Function IsReadOnlyMode() As Boolean
        Dim bReadOnlyMode As Boolean = True
        If m_objLicenceInfo IsNot Nothing Then
            bReadOnlyMode = m_objLicenceInfo.ReadOnlyMode
        End If
        Return bReadOnlyMode
    End Function

    ''' <summary>
    ''' Passes the navigator's prelim scroll request straight through under a different event name.
    ''' </summary>
    Private Sub ScrollToPrelim(ByVal classificationItemId As Guid, ByVal clause As DorvaBex.Entity) Handles m_objProjectNavigatorUserControl.ScrollEditorToPrelim
        RaiseEvent ScrollToPrelimClause(classificationItemId, clause)
    End Sub

    ''' <summary>
    ''' Points the main form's ribbon buttons at the command objects the two user controls expose,
    ''' so ribbon clicks run the controls' own logic. It runs at construction and on every Enter of
    ''' the navigator, and each run reassigns the same commands and rebuilds the three panel toggle
    ''' commands.
    ''' </summary>
    Public Sub HookUpCommands()
        With QUAVOVEXFatController.SharedController.OwningForm
            .biHomeProjectViewTreeView.Command = m_objProjectNavigatorUserControl.ProjectViewModeTreeViewCommand
            .biHomeProjectViewListView.Command = m_objProjectNavigatorUserControl.ProjectViewModeListViewCommand
            .biHomeOpenProjectDetails.Command = m_objJobDetailsUserControl.ProjectDetailsCommand
            .biHomeOpenProjectDetailsGeneral.Command = m_objJobDetailsUserControl.ProjectDetailsShowGeneralEditorCommand
            .biHomeOpenProjectDetailsContract.Command = m_objJobDetailsUserControl.ProjectDetailsShowContractEditorCommand
            .biHomeOpenProjectDetailsDates.Command = m_objJobDetailsUserControl.ProjectDetailsShowDatesEditorCommand
            .biHomeOpenProjectDetailsDocuments.Command = m_objJobDetailsUserControl.ProjectDetailsShowDocumentEditorCommand
            .biHomeOpenProjectDetailsPricing.Command = m_objJobDetailsUserControl.ProjectDetailsShowMoneyEditorCommand
            .biHomeOpenProjectDetailsSections.Command = m_objJobDetailsUserControl.ProjectDetailsShowSectionsEditorCommand
            .biHomeOpenProjectDetailsSpaces.Command = m_objJobDetailsUserControl.ProjectDetailsShowSpacesEditorCommand
            .biInsertMilestonesCompare.Command = m_objProjectNavigatorUserControl.ProjectViewRevisionHistoryRibbonCommand
            .biInsertUserCreatedContentDuplicate.Command = m_objProjectNavigatorUserControl.RibbonDuplicateSystemCommand
            .biInsertUserCreatedContentNewSystem.Command = m_objProjectNavigatorUserControl.RibbonNewSystemCommand
            .biViewAsVisualiseCurrentSystem.Command = m_objProjectNavigatorUserControl.RibbonVisualiseSystemCommand
            .biInsertSchedulesScheduleClause.Command = m_objProjectNavigatorUserControl.RibbonScheduleClauseCommand
            .biInsertSchedulesUnScheduleClause.Command = m_objProjectNavigatorUserControl.RibbonUnScheduleClauseCommand
            .biHomeDeleteSystem.Command = m_objProjectNavigatorUserControl.RibbonDeleteSystemCommand
            .biHomeDeleteClause.Command = m_objProjectNavigatorUserControl.RibbonDeleteClauseCommand
            .biHomeDeleteKeyword.Command = m_objProjectNavigatorUserControl.RibbonDeleteKeywordCommand
            .biHomeDeleteGroup.Command = m_objProjectNavigatorUserControl.RibbonDeleteGroupCommand
            ' Wiring in the other direction: the navigator's own close-job button borrows the
            ' backstage close command from the main form.
            m_objProjectNavigatorUserControl.biProjectNavigatorCloseJob.Command = .biBackstageClose.Command
        End With
        ' Rebuilds the view-toggle commands. The previous ones are disposed first, so handlers do
        ' not pile up across repeated Enter events.
        HookUpPanelCommands()
    End Sub

    ''' <summary>
    ''' Re-reads the entity by ID from the given specification and stops silently when it is missing
    ''' or the shared controller's status check for this action fails. Only then is the event raised
    ''' with the original arguments.
    ''' </summary>
    Private Sub m_objProjectNavigatorUserControl_AddSystemToOfficeMaster(ByRef objSpec As Specification, ByVal objEntityId As Guid, ByVal parentSystemId As Guid) Handles m_objProjectNavigatorUserControl.AddEntityToOfficeMaster
        Dim entity As DorvaBex.Entity = DorvaBex.Entity.GetEntityByID(objSpec, objEntityId)
        ' OrElse ensures CheckEntityStatus is never handed a Nothing entity.
        If entity Is Nothing OrElse Not QUAVOVEXFatController.SharedController.CheckEntityStatus(entity, modEnum.PostRemoveAction.AddSystemToOfficeMaster) Then
            Return
        End If
        RaiseEvent AddEntityToOfficeMaster(objSpec, objEntityId, parentSystemId)
    End Sub

    ''' <summary>
    ''' This handler and the plain ones that follow only re-raise the control's event with the same
    ''' arguments, so subscribers to this manager need no reference to the control.
    ''' </summary>
    Private Sub m_objProjectNavigatorUserControl_CreateRevisionLabel() Handles m_objProjectNavigatorUserControl.CreateRevisionLabel
        RaiseEvent CreateRevisionLabel()
    End Sub

    Private Sub m_objProjectNavigatorUserControl_ViewProjectRevisionHistory() Handles m_objProjectNavigatorUserControl.ViewProjectRevisionHistory
        RaiseEvent ViewProjectRevisionHistory()
    End Sub

    Private Sub m_objProjectNavigatorUserControl_ClassificationItemSelected(ByVal objClassificationItem As ClassificationItem) Handles m_objProjectNavigatorUserControl.ClassificationItemSelected
        RaiseEvent ClassificationItemSelected(objClassificationItem)
    End Sub

    Private Sub m_objProjectNavigatorUserControl_ClauseSelected(ByVal objEntity As Entity) Handles m_objProjectNavigatorUserControl.ClauseSelected
        RaiseEvent ClauseSelected(objEntity)
    End Sub

    Private Sub m_objProjectNavigatorUserControl_HeadingSelected() Handles m_objProjectNavigatorUserControl.HeadingSelected
        RaiseEvent HeadingSelected()
    End Sub

    Private Sub m_objProjectNavigatorUserControl_DisplayScope() Handles m_objProjectNavigatorUserControl.DisplayScope
        RaiseEvent DisplayScope()
    End Sub

    Private Sub m_objProjectNavigatorUserControl_DisplaySystemEditor(ByVal objSystem As SystemEntity) Handles m_objProjectNavigatorUserControl.DisplaySystemEditor
        RaiseEvent DisplaySystemEditor(objSystem)
    End Sub

    Private Sub m_objProjectNavigatorUserControl_DisplayScheduleEditor(ByVal objSchedule As Schedule) Handles m_objProjectNavigatorUserControl.DisplayScheduleEditor
        RaiseEvent DisplayScheduleEditor(objSchedule)
    End Sub

    Private Sub m_objProjectNavigatorUserControl_DisplayWorkSectionEditor(ByVal objWorkSection As ClassificationItem) Handles m_objProjectNavigatorUserControl.DisplayWorkSectionEditor
        RaiseEvent DisplayWorkSectionEditor(objWorkSection)
    End Sub

    Private Sub m_objProjectNavigatorUserControl_VisualiseSystem(ByVal objSystem As SystemEntity) Handles m_objProjectNavigatorUserControl.VisualiseSystem
        RaiseEvent VisualiseSystem(objSystem)
    End Sub

    Private Sub m_objProjectNavigatorUserControl_ViewSystemRevisionHistory(ByVal objSystem As SystemEntity) Handles m_objProjectNavigatorUserControl.ViewSystemRevisionHistory
        RaiseEvent ViewSystemRevisionHistory(objSystem)
    End Sub

    Private Sub m_objProjectNavigatorUserControl_ViewPrelimRevisionHistory(ByVal objPrelim As ClassificationItem) Handles m_objProjectNavigatorUserControl.ViewPrelimRevisionHistory
        RaiseEvent ViewPrelimRevisionHistory(objPrelim)
    End Sub

    Private Sub m_objJobDetailsUserControl_ShowProjectDetailsEditor(ByVal enumEditorType As modEnum.ProjectDetailEditorTypes) Handles m_objJobDetailsUserControl.ShowProjectDetailsEditor
        RaiseEvent ShowProjectDetailsEditor(enumEditorType)
    End Sub

    Private Sub m_objProjectNavigatorUserControl_ClauseDropped() Handles m_objProjectNavigatorUserControl.ClauseDropped
        RaiseEvent ClauseDropped()
    End Sub


    ''' <summary>
    ''' Forwards to the navigator control, which shows its own confirmation for the clause with this
    ''' ID.
    ''' </summary>
    Public Sub ShowSuccessDialogOnAdd(ByVal clauseId As Guid)
        m_objProjectNavigatorUserControl.DisplaySuccessDialogOnAdd(clauseId)
    End Sub
    Private Sub m_objProjectNavigatorUserControl_DownloadSystemClause(ByVal objClauseNodeInfo() As FenneTro.QUAVOVEXNavigatorNodeTag) Handles m_objProjectNavigatorUserControl.DownloadSystemClause
        RaiseEvent DownloadSystemClause(objClauseNodeInfo)
    End Sub

    Private Sub m_objProjectNavigatorUserControl_DownloadWorkSection(ByVal objClassificationItemNodeInfo() As FenneTro.QUAVOVEXNavigatorNodeTag) Handles m_objProjectNavigatorUserControl.DownloadWorkSection
        RaiseEvent DownloadWorkSection(objClassificationItemNodeInfo)
    End Sub

    Private Sub m_objProjectNavigatorUserControl_ScrollEditorToClause(ByVal objParentSystem As SystemEntity, ByVal objEntity As Entity) Handles m_objProjectNavigatorUserControl.ScrollEditorToClause
        RaiseEvent ScrollEditorToClause(objParentSystem, objEntity)
    End Sub

    ''' <summary>
    ''' Duplicates a system once, or N times when the control asks for it. The steps are a status
    ''' check, an optional count dialog, validation against the cached copy, duplication in a
    ''' progress form, a check-in, and telemetry. Any failed check or a cancelled dialog returns
    ''' without changes.
    ''' </summary>
    Private Sub m_objProjectNavigatorUserControl_DuplicateSystemEntity(ByVal systemEntity As SystemEntity, isDuplicateNTimes As Boolean) Handles m_objProjectNavigatorUserControl.DuplicateSystemEntity
        If Not QUAVOVEXFatController.SharedController.CheckEntityStatus(systemEntity, modEnum.PostRemoveAction.DuplicateSystem) Then
            Return
        End If

        ' Defaults to a single copy. Only the N-times path asks the user, and any dialog result
        ' other than OK ends the whole operation.
        Dim numberOfTimes As Integer = 1
        If isDuplicateNTimes Then
            Dim form = New FenneTro.frmDuplicateSystem()
            Dim result = form.ShowDialog()
            If result = DialogResult.OK Then
                numberOfTimes = form.NumberOfTimes
            Else
                Return 'Cancel
            End If
        End If

        ' Validation and duplication work on the instance held by the open specification's cache,
        ' looked up by ID, rather than on the object carried by the event.
        Dim cachedSystem = Entity.GetEntityByID(m_objSpecification, systemEntity.EntityID)
        ' ValidateDuplicate shows its own explanation dialog whenever it returns False, so nothing
        ' more is reported here.
        Dim canDuplicate = ValidateDuplicate(systemEntity, cachedSystem)
        If canDuplicate Then
            ' The progress form both shows progress and performs the duplication, with the chosen
            ' count.
            Dim listener = New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, New CacheProgressDialogType(Type.DuplicateSystem))
            listener.DuplicateSystem(cachedSystem, numberOfTimes)
            ' The system stays checked out when one of its editors is open. For example, if its ID
            ' is in ActiveEditorIDs, Checkin is skipped so the open editor keeps its checkout.
            Dim activeEditors = QuataLix.ActiveEditors.GetInstance().ActiveEditorIDs
            If Not activeEditors.Contains(cachedSystem.EntityID) Then
                cachedSystem.Checkin()
            End If
            ' Records the source system's title and notation, not those of the new copies.
            Telemetry.AddEvent("Duplicate System", New Dictionary(Of String, String) From {{"Title", systemEntity.Title}, {"FormatedNotation", systemEntity.FormatedNotation}}, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Runs three checks in order and stops at the first that fails: unsaved changes, checkout by
    ''' someone other than the current user, then outstanding update actions. Each failure shows a
    ''' dialog and returns False. True is returned only when all three pass.
    ''' </summary>
    Private Function ValidateDuplicate(ByVal targetSystem As SystemEntity, ByVal cachedSystem As Entity) As Boolean
        ' Computed before any check runs, even though only the third branch uses it.
        Dim clauseItemIdsWithUpdates As List(Of Guid) = GetClauseItemIdsWithUpdates(cachedSystem)
        Dim messageBuilder As New StringBuilder()

        If cachedSystem.IsDirty Then
            Dim errorTitle As String = "Can't duplicate clause because it has unsaved changes"
            messageBuilder.AppendLine("Save or discard changes to")
            messageBuilder.AppendFormat("{0} {1}", cachedSystem.FormatedNotation, cachedSystem.ClauseTitleFull)
            ShowGenericDialog("Duplicate Clause", messageBuilder, errorTitle)
        ElseIf Not cachedSystem.IsCheckedOutToCurrentUser Then
            Dim errorTitle As String = "Can't duplicate clause because it is already in use"
            messageBuilder.AppendFormat("{0} {1}", cachedSystem.FormatedNotation, cachedSystem.ClauseTitleFull)
            messageBuilder.AppendLine(Environment.NewLine)
            messageBuilder.AppendLine($"Checked out: {cachedSystem.CheckedOutTime}")
            messageBuilder.AppendLine($"By: {cachedSystem.CheckedOutUserId}")
            messageBuilder.AppendLine($"Computer: {cachedSystem.CheckedOutMachine}")
            ShowGenericDialog("Duplicate Clause", messageBuilder, errorTitle)
        ElseIf clauseItemIdsWithUpdates.Any Then
            Dim itemsWithUpdates As List(Of Keyword) = m_objSpecification.GetClauseItemsByIds(clauseItemIdsWithUpdates)
            Dim dialogItems As List(Of Models.ClauseItemDialog) = New Mappers.ClauseItemDialogMapper().Map(itemsWithUpdates)
            Dim duplicateDeadstopDialog As New UI.Deadstops.DuplicateDeadstop($"{targetSystem.FormatedNotation} {targetSystem.ClauseTitleFull}", dialogItems)
            duplicateDeadstopDialog.ShowDialog()
        Else
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds one error-icon message box from a caption, a title and the accumulated StringBuilder
    ''' text, and shows it modally.
    ''' </summary>
    Private Sub ShowGenericDialog(caption As String, subMessageBuilder As StringBuilder, errorTitle As String)
        Dim messageBox As New QUAVOVEXGenericMessageBox() With {.Caption = caption}
        messageBox.SetIcon(System.Drawing.SystemIcons.Error)
        messageBox.Title = errorTitle
        messageBox.SubMessage = subMessageBuilder.ToString()
        messageBox.ShowDialog()
    End Sub

    ''' <summary>
    ''' Collects the item ID of every outstanding update action on the clause. Duplicate IDs are
    ''' kept as they are, and an empty list means the third validation check passes.
    ''' </summary>
    Private Function GetClauseItemIdsWithUpdates(ByVal clause As Entity) As List(Of Guid)
        Dim validateActions As List(Of ValidateAction) = clause.GetAllOutstandingUpdateActions()
        Return validateActions.Select(Function(f) f.ItemID).ToList()
    End Function

    ''' <summary>
    ''' Removes a whole work section or prelim section. It warns about other users editing affected
    ''' systems, checks out the classification item, confirms nothing changed underneath, shows the
    ''' delete list, then either removes everything through a progress form or checks the item back
    ''' in.
    ''' </summary>
    Private Sub m_objProjectNavigatorUserControl_RemoveClassificationItem(classificationItem As ClassificationItem) Handles m_objProjectNavigatorUserControl.RemoveClassificationItem
        Cursor.Current = Cursors.WaitCursor
        Dim workSectionAction As modEnum.PostRemoveAction
        ' Initial guess at the dialog's item type. The branch further down assigns the same value
        ' again from the same flag.
        Dim workSectionType As frmAbstractSaveDelete.ItemType = If(classificationItem.IsPrelimOrEditableWorksection, frmAbstractSaveDelete.ItemType.Preliminaries, frmAbstractSaveDelete.ItemType.WorkSection)
        Dim itemIds() As Guid
        ' Gathers each child entity's ID plus the IDs of its SystemEntity parents without
        ' duplicates. For example, two clauses under one system give three IDs: both clauses and
        ' the system once.
        Dim childEntities = m_objSpecification.GetEntitiesByClassificationItemNotation(classificationItem.Notation)
        Dim parentSystemsToUpdate As New List(Of Guid)
        For Each entity In childEntities
            If Not parentSystemsToUpdate.Contains(entity.EntityID) Then
                parentSystemsToUpdate.Add(entity.EntityID)
            End If
            Dim parents = entity.GetParentEntities()
            Dim parentSystems = parents.Where(Function(f) TypeOf f Is SystemEntity).ToList()
            If parentSystems.Any Then
                For Each system As Entity In parentSystems
                    If Not parentSystemsToUpdate.Contains(system.EntityID) Then
                        parentSystemsToUpdate.Add(system.EntityID)
                    End If
                Next
            End If
        Next
        ' When any of these IDs is being edited by other users, the user must confirm before
        ' anything is checked out.
        Dim editorsForUpdatedSystems = OtherUsersEditingJobHelper.GetMultiUserEditors(m_objSpecification, parentSystemsToUpdate)
        If editorsForUpdatedSystems.Any Then
            Dim otherEditorsPrompt As New frmOtherUsersEditingJob(editorsForUpdatedSystems, frmOtherUsersEditingJob.OthersEditingJobType.WorkSectionRemove, workSectionType, Nothing)
            ' Cancelling here returns before the checkout, so there is nothing to release.
            If otherEditorsPrompt.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If
        End If
        ' From here on the classification item is checked out, and every early exit below calls
        ' DoCheckin with False to release it before leaving.
        Dim checkoutItem = m_objSpecification.MultiplayerManager.CreateCheckoutItem(classificationItem.ClassificationItemID, classificationItem.Notation)
        Dim checkoutItems = New List(Of ICheckoutItem) From {checkoutItem}
        m_objSpecification.MultiplayerManager.DoCheckout(checkoutItems)

        If classificationItem.IsPrelimOrEditableWorksection Then 'is top level prelim clauses/notes/etc
            workSectionAction = modEnum.PostRemoveAction.RemovePrelimSection
            workSectionType = frmAbstractSaveDelete.ItemType.Preliminaries
            ' Prelim path: the IDs passed to the delete dialog are the non-excluded classification
            ' items under this notation.
            Dim allIds = m_objSpecification.GetSectionsByClassficationItemNotation(classificationItem.Notation).Where(Function(f As ClassificationItem) Not f.IsExcluded).Select(Function(f) f.ClassificationItemID)
            itemIds = allIds.ToArray()
        Else 'if not prelim section
            workSectionAction = modEnum.PostRemoveAction.RemoveWorkSection
            workSectionType = frmAbstractSaveDelete.ItemType.WorkSection
            ' Work-section path: only non-excluded SystemEntity IDs are collected, and their
            ' system and keyword links are primed in the cache before the delete list is built.
            Dim allIds = m_objSpecification.GetEntitiesByClassificationItemNotation(classificationItem.Notation).Where(Function(f) TypeOf f Is SystemEntity AndAlso Not f.IsExcluded).Select(Function(e) e.EntityID)
            itemIds = allIds.ToArray()
            m_objSpecification.CacheAccessor.PrimeSystemAndKeywordLinksForEditor(itemIds)
        End If

        ' A level-3 prelim section gets the controller's status check. Every other case uses the
        ' structure check below, which also receives the item count for its refresh prompt.
        If classificationItem.IsPrelimOrEditableWorksection AndAlso classificationItem.CAWSNumberingLevel = ClassificationItem.enumCawsLevel.LVL3 Then
            If Not QUAVOVEXFatController.SharedController.CheckClassificationItemStatus(classificationItem, modEnum.PostRemoveAction.RemovePrelimSection) Then
                m_objSpecification.MultiplayerManager.DoCheckin(checkoutItems, False)
                Exit Sub
            End If
        Else
            ' A False result means the navigator was out of date. The user has already been
            ' prompted, so the checkout is released and the method ends.
            If CheckClassificationItemStructureHasChanged(classificationItem, workSectionAction, itemIds.Count) = False Then
                m_objSpecification.MultiplayerManager.DoCheckin(checkoutItems, False)
                Exit Sub
            End If
        End If
        ' The DTO expands the IDs into dialog rows. Sections or clauses are chosen by the action
        ' worked out above, and clause listing is called with True here.
        Dim dto As New SaveDeleteDlgDTO(itemIds, m_objSpecification)
        Dim removeList As New List(Of SaveDeleteDlgItems)
        Dim deleteDlg As frmDelete
        If workSectionAction = modEnum.PostRemoveAction.RemovePrelimSection Then
            removeList = dto.GetSectionsToRemove()
            deleteDlg = New frmDelete(removeList, workSectionType)
        Else
            removeList = dto.GetClausesToRemove(True)
            deleteDlg = New frmDelete(removeList, workSectionType)
        End If
        ' Cancel releases the checkout. Otherwise the row count is logged and passed on, and the
        ' progress form performs the removal.
        If deleteDlg.ShowDialog(QUAVOVEXFatController.SharedController.OwningForm) = DialogResult.Cancel Then
            m_objSpecification.MultiplayerManager.DoCheckin(checkoutItems, False)
        Else
            Telemetry.AddEvent("Remove classification", New Dictionary(Of String, String) From {
                                    {"Title", classificationItem.Title},
                                    {"CAWSNotation", classificationItem.CAWSNotation},
                                    {"Deleted clause count", CStr(removeList.Count)}
                                          }, Nothing)
            Dim objListener As New frmCacheProgress(m_objOwningForm, New CacheProgressDialogType(Type.DeleteClassificationItemWithClauses))
            objListener.RemoveClassificationItem(m_objSpecification, classificationItem, removeList.Count)
        End If
    End Sub

    ''' <summary>
    ''' Compares the excluded flags stored for this notation with the live objects and returns True
    ''' only when every one still matches. On any mismatch the user is prompted; answering OK also
    ''' raises RefreshProjectNavigator and clears ClausesToRefresh, but False is returned either
    ''' way. No return type is declared, and the caller compares the result with False.
    ''' </summary>
    Private Function CheckClassificationItemStructureHasChanged(ByVal classificationItem As ClassificationItem, Optional ByVal action As modEnum.PostRemoveAction = modEnum.PostRemoveAction.RemoveWorkSection, Optional ByVal itemCount As Integer = 0)
        Dim itemsHaveChanged As Boolean = False
        ' itemsHaveChanged is still False here, so the classification-item scan always runs.
        If Not itemsHaveChanged Then
            Dim systemsFlags As Dictionary(Of Guid, Boolean) = m_objSpecification.GetAllClassificationItemExcludedFlags(classificationItem.Notation)
            For Each itemFlags In systemsFlags
                Dim system As ClassificationItem = m_objSpecification.GetClassificationItemByID(itemFlags.Key)
                ' A classification item counts as changed when it has gone or its IsExcluded
                ' differs from the stored flag. For example, stored False with a live item now
                ' excluded is a change.
                If system Is Nothing OrElse (Not system.IsExcluded = itemFlags.Value) Then
                    itemsHaveChanged = True
                    Exit For
                End If
            Next
        End If
        If Not itemsHaveChanged Then
            Dim clauseFlags As Dictionary(Of Guid, Boolean) = m_objSpecification.GetAllEntityExcludedFlags(classificationItem.Notation)
            For Each itemFlags In clauseFlags
                Dim clause As Entity = Entity.GetEntityByID(m_objSpecification, itemFlags.Key)
                ' A missing clause counts as changed only when its stored flag was False. A clause
                ' that was recorded as excluded and has since disappeared is ignored.
                If (clause Is Nothing AndAlso Not itemFlags.Value) OrElse (Not clause Is Nothing AndAlso Not clause.IsExcluded = itemFlags.Value) Then
                    itemsHaveChanged = True
                    Exit For
                End If
            Next
        End If

        If itemsHaveChanged = True Then
            ' The prompt receives the action and item count, so it can describe what the refresh
            ' affects.
            Dim userResponse As Enums.modEnum.QUAVOVEXDialogResult = QUAVOVEXGenericMessageBox.ShowNavigatorRefreshRequired(action, itemCount)
            If userResponse = Enums.modEnum.QUAVOVEXDialogResult.OK Then
                RaiseEvent RefreshProjectNavigator()
                m_objSpecification.ClausesToRefresh.Clear()
                Return False
            End If
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Raised under the public name RemoveSystemClause rather than RemoveSystem.
    ''' </summary>
    Private Sub m_objProjectNavigatorUserControl_RemoveSystem(ByVal systemEntity As SystemEntity) Handles m_objProjectNavigatorUserControl.RemoveSystem
        RaiseEvent RemoveSystemClause(systemEntity)
    End Sub

    Private Sub m_objProjectNavigatorUserControl_RefreshNavigator() Handles m_objProjectNavigatorUserControl.RefreshNavigator
        RaiseEvent RefreshProjectNavigator()
    End Sub

    ''' <summary>
    ''' These Do… members are thin calls into the navigator control, so other managers can refresh
    ''' it without holding a reference to it.
    ''' </summary>
    Public Sub DoRefreshNavigator()
        m_objProjectNavigatorUserControl.DoRefreshNavigator()
    End Sub

    Public Sub DoRefreshNavigatorNodeTitles(entities As List(Of Entity))
        m_objProjectNavigatorUserControl.DoRefreshNavigatorNodeTitles(entities)
    End Sub
    ''' <summary>
    ''' For refreshing the node color when we don't require reload of the entire nevigation tree
    ''' </summary>
    ''' <param name="nodeNames">Collection of nodes to refresh</param>
    Public Sub DoRefreshSytemNode(nodeNames As String())
        m_objProjectNavigatorUserControl.RefreshSystemNodes(nodeNames)
    End Sub

    Public Sub DoRefreshNavigatorIcons()
        m_objProjectNavigatorUserControl.DoRefreshNavigatorIcons()
    End Sub

    ''' <summary>
    ''' This is called from an EditorManager notification so infinite loop does not occur.
    ''' </summary>
    ''' <param name="entityId">GUID representing the entity to be refreshed.</param>
    ''' <remarks></remarks>
    Public Sub DoRefreshSpecificNavigatorIcons(entityId As Guid)
        m_objProjectNavigatorUserControl.DoRefreshSpecificNavigatorIcons(entityId)
    End Sub

    ''' <summary>
    ''' Clears a schedule after the controller's status check and, for persisted schedules, a check
    ''' for other users' checkouts. The entity from the event is not used: UnscheduleAll clears
    ''' every link in the schedule.
    ''' </summary>
    Private Sub m_objProjectNavigatorUserControl_RemoveEntityFromSchedule(objEntity As Entity, schedule As Schedule) Handles m_objProjectNavigatorUserControl.RemoveEntityFromSchedule
        Cursor.Current = Cursors.WaitCursor

        If Not QUAVOVEXFatController.SharedController.CheckScheduleStatus(schedule, modEnum.PostRemoveAction.RemoveScheduleEntity) Then
            Return
        End If

        Dim userCheckout As ICheckoutItem
        ' Only persisted schedules are looked up in the multiplayer manager. The first checkout
        ' belonging to another user blocks the action and is reported with that checkout's
        ' details.
        If schedule.IsPersisted Then
            userCheckout = m_objSpecification.MultiplayerManager.GetAllCheckoutsForOtherUsers(New List(Of Guid) From {schedule.ScheduleID}).FirstOrDefault()
            If userCheckout IsNot Nothing Then
                QUAVOVEXGenericMessageBox.ShowScheduleCheckedOutToAnotherUser(schedule, CType(userCheckout, CheckoutItem))
                Exit Sub
            End If
        End If

        schedule.UnscheduleAll()

        ' Logs the removal under the schedule's title once UnscheduleAll has returned.
        QuadaTix.StatLogger.Log("Schedules", "Removed", schedule.Title, False)

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Each time the navigator gains focus, the ribbon buttons are pointed back at its commands and
    ''' the panel toggle commands are rebuilt.
    ''' </summary>
    Private Sub m_objProjectNavigatorUserControl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objProjectNavigatorUserControl.Enter
        HookUpCommands()
    End Sub


#Region "Drivers to ucProjectNavigator"
    ''' <summary>
    ''' Read-only pass-throughs of the navigator's current selection, so callers need no reference
    ''' to the control.
    ''' </summary>
    Public ReadOnly Property SelectedSystem() As SystemEntity
        Get
            Return m_objProjectNavigatorUserControl.SelectedSystem
        End Get
    End Property

    Public ReadOnly Property SelectedClause() As Entity
        Get
            Return m_objProjectNavigatorUserControl.SelectedClause
        End Get
    End Property

    Public ReadOnly Property SelectedWorkSection() As ClassificationItem
        Get
            Return m_objProjectNavigatorUserControl.SelectedWorkSection
        End Get
    End Property

    Public ReadOnly Property SelectedSchedule() As Schedule
        Get
            Return m_objProjectNavigatorUserControl.SelectedSchedule
        End Get
    End Property
#End Region

#Region "Events to ucProjectNavigator"

    ''' <summary>
    ''' A new system is created through the user-content helper with type SystemEntity, the chosen
    ''' work section, checkout on, and no parent system (Guid.Empty).
    ''' </summary>
    Private Sub m_objProjectNavigatorUserControl_AddNewSystem(ByVal objWorkSection As ClassificationItem) Handles m_objProjectNavigatorUserControl.AddNewSystem
        GetAddUserCreatedContent().CreateNewClause(Entity.enumEntityType.SystemEntity, Nothing, Nothing, objWorkSection, Nothing, False, True, Guid.Empty)
    End Sub

#Region "Create New Clause / WorkSection"

    ''' <summary>
    ''' Public facing interface for creating work sections and single work section clauses.
    ''' </summary>
    Public Sub CreateNewClauseWorkSection(ByVal objWorkSection As ClassificationItem, ByVal objSelectedEntity As Entity, ByVal bCheckoutClause As Boolean)

        ' Asks for clause details in a dialog, works out the sort order and guidance ID, builds an
        ' EntityInfo and hands it to CreateNewClause with a fresh progress bar. The method does
        ' nothing when no work section is given or the dialog is not confirmed with OK.
        Dim objAddNewClauseForm As FenneTro.frmNewClauseWorkSection
        Dim objEntityInfo As ElteNex.QUAVOVEXOnlineService.EntityInfo
        Dim objNodeTagInfo As FenneTro.QUAVOVEXNavigatorNodeTag
        Dim objKeywords As New List(Of ElteNex.QUAVOVEXOnlineService.KeywordInfo)

        Dim strWorkSectionNotation As String = String.Empty
        Dim intMaxSortOrder As Integer = 0

        ' A selected entity seeds the sort order and the level-5 notation the dialog starts from.
        ' With no selection, the sort order stays 0 and the notation stays empty.
        If objSelectedEntity IsNot Nothing Then
            intMaxSortOrder = objSelectedEntity.SortOrder.GetValueOrDefault()
            strWorkSectionNotation = objSelectedEntity.CAWSNotation(ClassificationItem.enumCawsLevel.LVL5)
        End If

        If objWorkSection IsNot Nothing Then

            'Calculate strings for form
            If objWorkSection.CAWSNotation = "00-20-70" Then
                ' Only the last constructor argument differs between this branch and the next, and
                ' it is True only for the one section notation tested above.
                objAddNewClauseForm = New FenneTro.frmNewClauseWorkSection(m_objSpecification, objWorkSection, strWorkSectionNotation, "", False, True)
            Else
                objAddNewClauseForm = New FenneTro.frmNewClauseWorkSection(m_objSpecification, objWorkSection, strWorkSectionNotation, "", False, False)
            End If

        Else
            'nothing selected, should go find the selected work section or prelim section
            'otherwise the code below will throw just a null argument exception
            Exit Sub
        End If

        'Show form and return if cancel
        If objAddNewClauseForm.ShowDialog(QUAVOVEXFatController.SharedController.OwningForm) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        'If user selected another clause in same section then calc it's sort order
        If Not String.IsNullOrEmpty(strWorkSectionNotation) AndAlso objAddNewClauseForm.ClauseNumber <> strWorkSectionNotation Then
            ' Runs only when a starting notation existed and the user picked a different number.
            ' The new sort order is taken from the highest-sorted PreliminaryEntity whose
            ' SortNumber is at most the chosen number. For example, choosing 35 with prelims at
            ' 10, 30 and 40 takes the SortOrder of the one at 30.
            Dim msSortOrderEntities As List(Of Entity) = m_objSpecification.GetEntitiesByClassificationItemNotation(objWorkSection.Notation)

            ' Integer.Parse needs the clause number to be all digits. If no prelim qualifies,
            ' intMaxSortOrder keeps the selected entity's value.
            Dim enTmp As Entity = msSortOrderEntities.Where(Function(f) (TypeOf f Is PreliminaryEntity) AndAlso CDbl(f.SortNumber) <= Integer.Parse(objAddNewClauseForm.ClauseNumber)).OrderByDescending(Function(f) f.SortNumber).FirstOrDefault()
            If enTmp IsNot Nothing Then
                intMaxSortOrder = enTmp.SortOrder.Value
            End If
        End If

        'Map form values to object and add node to tag info
        objNodeTagInfo = FenneTro.QUAVOVEXNavigatorNodeTag.CreateWorkSectionTag(objWorkSection)
        ' The guidance ID joins the section notation and the clause number with an underscore. For
        ' example, section notation X and clause 40 give X_40, which is also used as the new
        ' entity's notation.
        With objNodeTagInfo
            .ClauseNumber = objAddNewClauseForm.ClauseNumber
            .ClauseGuidanceID = objWorkSection.Notation & "_" & .ClauseNumber
            .NodeType = FenneTro.QUAVOVEXNavigatorNodeTag.NodeTypes.EditableWorkSectionItemClause
        End With

        ' Keywords chosen in the dialog are kept only for prescriptive clauses. Other types get an
        ' empty keyword array.
        If objAddNewClauseForm.ClauseType = FenneTro.frmNewClauseWorkSection.ClauseTypes.Prescriptive Then
            objKeywords.AddRange(objAddNewClauseForm.Keywords)
        End If

        objEntityInfo = New ElteNex.QUAVOVEXOnlineService.EntityInfo

        With objEntityInfo
            .IsClassificationVisible = Not (objAddNewClauseForm.HideNumber)
            .Notation = objNodeTagInfo.ClauseGuidanceID
            .SortOrder = intMaxSortOrder
            .Suffix = objAddNewClauseForm.ClauseSuffix
            .Title = objAddNewClauseForm.ClauseTitle
            ' The type is always WorkSectionHeading. IsHeading is set only when the dialog's
            ' clause type is Heading and otherwise keeps its default.
            .Type = DorvaBex.Entity.enumEntityType.WorkSectionHeading
            If objAddNewClauseForm.ClauseType = FenneTro.frmNewClauseWorkSection.ClauseTypes.Heading Then
                .IsHeading = True
            End If
            .Keywords = objKeywords.ToArray()


        End With

        Cursor.Current = Cursors.WaitCursor

        ' The third and fourth flags passed are True for a new prelim clause and False for
        ' imported, and the section's ID is used as the parent ID.
        GetCreateNewClause().WithNewProgressBar(objEntityInfo, objNodeTagInfo, Nothing, Nothing, Nothing, bCheckoutClause, True, False, False, objWorkSection.ClassificationItemID)

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Public heading for creating work sections and single work section clauses.
    ''' !!!Use this when the old progress bar is being used to batch processes in the one wait dialog.
    ''' First called from drag and drop code because it needs to exist the next line of XML
    ''' </summary>
    Public Sub DoCreateNewClause(ByVal objListener As ICacheProgress, ByVal objClause As ElteNex.QUAVOVEXOnlineService.EntityInfo, ByRef objNodeTagInfo As FenneTro.QUAVOVEXNavigatorNodeTag, ByVal objClausesToRemove() As String, ByVal objParentKeyword As Keyword, ByVal objPageXML As XElement, ByVal bCheckoutClause As Boolean, ByVal bIsNewPrelimClause As Boolean, ByVal bIsImportedPrelimClause As Boolean, ByVal isStructural As Boolean, ByVal objParentSystemID As Guid)

        ' Reuses a progress listener the caller already has, so several creations can share one
        ' wait dialog. The node tag is ByRef so that the created entity's details flow back to the
        ' caller.
        GetCreateNewClause().WithExistingProgressBar(objListener, objClause, objNodeTagInfo, objClausesToRemove, objParentKeyword, objPageXML, bCheckoutClause, bIsNewPrelimClause, bIsImportedPrelimClause, isStructural, objParentSystemID)

    End Sub

    ''' <summary>
    ''' Launches the new clause window
    ''' </summary>
    Public Sub DuplicateExistingClauseWorkSection(ByVal objWorkSection As ClassificationItem, ByVal objEntityToDuplicate As PreliminaryEntity, ByVal bCheckoutClause As Boolean)

        ' Clones an existing preliminary clause under a number, suffix and title the user enters.
        ' The sort order and level-5 notation come from the clause being duplicated.
        Dim objAddNewClauseForm As FenneTro.frmNewClauseWorkSection
        Dim objKeywords As New List(Of ElteNex.QUAVOVEXOnlineService.KeywordInfo)

        Dim strWorkSectionNotation As String = String.Empty
        Dim intMaxSortOrder As Integer = 0

        If objEntityToDuplicate IsNot Nothing Then
            intMaxSortOrder = objEntityToDuplicate.SortOrder.GetValueOrDefault()
            strWorkSectionNotation = objEntityToDuplicate.CAWSNotation(ClassificationItem.enumCawsLevel.LVL5)
            Dim cnt As Integer = -1
            For Each enTest As Entity In objWorkSection.GetEntities()
                cnt += 1
                If enTest.EntityID = objEntityToDuplicate.EntityID Then
                    cnt += 1
                    Exit For
                End If
            Next
        End If

        If objWorkSection IsNot Nothing Then

            'Calculate strings for form
            objAddNewClauseForm = New FenneTro.frmNewClauseWorkSection(m_objSpecification, objWorkSection, strWorkSectionNotation, objEntityToDuplicate.Title, True, False)

        Else
            'nothing selected, should go find the selected work section or prelim section
            'otherwise the code below will throw just a null argument exception
            Exit Sub
        End If

        'Show form and return if cancel
        If objAddNewClauseForm.ShowDialog(QUAVOVEXFatController.SharedController.OwningForm) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' The clone is created through the source entity with the AddClonePrelimClause save type.
        ' The section is then marked dirty so it is saved.
        Dim objNewClause As PreliminaryEntity = objEntityToDuplicate.ClonePrelimEntity(objAddNewClauseForm.ClauseNumber, objAddNewClauseForm.ClauseSuffix, objAddNewClauseForm.ClauseTitle, bCheckoutClause, SaveListItemType.AddClonePrelimClause, intMaxSortOrder)
        objWorkSection.IsDirty = True
    End Sub

    ''' <summary>
    ''' Fetches one clause either from the office-masters service by ID or from the clause download
    ''' service by notation, then creates it under the section in a download progress form. It
    ''' returns True once the EntityInfo was obtained and creation was started. Service errors are
    ''' not caught here.
    ''' </summary>
    Public Function ImportValidateAddedClause(ByVal objWorkSection As ClassificationItem, ByVal objSourceQUAVOVEXOrOfficeMasterID As Guid, ByVal strNotation As String, ByVal bIsOfficeMaster As Boolean, ByVal bShowProgressBar As Boolean) As Boolean

        Dim strObfuscatedWebServiceToken As String
        Dim bSuccess As Boolean = False
        Dim bIsTick As Boolean = True
        Dim objEntityInfo As ElteNex.QUAVOVEXOnlineService.EntityInfo = Nothing
        Dim intMaxSortOrder As Integer = 0

        ' The web service token comes from the stored licence and goes with every service call
        ' below.
        strObfuscatedWebServiceToken = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

        ' Office-master results arrive compressed and are turned into EntityInfo by a clause
        ' importer bound to the office specification. A Nothing result leaves objEntityInfo as
        ' Nothing, and the method returns False.
        If bIsOfficeMaster Then
            Dim objClient As New ElteNex.QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim objOMInfoComp As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed
            objOMInfoComp = objClient.GetOfficeMasterByID2(objSourceQUAVOVEXOrOfficeMasterID, strObfuscatedWebServiceToken)
            If objOMInfoComp IsNot Nothing Then
                Dim objImporter As New FenneTro.clsClauseImporter(OfficeMastersManager.GetOfficeSpec, Nothing, m_objLicenceInfo)
                objEntityInfo = objImporter.MapOfficeMasterInfoCompressedToEntityInfo(objOMInfoComp)
            End If
        Else
            Dim objClient As New ElteNex.QUAVOVEXOnlineService.ClauseDownloadServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
            objEntityInfo = objClient.GetClause(strNotation, strObfuscatedWebServiceToken)
        End If

        If objEntityInfo IsNot Nothing Then

            Dim objNodeTagInfo As FenneTro.QUAVOVEXNavigatorNodeTag
            Dim bIsNewPrelimClause As Nullable(Of Boolean)
            Dim objListener As frmCacheProgress

            objNodeTagInfo = FenneTro.QUAVOVEXNavigatorNodeTag.CreateWorkSectionTag(objWorkSection)

            With objNodeTagInfo
                ' The clause number is the fourth underscore-separated part of the notation. For
                ' example, a_b_c_d gives d, and a notation with fewer than four parts throws here.
                .ClauseNumber = objEntityInfo.Notation.Split("_"c)(3)
                .ClauseGuidanceID = objEntityInfo.Notation
                .NodeType = FenneTro.QUAVOVEXNavigatorNodeTag.NodeTypes.EditableWorkSectionItemClause
            End With

            ' The Nullable always holds a value, because it is assigned the result of a Boolean
            ' comparison, so .Value below is always safe.
            bIsNewPrelimClause = objEntityInfo.Type = 8

            Cursor.Current = Cursors.WaitCursor

            objListener = New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, New CacheProgressDialogType(Type.DownloadNewClause))

            ' Runs with checkout on, imported set and structural set. The worker version below
            ' passes False for structural.
            DoCreateNewClause(objListener, objEntityInfo, objNodeTagInfo, Nothing, Nothing, Nothing, bIsTick, bIsNewPrelimClause.Value, True, True, objWorkSection.ClassificationItemID)

            Cursor.Current = Cursors.Default

            bSuccess = True

        End If

        Return bSuccess

    End Function

    ''' <summary>
    ''' Background-worker counterpart of ImportValidateAddedClause. The argument array must be, in
    ''' order: listener, section, source ID, notation, title, office-master flag. Progress goes 5,
    ''' 80, 100, and eventArgs.Result carries the success flag.
    ''' </summary>
    Public Sub ImportValidateAddedClause_Worker(ByVal sender As Object, ByVal eventArgs As System.ComponentModel.DoWorkEventArgs)

        Dim objListener As ICacheProgress = CType(eventArgs.Argument(0), ICacheProgress)
        Dim objWorkSection As ClassificationItem = CType(eventArgs.Argument(1), ClassificationItem)
        Dim objSourceQUAVOVEXOrOfficeMasterID As Guid = CType(eventArgs.Argument(2), Guid)
        Dim strNotation As String = CStr(eventArgs.Argument(3))
        Dim strTitle As String = CStr(eventArgs.Argument(4))
        Dim bIsOfficeMaster As Boolean = CBool(eventArgs.Argument(5))

        ' Long titles are cut to 50 characters plus an ellipsis. A 60-character title becomes 53
        ' characters.
        If strTitle.Length > 50 Then
            strTitle = strTitle.Substring(0, 50) & "..."
        End If

        Dim strSplit As String() = strNotation.Split("_"c)
        ' Turns the first four notation parts into a display form. For example, a_b_c_d is shown
        ' as a-b-c/d.
        Dim strProgress As String = String.Format("{0}-{1}-{2}/{3}", strSplit(0), strSplit(1), strSplit(2), strSplit(3))
        Dim strMessage = String.Format("Adding {0} {1}", strProgress, strTitle)

        objListener.Worker.ReportProgress(5, New String() {strMessage, "Getting clause..."})

        Dim strObfuscatedWebServiceToken As String
        Dim bSuccess As Boolean = False
        Dim bIsTick As Boolean = True
        Dim objEntityInfo As ElteNex.QUAVOVEXOnlineService.EntityInfo = Nothing
        Dim intMaxSortOrder As Integer = 0

        strObfuscatedWebServiceToken = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

        If bIsOfficeMaster Then
            Dim objClient As New ElteNex.QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim objOMInfoComp As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed = Nothing
            ' Only the office-master fetch is guarded here. A failure is logged and leaves the
            ' EntityInfo as Nothing, so the worker reports False, while clause-service errors
            ' still propagate.
            Try
                objOMInfoComp = objClient.GetOfficeMasterByID2(objSourceQUAVOVEXOrOfficeMasterID, strObfuscatedWebServiceToken)
            Catch ex As Exception
                Logging.WriteLogEntry(ex)
            End Try
            If objOMInfoComp IsNot Nothing Then
                Dim objImporter As New FenneTro.clsClauseImporter(OfficeMastersManager.GetOfficeSpec, Nothing, m_objLicenceInfo)
                objEntityInfo = objImporter.MapOfficeMasterInfoCompressedToEntityInfo(objOMInfoComp)
            End If
        Else
            Dim objClient As New ElteNex.QUAVOVEXOnlineService.ClauseDownloadServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
            objEntityInfo = objClient.GetClause(strNotation, strObfuscatedWebServiceToken)
        End If

        objListener.Worker.ReportProgress(80, New String() {strMessage, "Getting clause..."})

        ' Creation is skipped when nothing was fetched or the user has already cancelled, and
        ' Result stays False in that case.
        If objEntityInfo IsNot Nothing AndAlso Not objListener.Worker.CancellationPending Then

            'get the prelim clause notation
            Dim objNodeTagInfo As FenneTro.QUAVOVEXNavigatorNodeTag
            Dim bIsNewPrelimClause As Nullable(Of Boolean)

            objNodeTagInfo = FenneTro.QUAVOVEXNavigatorNodeTag.CreateWorkSectionTag(objWorkSection)

            With objNodeTagInfo
                .ClauseNumber = objEntityInfo.Notation.Split("_"c)(3)
                .ClauseGuidanceID = objEntityInfo.Notation
                .NodeType = FenneTro.QUAVOVEXNavigatorNodeTag.NodeTypes.EditableWorkSectionItemClause
            End With

            bIsNewPrelimClause = objEntityInfo.Type = 8

            DoCreateNewClause(objListener, objEntityInfo, objNodeTagInfo, Nothing, Nothing, Nothing, bIsTick, bIsNewPrelimClause.Value, True, False, objWorkSection.ClassificationItemID)

            If Not objListener.Worker.CancellationPending Then

                ' LocalSpecEntityID is read from the node tag that DoCreateNewClause received
                ' ByRef, which is how the new entity is found again here.
                Dim objPrelimEntity As Entity = m_objSpecification.GetEntityByID(objNodeTagInfo.LocalSpecEntityID)

                If objPrelimEntity IsNot Nothing Then
                    ' Clearing then setting IsDirty means the final assignment always goes from
                    ' False to True, whatever state the entity was in.
                    If objPrelimEntity.IsDirty Then
                        objPrelimEntity.IsDirty = False
                    End If
                    objPrelimEntity.IsDirty = True
                End If

                bSuccess = True

            End If

            objListener.Worker.ReportProgress(100, New String() {strMessage, "Adding clause to section…"})

        End If

        ' The caller's completion handler reads this Boolean. It is True only when creation ran
        ' and no cancellation was pending afterwards.
        eventArgs.Result = bSuccess

    End Sub

    ''' <summary>
    ''' Opens the manufacturer dialog for a keyword, optionally pre-filled with a manufacturer. Only
    ''' Cancel stops the method; any other result passes the dialog's manufacturer and product
    ''' reference to the custom-manufacturer helper.
    ''' </summary>
    Public Sub CreateNewManufacturer(ByVal objKeyword As Keyword, Optional ByVal objManufacturer As Manufacturer = Nothing)

        Dim objAddNewManufacturerForm As FenneTro.frmManageManufacturer
        Dim objResult As DialogResult

        objAddNewManufacturerForm = New FenneTro.frmManageManufacturer(m_objSpecification, objKeyword, objManufacturer)

        objResult = objAddNewManufacturerForm.ShowDialog(QUAVOVEXFatController.SharedController.OwningForm)

        If objResult = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        GetAddCustomManufacturer().HandleCustomManufacturer(objAddNewManufacturerForm.Manufacturer, objKeyword, objAddNewManufacturerForm.ProductRef)

        Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' Finds the manufacturer keyword for a notation. The first four underscore parts name an
    ''' entity, and for a system, clause or product entity the first first-level keyword with one of
    ''' three listed AuthEnvID values is returned ByRef. Otherwise the keyword is left as passed in.
    ''' </summary>
    Private Sub GetManufacturerKeywordForSelectedEntity(ByRef strNotation As String, ByRef objManufacturerKeyword As Keyword)

        If String.IsNullOrEmpty(strNotation) Then
            Exit Sub
        End If

        Dim objEntity As Entity
        Dim strNotationLevel As String = "{0}_{1}_{2}_{3}"
        ' Empty parts are dropped before indexing. For example, p__q_r_s_t becomes p, q, r, s, t
        ' and the lookup uses p_q_r_s. Fewer than four parts throws.
        Dim strNotationArr() As String = strNotation.Split(New Char() {"_"c}, StringSplitOptions.RemoveEmptyEntries)

        strNotationLevel = String.Format(strNotationLevel, strNotationArr(0), strNotationArr(1), strNotationArr(2), strNotationArr(3))

        objEntity = m_objSpecification.GetEntityByCawsNotation(strNotationLevel)

        If objEntity Is Nothing OrElse (objEntity.Type <> Entity.enumEntityType.SystemEntity AndAlso objEntity.Type <> Entity.enumEntityType.ClauseEntity AndAlso objEntity.Type <> Entity.enumEntityType.ProductEntity) Then
            Exit Sub
        End If

        For Each keyword As Keyword In objEntity.GetFirstLevelKeywords()
            If keyword.AuthEnvID = "30" OrElse keyword.AuthEnvID = "1" OrElse keyword.AuthEnvID = "20260" Then
                objManufacturerKeyword = keyword
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same flow as CreateNewManufacturer, but the keyword is worked out from the last notation and
    ''' may stay Nothing, and anything other than OK stops the method.
    ''' </summary>
    Public Sub AddManufacturerFromGuidance(ByVal strLastNotation As String)

        Dim objAddNewManufacturerForm As FenneTro.frmManageManufacturer
        Dim objResult As DialogResult
        Dim objManufacturerKeyword As Keyword = Nothing

        objAddNewManufacturerForm = New FenneTro.frmManageManufacturer(m_objSpecification)
        GetManufacturerKeywordForSelectedEntity(strLastNotation, objManufacturerKeyword)

        objResult = objAddNewManufacturerForm.ShowDialog()

        If objResult <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        GetAddCustomManufacturer().HandleCustomManufacturer(objAddNewManufacturerForm.Manufacturer, objManufacturerKeyword, objAddNewManufacturerForm.ProductRef)

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' handles selections from the manufacturer super lists
    ''' </summary>
    ''' <param name="objSuperBoxResults"></param>
    ''' <remarks></remarks>
    Public Function HandleSuperBoxSelections(ByVal objsender As Object, ByVal objSuperBoxResults As QUAVOVEXSuperBoxResultEventArgs, Optional ByVal bIsValidateDefaultValueAccept As Boolean = False) As Boolean



        ' Applies a super-box choice in order: a connectivity ping, choosing the specification,
        ' confirming clause removals, removing manufacturer or product links, running the work in
        ' a progress form, then raising UpdateEmptyValueCount and, for a product reference,
        ' DisplayQUAVOVEXPlus. A False result means the work was not done.
        If QUAVOVEXFatController.SharedController.ForceTimedPing() = False Then
            Return False
        End If

        Dim objSpec As Specification

        ' Changes aimed at the office-master editor are refused while that editor is closed.
        If objSuperBoxResults.ForOfficeMasterEditor Then
            objSpec = OfficeMastersManager.GetOfficeSpec
            If OfficeMastersManager.IsOfficeMasterEditorOpen = False Then Return False
        Else
            objSpec = m_objSpecification
        End If

        If objSuperBoxResults.ClausesToRemove IsNot Nothing AndAlso objSuperBoxResults.ClausesToRemove.Length > 0 Then
            ' For dropdown results, the remove list keeps only IDs that parse and refer to an
            ' existing entity that is not a SystemEntity. For example, a valid clause ID, a system
            ' ID and bad text leave only the clause ID.
            If objSuperBoxResults.IsFromSuperboxDropdown Then
                Dim validClausesToRemoveGuidance As List(Of String) = New List(Of String)
                For Each clauseIDString As String In objSuperBoxResults.ClausesToRemove
                    Dim clauseID As Guid
                    If Guid.TryParse(clauseIDString, clauseID) Then
                        If objSpec.GetEntityByID(clauseID) IsNot Nothing AndAlso objSpec.GetEntityByID(clauseID).Type <> Entity.enumEntityType.SystemEntity Then
                            validClausesToRemoveGuidance.Add(clauseIDString)
                        End If
                    End If
                Next
                objSuperBoxResults.ClausesToRemove = validClausesToRemoveGuidance.ToArray()
            End If
            ' No confirmation is shown when a clause is being reset. Otherwise the remaining IDs
            ' are expanded into dialog rows, and cancelling the dialog marks the results Cancelled
            ' and returns False.
            If objSuperBoxResults.ClausesToRemove.Any AndAlso String.IsNullOrEmpty(objSuperBoxResults.ClauseToReset) Then
                Try
                    Dim clausesToRemove As New List(Of Guid)
                    For Each clauseIDString As String In objSuperBoxResults.ClausesToRemove
                        Dim clauseID As Guid
                        If Guid.TryParse(clauseIDString, clauseID) Then
                            clausesToRemove.Add(clauseID)
                        End If
                    Next
                    Dim positionsDTO As New SaveDeleteDlgDTO(clausesToRemove.ToArray, objSpec)
                    Dim clausesToDelete As List(Of SaveDeleteDlgItems) = positionsDTO.GetClausesToRemove(False)
                    ' The office-master editor asks about unlinking, while the project asks about
                    ' deleting and switches the progress dialog to the delete-clause style.
                    If clausesToDelete.Any Then
                        If objSuperBoxResults.ForOfficeMasterEditor Then
                            Dim removeClausesDialog As New frmUnlinkFromOM(clausesToDelete)

                            Dim removeClausesResult As DialogResult = removeClausesDialog.ShowDialog(QUAVOVEXFatController.SharedController.OwningForm)
                            If removeClausesResult = DialogResult.Cancel Then
                                objSuperBoxResults.Cancelled = True
                                Return False
                            End If
                        Else
                            Dim removeClausesDialog As New frmDelete(clausesToDelete, frmAbstractSaveDelete.ItemType.Clause)
                            Dim removeClausesResult As DialogResult = removeClausesDialog.ShowDialog(QUAVOVEXFatController.SharedController.OwningForm)
                            If removeClausesResult = DialogResult.Cancel Then
                                objSuperBoxResults.Cancelled = True
                                Return False
                            End If
                            objSuperBoxResults.ProgressBarType = Type.DeleteClause
                        End If
                    End If
                Catch ex As Exception
                    ' An error while building or showing the confirmation is logged, and
                    ' processing carries on to the link-removal step.
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                End Try
            End If
        End If

        'Checks if any Manufacturer or product was removed within the box.
        Dim bCanContinue As Boolean = False
        Dim objProgressBar As frmCacheProgress

        Dim objRemoveManufacturer As RemoveManufacturerOrProductLink = GetRemoveManufacturerOrProductLink()

        ' The link remover can veto the rest of the work by returning False.
        bCanContinue = objRemoveManufacturer.Remove(objSuperBoxResults)

        If Not bCanContinue Then
            Return False
        End If

        Cursor.Current = Cursors.WaitCursor


        If objSuperBoxResults.ForOfficeMasterEditor Then

            ' Office-master work cannot be cancelled and uses the UpdateKeywordValue save type.
            ' Project work uses the progress type chosen earlier and the Normal save type.
            objProgressBar = New frmCacheProgress(m_objOwningForm, New CacheProgressDialogType(Type.OfficeMasterWork))
            objProgressBar.SetCancelEnabled(False)
            objProgressBar.DoSuperBoxSelectionWork(Me, objSuperBoxResults, SaveListItemType.UpdateKeywordValue, True)

        Else

            objProgressBar = New frmCacheProgress(m_objOwningForm, New CacheProgressDialogType(objSuperBoxResults.ProgressBarType))

            'Do everything that was previously run in the gradient thread
            objProgressBar.DoSuperBoxSelectionWork(Me, objSuperBoxResults, SaveListItemType.Normal, False)

        End If

        ' Raised after the progress form finishes, so subscribers can recount empty values against
        ' the updated keywords.
        RaiseEvent UpdateEmptyValueCount()

        If objSuperBoxResults.QUAVOVEXPlusProductReference IsNot Nothing Then
            ' The manufacturer is resolved by the product reference's manufacturer ID. Its plus
            ' ID, the product XML and the keyword's parent entity guidance ID, ID and type are
            ' passed to subscribers.
            Dim objManufacturer As Manufacturer = objSpec.GetManufacturerByID(objSuperBoxResults.QUAVOVEXPlusProductReference.ManufacturerID, True)
            Dim strQUAVOVEXPlusID As String = objManufacturer.QUAVOVEXPlusID
            Dim strQUAVOVEXPlusProductXml As String = objSuperBoxResults.QUAVOVEXPlusProductReference.QUAVOVEXPlusProductXml
            RaiseEvent DisplayQUAVOVEXPlus(strQUAVOVEXPlusID, strQUAVOVEXPlusProductXml, objSuperBoxResults.Keyword.ParentEntity.GuidanceID, objSuperBoxResults.Keyword.ParentEntity.EntityID.ToString(), objSuperBoxResults.Keyword.ParentEntity.Type)
        End If
        Return True

    End Function

    ''' <summary>
    ''' Returns True as soon as any entity returned by GetChildEntities(True) has a non-empty
    ''' LastModifiedUserID, and False when none has one or there are none.
    ''' </summary>
    Private Function IsEntityOrDecendantsEdited(entity As Entity) As Boolean
        Dim descendents As Entity() = entity.GetChildEntities(True)
        For Each child In descendents
            If Not (String.IsNullOrEmpty(child.LastModifiedUserID)) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Public accessor to the handle clause change functionality, needed so we can call it programatically
    ''' from code that just needs this checking but doesn't need a keyword update. Also makes testing
    ''' a lot easier, as we don't need to spin up the super box to test!
    ''' </summary>
    Public Function HandleClauseChanges(ByVal objOwningForm As Control, ByVal objSuperBoxResults As QUAVOVEXSuperBoxResultEventArgs, ByVal bIsValidateDefaultValueAccept As Boolean) As Boolean

        ' Calls from other threads are re-run on the owning control's thread through Invoke, and
        ' the boxed Boolean result is unwrapped.
        If objOwningForm.InvokeRequired Then

            Dim objDoHandleClauseChanges As New DoHandleClauseChanges(AddressOf HandleClauseChanges)
            Dim objReturn As Object

            objReturn = objOwningForm.Invoke(objDoHandleClauseChanges, objOwningForm, objSuperBoxResults, bIsValidateDefaultValueAccept)

            Return CBool(objReturn)

        Else

            Dim objSpec As Specification

            If objSuperBoxResults.ForOfficeMasterEditor Then
                objSpec = OfficeMastersManager.GetOfficeSpec
                If OfficeMastersManager.IsOfficeMasterEditorOpen = False Then Return False
            Else
                objSpec = m_objSpecification
            End If

            If QUAVOVEXFatController.SharedController.ForceTimedPing() = False Then
                Return False
            End If

            ' Unlike HandleSuperBoxSelections, the remove list is always filtered to existing
            ' non-system entities, and no confirmation dialog is shown.
            If objSuperBoxResults.ClausesToRemove IsNot Nothing AndAlso objSuperBoxResults.ClausesToRemove.Length > 0 Then
                Dim validClausesToRemoveGuidance As List(Of String) = New List(Of String)
                For Each clauseIDString As String In objSuperBoxResults.ClausesToRemove
                    Dim clauseID As Guid
                    If Guid.TryParse(clauseIDString, clauseID) Then
                        If objSpec.GetEntityByID(clauseID) IsNot Nothing AndAlso objSpec.GetEntityByID(clauseID).Type <> Entity.enumEntityType.SystemEntity Then
                            validClausesToRemoveGuidance.Add(clauseIDString)
                        End If
                    End If
                Next
                objSuperBoxResults.ClausesToRemove = validClausesToRemoveGuidance.ToArray
            End If

            ' The work runs directly on this thread with the update-clause progress type and the
            ' UpdateKeywordValue save type. After the work, True is returned whenever the early
            ' checks passed.
            Dim objProgressBar As New frmCacheProgress(m_objOwningForm, New CacheProgressDialogType(Type.UpdateClause))
            DoSuperBoxSelectionWork(objSuperBoxResults, objProgressBar, SaveListItemType.UpdateKeywordValue)

            RaiseEvent UpdateEmptyValueCount()

            Return True

        End If

    End Function

    ''' <summary>
    ''' Background-worker entry point. The argument array must hold the results, the progress form
    ''' and the save type, in that order. Any failure is logged with a fixed message and not
    ''' re-thrown.
    ''' </summary>
    Public Sub SuperBoxSelection_Worker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            DoSuperBoxSelectionWork(CType(e.Argument(0), QUAVOVEXSuperBoxResultEventArgs), CType(e.Argument(1), frmCacheProgress), CType(e.Argument(2), SaveListItemType))
        Catch
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Error adding outline system to job")
        End Try
    End Sub

    ''' <summary>
    ''' Carries out a super-box result in stages: remove or unlink clauses, link existing clauses,
    ''' download new ones, handle product or manufacturer choices, write keyword XML, then
    ''' optionally relink keywords for a reset clause. Office-master work is bracketed by begin and
    ''' end notifications, and outer errors are logged rather than thrown.
    ''' </summary>
    Private Sub DoSuperBoxSelectionWork(ByVal objSuperBoxResults As QUAVOVEXSuperBoxResultEventArgs, ByVal objListener As frmCacheProgress, Optional saveItemType As SaveListItemType = SaveListItemType.Normal)
        'Load the EntityInfo for each entity that needs to be created
        Dim intCurrentStep As Integer = 1
        Dim intStepCount As Integer = 0
        Dim intProgress As Integer = 0
        Dim objSpec As Specification

        Dim objClauseLookup As New FenneTro.ClauseImportLookup()

        Dim objIDCollection As New Dictionary(Of Guid, String)

        Dim guidInjectedIDFromDialog As Guid = Guid.Empty

        Dim activeEditorIds As List(Of Guid) = Nothing
        Dim isSaveItemTypeUpdateKeywordValue As Boolean = False
        ' With the UpdateKeywordValue save type, activeEditorIds stays Nothing. Otherwise the
        ' editor IDs to update are taken from the result's keyword.
        If saveItemType = SaveListItemType.UpdateKeywordValue Then
            isSaveItemTypeUpdateKeywordValue = True
        Else
            activeEditorIds = QuataLix.EditorIdHelper.GetEditorIdsForUpdate(objSuperBoxResults.Keyword)
            'For multiselects, we need to update the editor id so that all editors in the active editor list are updated.
            'Otherwise, if a second editor for a keyword in the active editor list is open when the keyword values are updated
            'the editor shows orange dot and when switched to, if grabs the latest value which may have already been downloaded.
            'If we do this iteration as an item, we need to call it in the keyword class as we don't have a notation.

        End If


        Dim objObjectLoader As Hashtable = New Hashtable()

        If objSuperBoxResults.ForOfficeMasterEditor Then
            objSpec = OfficeMastersManager.GetOfficeSpec
            objObjectLoader.Add("Specification", objSpec)
            ' The matching end notification is posted in the Finally block, so listeners see it
            ' even when the work fails.
            NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.BeginOfficeMasterUpdate", Nothing, objObjectLoader)
        Else
            objSpec = m_objSpecification
        End If
        If objSuperBoxResults.ClausesToDownload IsNot Nothing Then
            ' Five fixed steps plus one per clause to download. For example, three downloads give
            ' a step count of 8.
            intStepCount = 5 + objSuperBoxResults.ClausesToDownload.Length
        Else
            intStepCount = 5
        End If

        Try

            If objSuperBoxResults.ClauseLinksToRemove IsNot Nothing AndAlso (objSuperBoxResults.ClauseLinksToRemove.Length > 0 _
                OrElse objSuperBoxResults.ClausesToRemove.Length > 0) Then
                objListener.SetCancelEnabled(False)
                Dim arrEntityIDsToRemove As String() = objSuperBoxResults.ClauseLinksToRemove
                If objSuperBoxResults.ClausesToRemove IsNot Nothing Then
                    ' The union merges the remove and unlink lists and drops repeated IDs.
                    ' Guid.Parse then throws on any bad entry, and the outer handler catches that.
                    arrEntityIDsToRemove = objSuperBoxResults.ClausesToRemove.Union(arrEntityIDsToRemove).ToArray()
                End If
                Dim guidsToRemove As Guid() = Array.ConvertAll(arrEntityIDsToRemove, New Converter(Of String, Guid)(Function(entID) Guid.Parse(entID)))
                ' Only entities in the cache that are not yet persisted become candidates for
                ' deletion. Persisted ones are only unlinked from the keywords.
                Dim entitiesToRemove = objSpec.CacheAccessor.Read(Of Entity)() _
                    .Where(Function(entity) guidsToRemove.Contains(entity.EntityID) AndAlso Not entity.IsPersisted) _
                    .Select(Function(entity) entity) _
                    .ToList()

                objListener?.Worker.ReportProgress(10, {"Removing Clauses", ""})
                ' foreach each keyword, if it links to a clause we just deleted, disconnect it
                Dim totalKeywords As Integer = objSuperBoxResults.TargetKeywords.Count
                ' Progress starts at 10, spreads 80 points across the target keywords and ends at
                ' 90. For example, four keywords report 30, 50, 70 and 90.
                Dim progressIncrement As Double = 80 / totalKeywords
                Dim currentProgress As Double = progressIncrement + 10
                For Each targetKeyword In objSuperBoxResults.TargetKeywords
                    targetKeyword.UnlinkEntity(arrEntityIDsToRemove, activeEditorIds, isSaveItemTypeUpdateKeywordValue)
                    objListener?.Worker.ReportProgress(CInt(currentProgress), {"Removing Clauses", ""})
                    currentProgress += progressIncrement
                Next
                'clause should no longer be linked to this keyword now
                objListener?.Worker.ReportProgress(90, {"Removing Clauses", ""})
                ' find the clauses we just deleted in the database and delete them
                ' if any of these have already been hardeleted this will silently fail.
                For Each entityToRemove In entitiesToRemove
                    ' An entity is deleted only when nothing uses it any more once the unlinking
                    ' above is done.
                    If entityToRemove.UsedByCount = 0 Then
                        entityToRemove.RemoveEntitySpidered(activeEditorIds, isSaveItemTypeUpdateKeywordValue, Nothing, Nothing, 0, 0D, Nothing)
                    End If
                Next
            End If
            intCurrentStep += 1
            '★ Add existing Clauses to end of list
            If objSuperBoxResults.ClausesToLinkTo IsNot Nothing AndAlso objSuperBoxResults.ClausesToLinkTo.Length > 0 Then
                ' The result's current system or prelim ID and the active editor IDs are passed
                ' into LinkToExistingClauses' third and fourth parameters in that order.
                LinkToExistingClauses(objSuperBoxResults.ClausesToLinkTo, objSuperBoxResults.Keyword, objSuperBoxResults.CurrentSystemOrPrelimID, activeEditorIds, objListener)
            End If
            intCurrentStep += 1

            If objSuperBoxResults.ClausesToDownload IsNot Nothing AndAlso objSuperBoxResults.ClausesToDownload.Length > 0 Then

                'Clause Importer will now handle all clause imports and new admin clause downloads
                Dim clauseImporter As New FenneTro.clsClauseImporter(objSpec, objListener, m_objLicenceInfo)
                'So we know which value to pass to clause importer referencing it's parent being an office master
                Dim bCheckOut As Boolean = Not objSpec.IsOfficeMasterEditor
                Dim isAddAdminClause As Boolean = False
                ' The single-clause path is taken only when a reset is requested, exactly one
                ' clause is downloaded and its Type equals 0. A Nothing Type counts as False.
                If objSuperBoxResults.ClauseToReset IsNot Nothing AndAlso objSuperBoxResults.ClauseToReset.Any AndAlso objSuperBoxResults.ClausesToDownload.Count = 1 Then isAddAdminClause = (objSuperBoxResults.ClausesToDownload(0).Type = 0).GetValueOrDefault()
                If isAddAdminClause Then
                    Dim nodeTag = FenneTro.QUAVOVEXNavigatorNodeTag.CreateEntityTagForEntityClassificationItem(objSuperBoxResults.ClausesToDownload(0))
                    clauseImporter.DownloadSystemClauseSync(nodeTag, False, 0, True)
                Else
                    ' The batch path fills objClauseLookup, which UpdateKeywordValue later uses to
                    ' swap downloaded IDs into the keyword XML.
                    Dim idsSelectedClauses As List(Of Guid) = clauseImporter.DownloadSuperBoxClausesSync(objSuperBoxResults.ClausesToDownload, objSuperBoxResults.Keyword, objClauseLookup, intCurrentStep, intStepCount, bCheckOut, isSaveItemTypeUpdateKeywordValue, objSuperBoxResults.CurrentSystemOrPrelimID, activeEditorIds)
                End If
            Else
                intCurrentStep += 1
            End If

            Dim bIsProductOrManufacturer As Boolean = False
            ' When a manufacturer or product reference is present, the plus helper handles the
            ' choice and the keyword-value step below is skipped.
            If objSuperBoxResults.QUAVOVEXPlusManufacturer IsNot Nothing OrElse objSuperBoxResults.QUAVOVEXPlusProductReference IsNot Nothing Then
                bIsProductOrManufacturer = True
                Dim productHelper = GetAddQUAVOVEXPlusProductFromSuperBox()
                productHelper.HandleQUAVOVEXPlusChoices(objSuperBoxResults, objListener)
            End If
            intCurrentStep += 1

            'Update specification Properties

            '★ Update Keyword Value
            intCurrentStep += 1
            If Not objListener.Worker.CancellationPending _
                AndAlso bIsProductOrManufacturer = False Then

                'for prelims we will need to implement clause ids
                UpdateKeywordValue(objSuperBoxResults, objClauseLookup, objSpec, activeEditorIds, saveItemType)


            End If

            ' Reset path: finds the parent entity through the clause lookup, drops the first
            ' collected ID, relinks and rewrites the remaining keywords to point at that parent,
            ' loads the affected systems into the cache when they are not checked out here, syncs
            ' the parent's descendants and commits. Any exception inside this block is caught and
            ' ignored.
            If Not String.IsNullOrEmpty(objSuperBoxResults.ClauseToReset) Then
                Try
                    Dim objClauseID As FenneTro.ClauseLookup = objClauseLookup.GetByID(guidInjectedIDFromDialog)
                    Dim objParentEntity As Entity = objSpec.GetEntityByID(objClauseID.EntityID)


                    objIDCollection.Remove(objIDCollection.First().Key)

                    Dim entityToDownloadKeyWordLinks As New List(Of KeywordLinkInfo)
                    Dim objDownloadedKeyword As Keyword
                    Dim objEntityLink As KeywordLinkInfo
                    For Each objIDset As KeyValuePair(Of Guid, String) In objIDCollection
                        objDownloadedKeyword = objSpec.GetKeywordByID(objIDset.Key)
                        objEntityLink = KeywordLinkInfo.CreateKeywordLinkInfo(objDownloadedKeyword, objParentEntity)
                        objEntityLink.Add(True, Nothing, SaveListItemType.Normal)
                        entityToDownloadKeyWordLinks.Add(objEntityLink)
                        objDownloadedKeyword.KeywordValue = objIDset.Value.Replace(guidInjectedIDFromDialog.ToString(), objParentEntity.EntityID.ToString())
                        objDownloadedKeyword.Update(Nothing, SaveListItemType.Normal)
                    Next
                    objSpec.AddRangeOfKeywordToEntityLinks(entityToDownloadKeyWordLinks.ToArray, True, objSuperBoxResults.CurrentSystemOrPrelimID)
                    Dim objListOfParentEntitiesToUpdate As New List(Of DorvaBex.Entity)
                    For Each child In objSuperBoxResults.ClausesToLinkTo.ToList()
                        Dim descendents As EntityParentSystemLinkInfo() = child.GetParentSystemLinks()
                        Dim systems As List(Of Entity) = descendents.Select(Function(e) e.SystemLink).ToList()
                        For Each system As Entity In systems
                            If Not objListOfParentEntitiesToUpdate.Contains(system) Then
                                objListOfParentEntitiesToUpdate.Add(system)
                                ' A system is reloaded into the cache when it has no checkout
                                ' item, or when its checkout belongs to another machine or another
                                ' user.
                                Dim objCI As ICheckoutItem = m_objSpecification.MultiplayerManager.GetItem(system.EntityID)
                                If objCI Is Nothing Then
                                    m_objSpecification.CacheAccessor.LoadEntityIntoCache(system, False, False, False)
                                ElseIf objCI.MachineName <> Environment.MachineName OrElse objCI.User <> UserUtility.LoggedInUserID Then
                                    m_objSpecification.CacheAccessor.LoadEntityIntoCache(system, False, False, False)
                                End If
                            End If
                        Next
                    Next
                    Dim entitiesToUpdate As List(Of Entity) = Entity.GetAllDescendants(objParentEntity)
                    Entity.SyncLinkEntityToParentSystem(objSpec, entitiesToUpdate, activeEditorIds, False, Nothing)
                    m_objSpecification.CacheAccessor.Commit()
                Catch ex As Exception

                End Try

            End If


        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        Finally
            If objSuperBoxResults.ForOfficeMasterEditor Then
                NotificationCentre.DefaultCentre().PostNotification("OfficeMaster.EndOfficeMasterUpdate", Nothing, objObjectLoader)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Links clauses that already exist to a keyword. Each link is created or revived, linked items
    ''' of unsaved clauses are tagged, clauses are registered with the multiplayer manager, sort
    ''' orders are assigned, descendants are checked out and synced, and the cache is committed.
    ''' Cancellation at any checkpoint, or any error, discards the cache; errors are also re-thrown.
    ''' </summary>
    Private Sub LinkToExistingClauses(ByVal clausesToLinkTo As Entity(), ByVal targetKeyword As Keyword, ByVal activeEditorId As Guid, ByVal parentSystemIds As List(Of Guid), ByVal objListener As frmCacheProgress)
        Dim objSpec As Specification = Nothing
        Try
            Dim entitiesToLinkTo As New List(Of KeywordLinkInfo)
            Dim allChildEntities As New List(Of Entity)
            ' The specification is taken from the first clause, so every clause passed in is
            ' expected to belong to the same one.
            objSpec = clausesToLinkTo.First().ParentSpec
            Dim progressPrompt As String = ""
            If objListener IsNot Nothing Then
                ' One clause is named in the prompt by notation and title, while several get a
                ' generic prompt.
                If clausesToLinkTo.Count > 1 Then
                    progressPrompt = "Adding clauses"
                Else
                    progressPrompt = $"Adding {clausesToLinkTo(0).FormatedNotation} {clausesToLinkTo(0).ClauseTitleFull}"
                End If
                objListener.Worker.ReportProgress(10, {progressPrompt, "Checking for linked clauses..."})
            End If
            ' Used only for counting progress steps. A commit follows so that the cache reflects
            ' the work done so far before the first cancellation check.
            Dim allclausesAndChildren As List(Of Entity) = GetListOfClausesAndChildren(clausesToLinkTo.ToList(), 0)
            objSpec.CacheAccessor.Commit()
            If objListener.Worker.CancellationPending = True Then
                Return
            End If
            Dim targetCount As Integer = allclausesAndChildren.Count
            Dim progressCounter As Integer = 0
            Dim currentProgress As Double = 10
            ' Spreads 80 progress points across the clauses and their children, with zero treated
            ' as one. For example, four entities give steps of 20.
            Dim incrementProgress As Double = (80 / If(targetCount = 0, 1, targetCount))

            For Each clauseToLinkTo In clausesToLinkTo
                allChildEntities.AddRange(Entity.GetAllDescendants(clauseToLinkTo)) ' we'll need to do the clause link tables for all child entities


                If objListener.Worker.CancellationPending = True Then
                    'Objects not currently in the cache are not loaded into the cache successfully by the multiselect performance updates
                    'until the commit is achieved. However, the cancel command below resets the cache automatically completely wiping
                    'those object before they have been sent to the server
                    '
                    'In order to ensure the objects are fully cleared from the cache, we'll call a discard method against each one
                    objSpec.CacheAccessor.Discard()
                    Exit Sub
                End If


                ' An existing link to the clause is brought back (no longer excluded, retitled).
                ' Otherwise a new link titled with the clause's full title is created.
                Dim existingKeywordLink As KeywordLinkInfo = targetKeyword.GetKeywordLink(clauseToLinkTo.EntityID)
                If existingKeywordLink IsNot Nothing Then
                    existingKeywordLink.IsExcluded = False
                    existingKeywordLink.LinkTitle = clauseToLinkTo.Title
                    existingKeywordLink.Update(parentSystemIds, SaveListItemType.Normal)
                    entitiesToLinkTo.Add(existingKeywordLink)
                Else
                    Dim newLinkInfo As KeywordLinkInfo = KeywordLinkInfo.CreateKeywordLinkInfo(targetKeyword, clauseToLinkTo, clauseToLinkTo.ClauseTitleFull)
                    newLinkInfo.Add(True, parentSystemIds, SaveListItemType.Normal)
                    entitiesToLinkTo.Add(newLinkInfo)
                End If

                'this is copied from frmSuperBox.vb
                If Not clauseToLinkTo.IsPersisted Then
                    Dim allLinkedItems As List(Of QUAVOVEXSpecObject) = clauseToLinkTo.GetLinkedItemsSpidered(False)
                    For Each item As QUAVOVEXSpecObject In allLinkedItems
                        objSpec.SaveListManager.AddEditorIdToExistingSaveListItems(item.GetEntityKey(), activeEditorId)
                    Next
                End If
                objSpec.MultiplayerManager.AddClause(clauseToLinkTo.EntityID, targetKeyword.ParentEntityID.Value, clauseToLinkTo.Notation, clauseToLinkTo.TypeIdentifierFromSuffix, False)
            Next
            For Each keywordLink As KeywordLinkInfo In entitiesToLinkTo
                ' Each link goes after the keyword's current highest child sort order. For
                ' example, existing orders 1, 2 and 5 give 6, and a keyword with no orders gives
                ' 1.
                Dim maxSortOrder As Integer? = keywordLink.ParentKeyword.GetChildEntityLinks().Max(Function(l) l.SortOrder)
                If Not maxSortOrder.HasValue Then
                    maxSortOrder = 0
                End If
                keywordLink.SortOrder = maxSortOrder + 1
            Next

            If objListener.Worker.CancellationPending = True Then
                objSpec.CacheAccessor.Discard()
                Exit Sub
            End If

            ' System entities are excluded from the sync list. Of the rest, only those whose
            ' parent systems do not include the given ID are checked out first.
            Dim totalChildKeywordEntities = allChildEntities.Distinct().Where(Function(e) Not TypeOf e Is SystemEntity).ToList()
            Dim filteredChildKeywordEntities As List(Of Entity) = totalChildKeywordEntities.Distinct().Where(Function(e As Entity) Not e.GetParentSystemIDs().Contains(activeEditorId)).ToList()
            Entity.CheckoutEntities(filteredChildKeywordEntities, objSpec)
            ' Progress callback handed to the sync. It counts entities and, when there is more
            ' than one, names each in the message.
            Dim reportProgress = Sub(entity)
                                     If objListener IsNot Nothing Then
                                         progressCounter += 1
                                         currentProgress += incrementProgress
                                         Dim message As String = "Adding clause..."
                                         If targetCount > 1 Then
                                             message = $"Adding clauses: {progressCounter} of {targetCount} ({entity.FormatedNotation} {entity.ClauseTitleFull})"
                                         End If
                                         objListener.Worker.ReportProgress(CInt(currentProgress), {progressPrompt, message})
                                     End If
                                 End Sub
            Entity.SyncLinkEntityToParentSystem(objSpec, totalChildKeywordEntities, parentSystemIds, False, reportProgress)
            If objListener.Worker.CancellationPending = True Then
                objSpec.CacheAccessor.Discard()
                Exit Sub
            End If
            ' Cancellation is switched off before the commit, so a cancel cannot arrive while the
            ' commit is running.
            objListener.Worker.WorkerSupportsCancellation = False
            objSpec.CacheAccessor.Commit()

            ' Add notifications are raised only after the commit, so listeners see links that are
            ' already saved.
            For Each item As KeywordLinkInfo In entitiesToLinkTo
                item.RaiseAddNotification()
            Next
            objListener?.Worker.ReportProgress(CInt(currentProgress), {progressPrompt, "Finalising..."})
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
            If objSpec IsNot Nothing Then
                objSpec.CacheAccessor.Discard()
            End If
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the given clauses plus their descendants, expanding children through recursive calls
    ''' up to a call depth of 9. At that depth the list is returned unexpanded. Distinct removes
    ''' entities that appear under several parents.
    ''' </summary>
    Private Function GetListOfClausesAndChildren(ByVal clauseList As List(Of Entity), Optional ByVal callCount As Integer = 0) As List(Of Entity)
        Dim allChildClauses As List(Of Entity) = clauseList.ToList()
        If callCount < 9 Then
            Dim hasDescendants As Boolean = True
            While hasDescendants
                hasDescendants = False
                For Each child In allChildClauses.ToList()
                    Dim descendants As List(Of Entity) = GetListOfClausesAndChildren(child.GetChildEntities(False).ToList(), callCount + 1)
                    allChildClauses.AddRange(descendants)
                Next
            End While
        End If

        'Filter for distinctness (IEntity only implements IEquatable)
        Return allChildClauses.Distinct().ToList()

    End Function

    ''' <summary>
    ''' For each target keyword, writes its new value in one of three ways: from the page XML (set
    ''' or appended), by stripping RlEnt nodes for removed IDs, or by clearing it. It then syncs the
    ''' selection mode and saves with the given parent system IDs and save type.
    ''' </summary>
    Private Sub UpdateKeywordValue(ByRef objSuperBoxResults As ElteNex.QUAVOVEXSuperBoxResultEventArgs, ByRef objClauseLookup As FenneTro.ClauseImportLookup, ByRef objSpec As Specification, ByVal parentSystemIds As List(Of Guid), ByVal saveType As SaveListItemType)

        For Each objKeyword As Keyword In objSuperBoxResults.TargetKeywords

            If objSuperBoxResults.QUAVOVEXPageXML IsNot Nothing Then

                For Each objChildEntLink As XElement In objSuperBoxResults.QUAVOVEXPageXML.Descendants(XName.Get("RlEnt"))

                    ' For RlEnt entries marked as existing, only the displayed text is refreshed
                    ' from the clause's current full title.
                    If CType(objChildEntLink.Attribute("bExists"), Boolean?).GetValueOrDefault() Then

                        Dim guidExistingClauseID As Guid
                        Dim objExistingClause As Entity

                        If Guid.TryParse(objChildEntLink.@id, guidExistingClauseID) Then
                            objExistingClause = objSpec.GetEntityByID(guidExistingClauseID)
                            If objExistingClause IsNot Nothing Then
                                objChildEntLink.<Txt>.Value = objExistingClause.ClauseTitleFull
                            End If
                        End If

                    Else

                        Dim objClauseID As Guid
                        ' New entries carry an ID from the download, which the lookup maps to the
                        ' created entity's ID, with an optional title override.
                        If Guid.TryParse(objChildEntLink.@id, objClauseID) Then
                            Dim objClauseLinkChanged As FenneTro.ClauseLookup = objClauseLookup.GetByID(objClauseID)
                            If objClauseLinkChanged IsNot Nothing Then
                                objChildEntLink.@id = objClauseLinkChanged.EntityID.ToString
                                If objClauseLinkChanged.TitleOveride IsNot Nothing Then
                                    objChildEntLink.<Txt>.Value = objClauseLinkChanged.TitleOveride
                                End If
                            End If
                        Else
                            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Unable to parse RlEnt ID @id in OMManager.DoCreateNewClause id is: " & objChildEntLink.@id)
                        End If
                    End If

                Next

                ' When appending, the page XML's inner content is parsed as a single element and
                ' added to the existing value. For example, a page of <Txt><RlEnt/></Txt> adds one
                ' RlEnt to the current root. Inner content with several top-level elements fails
                ' to parse.
                If objSuperBoxResults.AppendToKeywordValue AndAlso Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                    Dim objTempXDoc As XElement = XElement.Parse(objKeyword.KeywordValue, LoadOptions.PreserveWhitespace)
                    Dim objXReader As Xml.XmlReader = objSuperBoxResults.QUAVOVEXPageXML.CreateReader
                    objXReader.MoveToContent()
                    Dim strTxt As String = objXReader.ReadInnerXml
                    strTxt = strTxt.Trim
                    Dim objNewElm As XElement = XElement.Parse(strTxt)
                    objTempXDoc.Add(objNewElm)
                    objKeyword.KeywordValue = objTempXDoc.ToString
                Else
                    objKeyword.KeywordValue = objSuperBoxResults.QUAVOVEXPageXML.ToString
                End If

            ElseIf (objSuperBoxResults.ClauseLinksToRemove IsNot Nothing AndAlso objSuperBoxResults.ClauseLinksToRemove.Length > 0) OrElse (objSuperBoxResults.ClausesToRemove IsNot Nothing AndAlso objSuperBoxResults.ClausesToRemove.Length > 0) Then
                ' Collects both ID lists, then removes every RlEnt whose id attribute matches any
                ' of them and writes the XML back.
                Dim removeIds As List(Of String) = New List(Of String)()
                removeIds.AddRange(objSuperBoxResults.ClauseLinksToRemove)
                removeIds.AddRange(objSuperBoxResults.ClausesToRemove)
                Dim curKeywordXmlValue As XElement = XElement.Parse(objKeyword.KeywordValue)
                For Each entityNode As XElement In curKeywordXmlValue.Descendants(XName.Get("RlEnt")).ToList()
                    If Not String.IsNullOrEmpty(entityNode.Attribute("id").Value) AndAlso removeIds.Contains(entityNode.Attribute("id").Value) Then
                        entityNode.Remove()
                    End If
                Next
                objKeyword.KeywordValue = curKeywordXmlValue.ToString()
            Else
                ' With no page XML and nothing to remove, the keyword value is emptied.
                objKeyword.KeywordValue = ""
                ' For a system reference, an empty QUAVOVEXPlusID is stored as Nothing before the
                ' parent entity is saved.
                If objKeyword.IsSystemReference Then
                    Dim parentEntity As Entity = objKeyword.ParentEntity
                    ' An empty plus ID on the parent is stored as Nothing before the parent is
                    ' updated.
                    If String.IsNullOrEmpty(parentEntity.QUAVOVEXPlusID) Then
                        parentEntity.QUAVOVEXPlusID = Nothing
                    End If
                    parentEntity.Update(False, Nothing, SaveListItemType.Normal)
                End If
            End If

            ' The selection mode is written only when it differs, with a missing mode read as its
            ' default.
            If objSuperBoxResults.KeywordSelectionMode <> objKeyword.SelectionMode.GetValueOrDefault() Then
                objKeyword.SelectionMode = objSuperBoxResults.KeywordSelectionMode
            End If

            objKeyword.Update(parentSystemIds, saveType)
        Next

    End Sub

    ''' <summary>
    ''' Returns a system's own ID, a prelim's parent classification item ID, or the entity's parent
    ''' system IDs for anything else. On error it logs and returns whatever had been collected,
    ''' which may be empty.
    ''' </summary>
    Private Function GetParentSystemOrPrelimIDs(ByVal objEntity As Entity) As Guid()

        Dim objSystemOrPrelimIDs As New List(Of Guid)

        Try

            If TypeOf objEntity Is SystemEntity Then
                objSystemOrPrelimIDs.Add(objEntity.EntityID)
            ElseIf TypeOf objEntity Is PreliminaryEntity Then
                objSystemOrPrelimIDs.Add(objEntity.PrimaryClassificationItem.ParentClassificationItem.ClassificationItemID)
            Else
                Return objEntity.GetParentSystemIDs()
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

        Return objSystemOrPrelimIDs.ToArray

    End Function

    ''' <summary>
    ''' Hands the product panel's choice to a newly built panel helper.
    ''' </summary>
    Public Sub AddQUAVOVEXPlusProductFromButtonClick(ByVal strSelectedKeywordID As String, ByVal objSelectedEntityID As Guid, ByVal xmlProductXML As Xml.XmlNode, ByVal strClauseOverride As String, ByVal strSelectedProductRef As String, ByVal isFromAddToJob As Boolean)
        GetAddQUAVOVEXPlusProductFromPanel().AddQuavovexPlusProduct(strSelectedKeywordID, objSelectedEntityID, xmlProductXML, strClauseOverride, strSelectedProductRef, isFromAddToJob)
    End Sub

    ''' <summary>
    ''' Lets the user pick a clause to link to a keyword and sends the choice through
    ''' HandleSuperBoxSelections as a super-box result. The entity type offered is worked out from
    ''' markers in the keyword's guidance ID.
    ''' </summary>
    Public Sub HandleAsClauseClick(ByVal sender As Object, ByVal objKeyword As Keyword, ByVal objParentSystemID As Guid)
        Dim enEntityType = Entity.enumEntityType.ClauseEntity
        If (objKeyword IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(objKeyword.GuidanceID)) Then
            If (objKeyword.KeywordType = Keyword.KeywordTypes.ForeignReference) Or (objKeyword.KeywordType = Keyword.KeywordTypes.LocalReference) Then
                ' For reference keywords, the first marker found sets the type and later ones are
                ' not tested. A guidance ID with none of them keeps the clause type.
                If objKeyword.GuidanceID.Contains("_R_Exe") Then
                    enEntityType = Entity.enumEntityType.ExecutionEntity
                ElseIf objKeyword.GuidanceID.Contains("_R_Per") Then
                    enEntityType = Entity.enumEntityType.PerformanceEntity
                ElseIf objKeyword.GuidanceID.Contains("_R_Com") Then
                    enEntityType = Entity.enumEntityType.CommisioningEntity
                ElseIf objKeyword.GuidanceID.Contains("_R_FM") Then
                    enEntityType = Entity.enumEntityType.FacilitiesManagementEntity
                Else 'Will drop here for guidance texts on Product System page, so we make it a clause reference by default.
                End If
            End If
        End If

        Dim objEntitySpec As Specification = Nothing
        Try
            ' The project specification is used unless the keyword belongs to the office-master
            ' editor's specification, and lookup errors are logged.
            If Not objKeyword.ParentSpec.IsOfficeMasterEditor Then
                objEntitySpec = m_objSpecification
            Else
                objEntitySpec = objKeyword.ParentSpec
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try
        Try
            Cursor.Current = Cursors.WaitCursor
            objEntitySpec.CacheAccessor.PrimeEntitiesForBrowsing()
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try

        Dim objPickAClauseWindow As New FenneTro.frmPickClause(enEntityType, m_objLicenceInfo, objEntitySpec, objKeyword.ParentEntityID)


        If objPickAClauseWindow.ShowDialog(QUAVOVEXFatController.SharedController.OwningForm) = DialogResult.OK Then

            Dim objSelectedClauseItem As FenneTro.QUAVOVEXNavigatorNodeTag = objPickAClauseWindow.SelectedItem
            ' Nothing selected ends the method, as does a failed status check for adding a keyword
            ' link.
            If (objSelectedClauseItem.ClauseSpecObject Is Nothing And objSelectedClauseItem.ClauseObject Is Nothing) Then
                Exit Sub
            ElseIf Not QUAVOVEXFatController.SharedController.CheckEntityStatus(objSelectedClauseItem.ClauseSpecObject, modEnum.PostRemoveAction.AddKeywordLink) Then
                Exit Sub
            End If
            Dim objSuperBoxResultInfo As XElement
            Dim clauseIdsToRemove As New List(Of String)
            ' Collects the RlEnt IDs already in the keyword's value. For a schedule, picking a
            ' clause that is already linked shows a message and stops.
            If (Not objKeyword Is Nothing) AndAlso (Not String.IsNullOrEmpty(objKeyword.KeywordValue)) Then
                Dim objExistingClause As XElement = XElement.Parse(objKeyword.KeywordValue, LoadOptions.PreserveWhitespace)
                For Each objEntityElement In objExistingClause.Descendants(XName.Get("RlEnt"))
                    clauseIdsToRemove.Add(objEntityElement.@id)
                Next
                If objSelectedClauseItem.NodeType = FenneTro.QUAVOVEXNavigatorNodeTag.NodeTypes.ScheduleEntity Then
                    If clauseIdsToRemove.Contains(objSelectedClauseItem.ClauseID.ToString) Then
                        MessageBox.Show("Selected clause is already linked to this item.", "QUAVOVEX Create", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If
            End If
            Dim objSuperBoxResults As QUAVOVEXSuperBoxResultEventArgs = Nothing
            ' An admin clause is downloaded. Its RlEnt carries no bExists marker, so
            ' UpdateKeywordValue maps its ID through the download lookup.
            If Not objSelectedClauseItem.ClauseObject Is Nothing Then 'If we are handling an Admin clause.
                Dim objAdminClause As ElteNex.QUAVOVEXOnlineService.EntityClassificationItem = objSelectedClauseItem.ClauseObject
                objAdminClause.LinkTitle = objAdminClause.Title
                Dim objTextElement As XElement = <Txt><RlEnt id=<%= objAdminClause.ClauseID %>><Txt><%= objAdminClause.Title %></Txt></RlEnt></Txt>
                objSuperBoxResultInfo = objTextElement

                objSuperBoxResults = New QUAVOVEXSuperBoxResultEventArgs(objKeyword, objSuperBoxResultInfo)
                With objSuperBoxResults
                    .ClausesToDownload = New ElteNex.QUAVOVEXOnlineService.EntityClassificationItem() {objAdminClause}
                    .AppendToKeywordValue = True
                End With
            Else 'We are dealing with Office Master Clauses.

                Dim objOfficeMasterClause As Entity = objSelectedClauseItem.ClauseSpecObject
                Dim lstClausesToLink As New List(Of Entity)
                lstClausesToLink.Add(objOfficeMasterClause)
                clauseIdsToRemove.RemoveAll(Function(id As String) id = objSelectedClauseItem.ClauseSpecObject.EntityID.ToString())
                ' An office-master clause already exists, so bExists is true and
                ' UpdateKeywordValue only refreshes its title in the appended XML.
                Dim objTextElement As XElement = <Txt><RlEnt id=<%= objOfficeMasterClause.EntityID.ToString() %> bExists="true"><Txt><%= objOfficeMasterClause.Title %></Txt></RlEnt></Txt>
                objSuperBoxResultInfo = objTextElement

                objSuperBoxResults = New QUAVOVEXSuperBoxResultEventArgs(objKeyword, objSuperBoxResultInfo)
                With objSuperBoxResults
                    .ClausesToLinkTo = lstClausesToLink.ToArray()
                    .AppendToKeywordValue = True
                End With
            End If

            ' sender is late-bound here. A sender owned by the office-master editor switches the
            ' result to that editor, and downloads are first passed to the controller's duplicate
            ' check.
            If Not sender Is Nothing AndAlso (Not sender.Owner Is Nothing) AndAlso TypeOf sender.Owner Is SyvoNo.ucOfficeMasterEditor Then
                objSuperBoxResults.ForOfficeMasterEditor = True
                If (objSuperBoxResults.ClausesToDownload IsNot Nothing) AndAlso (objSuperBoxResults.ClausesToDownload.Any) Then
                    If Not QUAVOVEXFatController.SharedController.IsDuplicateOk(objSuperBoxResults.ClausesToDownload, objSuperBoxResults.ClausesToRemove, False) Then
                        Exit Sub
                    End If
                End If
            End If
            ' Tells the super-box work which system or prelim the keyword belongs to, which is
            ' used for links and checkouts.
            objSuperBoxResults.CurrentSystemOrPrelimID = objParentSystemID

            Telemetry.AddEvent("As clause", Nothing, Nothing)
            HandleSuperBoxSelections(sender, objSuperBoxResults, False)
        End If

    End Sub

#End Region


#End Region

    ''' <summary>
    ''' Rebuilds the three view-toggle commands. Each gets a handler, starts enabled, starts checked
    ''' when its dock container is already visible, and is assigned to its ribbon item. Existing
    ''' commands are disposed first, and the resources command's presence is used as the sign that
    ''' they exist.
    ''' </summary>
    Private Sub HookUpPanelCommands()

        If QUAVOVEXResourcesCommand IsNot Nothing Then
            DisposePanelCommands()
        End If
        'Wire up the RibbonWindow menu items to the commands
        QUAVOVEXResourcesCommand = New DevComponents.DotNetBar.Command
        AddHandler QUAVOVEXResourcesCommand.Executed, AddressOf ToggleProjectPanel
        QUAVOVEXResourcesCommand.Enabled = True
        If m_objOwningForm.DockContainerItemResources.Visible = True Then
            QUAVOVEXResourcesCommand.Checked = True
        End If
        m_objOwningForm.biHomeViewWindowsQUAVOVEXResources.Command = QUAVOVEXResourcesCommand


        ViewJobDetailsCommand = New DevComponents.DotNetBar.Command
        AddHandler ViewJobDetailsCommand.Executed, AddressOf ToggleJobDetails
        ViewJobDetailsCommand.Enabled = True
        If m_objOwningForm.DockContainerItemJobDetails.Visible = True Then
            ViewJobDetailsCommand.Checked = True
        End If
        m_objOwningForm.biHomeViewJobDetails.Command = ViewJobDetailsCommand

        ViewContentsCommand = New DevComponents.DotNetBar.Command
        AddHandler ViewContentsCommand.Executed, AddressOf ToggleContents
        ViewContentsCommand.Enabled = True
        If m_objOwningForm.DockContainerItemProject.Visible = True Then
            ViewContentsCommand.Checked = True
        End If
        m_objOwningForm.biHomeViewContents.Command = ViewContentsCommand

    End Sub

    ''' <summary>
    ''' Removes the handlers before disposing, so the old commands hold no reference to this
    ''' manager, then clears the fields for the next HookUpPanelCommands.
    ''' </summary>
    Private Sub DisposePanelCommands()

        'Dispose of menu item commands
        RemoveHandler QUAVOVEXResourcesCommand.Executed, AddressOf ToggleProjectPanel
        QUAVOVEXResourcesCommand.Dispose()
        QUAVOVEXResourcesCommand = Nothing

        RemoveHandler ViewJobDetailsCommand.Executed, AddressOf ToggleJobDetails
        ViewJobDetailsCommand.Dispose()
        ViewJobDetailsCommand = Nothing

        RemoveHandler ViewContentsCommand.Executed, AddressOf ToggleContents
        ViewContentsCommand.Dispose()
        ViewContentsCommand = Nothing

    End Sub

    ''' <summary>
    ''' Reads the command's checked state before toggling. For example, when the resources panel is
    ''' visible (checked), a click hides it and disables the seven library buttons; the next click
    ''' shows it and enables them.
    ''' </summary>
    Private Sub ToggleProjectPanel(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim isChecked As Boolean = False
        With CType(sender, DevComponents.DotNetBar.ICommandSource)
            isChecked = .Command.Checked
        End With
        TogglePanel(m_objOwningForm.DockContainerItemResources, Not isChecked)
        m_objOwningForm.biViewLibPrelims.Enabled = Not isChecked
        m_objOwningForm.biViewLibArchitecture.Enabled = Not isChecked
        m_objOwningForm.biViewLibServices.Enabled = Not isChecked
        m_objOwningForm.biViewLibLandscape.Enabled = Not isChecked
        m_objOwningForm.biViewLibPublished.Enabled = Not isChecked
        m_objOwningForm.biViewLibDraft.Enabled = Not isChecked
        m_objOwningForm.biViewLibStructure.Enabled = Not isChecked
    End Sub

    ''' <summary>
    ''' Toggles the same resources container as ToggleProjectPanel but leaves the library buttons as
    ''' they are.
    ''' </summary>
    Private Sub ToggleManufacturersPanel(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCommandSource As DevComponents.DotNetBar.ICommandSource = CType(sender, DevComponents.DotNetBar.ICommandSource)
        TogglePanel(m_objOwningForm.DockContainerItemResources, Not objCommandSource.Command.Checked)
    End Sub

    Public Sub ToggleJobDetails(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCommandSource As DevComponents.DotNetBar.ICommandSource = CType(sender, DevComponents.DotNetBar.ICommandSource)
        TogglePanel(m_objOwningForm.DockContainerItemJobDetails, Not objCommandSource.Command.Checked)

    End Sub

    Public Sub ToggleContents(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCommandSource As DevComponents.DotNetBar.ICommandSource = CType(sender, DevComponents.DotNetBar.ICommandSource)
        TogglePanel(m_objOwningForm.DockContainerItemProject, Not objCommandSource.Command.Checked)
    End Sub

    ''' <summary>
    ''' Shows or hides a dock container and its bar, then sets the matching command's Checked to the
    ''' container's final visibility. When the bar manager does not know the container, the jump
    ''' skips the change and the command is unchecked.
    ''' </summary>
    Private Sub TogglePanel(ByVal objDocContainerItem As DevComponents.DotNetBar.DockContainerItem, ByVal bShow As Boolean)
        Cursor.Current = Cursors.WaitCursor
        Dim ib As DevComponents.DotNetBar.BaseItem = m_objOwningForm.DotNetBarManager1.GetItem(objDocContainerItem.Name)
        Dim bEditorVisible As Boolean
        If ib Is Nothing Then GoTo WhereAmI

        With CType(ib, DevComponents.DotNetBar.DockContainerItem)

            Dim editBar As DevComponents.DotNetBar.Bar
            editBar = CType(ib.ContainerControl, DevComponents.DotNetBar.Bar)
            .Visible = bShow
            If bShow Then
                .Selected = True
            End If
            ' The bar is hidden only when it has no visible items and this container is now
            ' hidden. In every other case it stays visible.
            If editBar.VisibleItemCount = 0 AndAlso (Not .Visible) Then
                editBar.Visible = False
            Else
                editBar.Visible = True
            End If
            editBar.RecalcLayout()
            bEditorVisible = .Visible

        End With

WhereAmI:

        ' Reference comparison picks which of the three commands reflects this container.
        If objDocContainerItem Is m_objOwningForm.DockContainerItemResources Then
            QUAVOVEXResourcesCommand.Checked = bEditorVisible
        ElseIf objDocContainerItem Is m_objOwningForm.DockContainerItemProject Then
            ViewContentsCommand.Checked = bEditorVisible
        ElseIf objDocContainerItem Is m_objOwningForm.DockContainerItemJobDetails Then
            ViewJobDetailsCommand.Checked = bEditorVisible
        End If

        Cursor.Current = Cursors.Default
    End Sub

#Region "Open and Close Specification"
    ''' <summary>
    ''' Open an existing specification
    ''' </summary>
    ''' <param name="objSpecification">The specification object that is being openend</param>
    ''' <remarks></remarks>
    Public Sub OpenSpecification(ByVal objSpecification As Specification) Implements INBSUIManager.OpenSpecification
        ' The licence given to both controls is whatever LoginComplete or LibrariesChanged stored,
        ' so those calls need to come first.
        m_objSpecification = objSpecification
        m_objProjectNavigatorUserControl.OpenSpecification(objSpecification, m_objLicenceInfo)
        m_objJobDetailsUserControl.OpenSpecification(objSpecification, m_objLicenceInfo)
    End Sub

    ''' <summary>
    ''' Close opened specification
    ''' </summary>
    ''' <param name="bCancel"></param>
    ''' <remarks></remarks>
    Public Sub CloseSpecification(ByRef bCancel As Boolean, Optional isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification
        ' Both controls close before the field is cleared. bCancel and isErrorState are not read
        ' or changed here.
        m_objProjectNavigatorUserControl.CloseSpecification()
        m_objJobDetailsUserControl.CloseSpecification()
        m_objSpecification = Nothing
    End Sub

#End Region

#Region "Handle important global notifications"
    ''' <summary>
    ''' Listen for login and licence change notifications and pass them down to the project navigator
    ''' </summary>
    ''' <param name="objLicenceInfo"></param>
    ''' <remarks></remarks>
    Public Sub LoginComplete(ByVal objLicenceInfo As LicenceInfo) Implements INBSUIManager.LoginComplete
        ' Stores the licence and the current user's ID for later helper construction. The controls
        ' are not told here.
        m_objLicenceInfo = objLicenceInfo
        m_strUserID = objLicenceInfo.CurrentUser.DID
    End Sub

    ''' <summary>
    ''' Only the navigator control receives the new licence. The job-details control keeps the
    ''' licence it was given at OpenSpecification.
    ''' </summary>
    Public Sub LibrariesChanged(ByVal objLicenceInfo As LicenceInfo) Implements INBSUIManager.LibrariesChanged
        m_objLicenceInfo = objLicenceInfo

        m_objProjectNavigatorUserControl.LibrariesChanged(objLicenceInfo)

    End Sub

#End Region


#Region "IDisposable Support"
    ''' <summary>
    ''' Guards against disposing twice. It is set after the first call whatever the value of
    ''' disposing.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls
    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Releases the specification, the navigator control, the notification observer and the
        ' panel commands. The job-details control is not disposed here.
        If Not Me.disposedValue Then
            If disposing Then
                m_objSpecification = Nothing

                m_objProjectNavigatorUserControl.Dispose()
                m_objProjectNavigatorUserControl = Nothing

                NotificationCentre.DefaultCentre.RemoveObserver(Me)

                DisposePanelCommands()


            End If

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ''' <summary>
    '''     Just calls private Dispose() method
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs the full cleanup and then takes the object off the finalization queue.
        Dispose(True)
        ' Do not change this additional call.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

#Region "Notification"

    ''' <summary>
    ''' Routes centre notifications to navigator updates on the control's UI thread. Calls from
    ''' other threads are re-posted through Invoke. Notifications tagged with a specification other
    ''' than the open one are ignored, and any exception is logged.
    ''' </summary>
    Private Sub NotificationReceived(ByVal strNotificationName As String, ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)

        Try
            If (m_objProjectNavigatorUserControl.InvokeRequired) Then

                Dim objDoNotificationReceived As New NotificationCentre.NotificationReceivedDelegate(AddressOf NotificationReceived)
                m_objProjectNavigatorUserControl.Invoke(objDoNotificationReceived, strNotificationName, objSender, objUserInfo)

            Else
                ' Untagged notifications always pass. A tagged one passes only when it matches the
                ' open specification, so with no specification open, every tagged notification is
                ' dropped.
                If objUserInfo.ContainsKey("Specification") AndAlso (m_objSpecification Is Nothing OrElse Not m_objSpecification.Equals(objUserInfo("Specification"))) Then
                    Return
                End If

                ' Validate notifications are checked first and are handled whatever the sender's
                ' type.
                If strNotificationName = "Validate.Changed" Then
                    m_objProjectNavigatorUserControl.RefreshValidateFlags()
                ElseIf strNotificationName = "Validate.Suppressed" Then
                    m_objProjectNavigatorUserControl.SuppressValidateFlags()
                ElseIf (strNotificationName = "Validate.Accepted" Or strNotificationName = "Validate.Rejected") Then
                    m_objProjectNavigatorUserControl.HandleValidateAcceptRejectNotification(objSender, objUserInfo)
                ElseIf (strNotificationName = "Validate.ParkStatusChanged") Then
                    m_objProjectNavigatorUserControl.RefreshValidateFlags()
                ElseIf TypeOf objSender Is SystemEntity OrElse TypeOf objSender Is SystemEntity() _
                OrElse TypeOf objSender Is List(Of SystemEntity) Then
                    ' A SystemEntity sender takes this branch and never reaches the Entity tests
                    ' below. Each operation updates both the tree view and the list view.
                    If strNotificationName = "EntityDataMapper.Add" Then
                        m_objProjectNavigatorUserControl.AddSystemsToTreeView(New SystemEntity() {CType(objSender, SystemEntity)})
                        m_objProjectNavigatorUserControl.AddSystemsToSystemListView(New SystemEntity() {CType(objSender, SystemEntity)})
                    ElseIf strNotificationName = "EntityDataMapper.CloneSystemEntity" Then
                        ' For cloned systems the sender is converted with a late-bound ToArray
                        ' before both views receive the whole batch.
                        m_objProjectNavigatorUserControl.AddSystemsToTreeView(CType(objSender.ToArray(), SystemEntity()))
                        m_objProjectNavigatorUserControl.AddSystemsToSystemListView(CType(objSender.ToArray(), SystemEntity()))
                    ElseIf strNotificationName = "EntityDataMapper.Update" Then
                        m_objProjectNavigatorUserControl.UpdateSystemNode(CType(objSender, SystemEntity))
                        m_objProjectNavigatorUserControl.UpdateSystemItemInListView(CType(objSender, SystemEntity))
                    ElseIf strNotificationName = "EntityDataMapper.Remove" Then
                        m_objProjectNavigatorUserControl.HandleValidateAcceptRejectNotification(objSender, objUserInfo)
                        m_objProjectNavigatorUserControl.RemoveSystemNode(New SystemEntity() {CType(objSender, SystemEntity)})
                        m_objProjectNavigatorUserControl.RemoveSystemItemsFromListView(New SystemEntity() {CType(objSender, SystemEntity)})
                        ' After a removal the ribbon delete button is disabled until something is
                        ' selected again.
                        QUAVOVEXFatController.SharedController.OwningForm.biHomeDeleteDelete.Enabled = False
                    ElseIf strNotificationName = "EntityDataMapper.RemoveRange" Then
                        m_objProjectNavigatorUserControl.RemoveSystemNode(CType(objSender, SystemEntity()))
                        m_objProjectNavigatorUserControl.RemoveSystemItemsFromListView(CType(objSender, SystemEntity()))
                    ElseIf strNotificationName = "EntityDataMapper.SwitchToUser" Then
                        m_objProjectNavigatorUserControl.HandleSwitchToUser(objSender)
                    ElseIf strNotificationName = "EntityDataMapper.AcceptClauseChange" Then
                        m_objProjectNavigatorUserControl.HandleAcceptClauseChange(objSender, objUserInfo)
                    End If
                ElseIf TypeOf objSender Is Entity OrElse TypeOf objSender Is Entity() OrElse TypeOf objSender Is List(Of Entity) Then
                    If strNotificationName = "EntityDataMapper.Add" Then
                        ' Plain entities are refreshed through the parent system IDs carried in
                        ' the user info, not through the sender itself.
                        m_objProjectNavigatorUserControl.AddEntitiesToTreeView(CType(objUserInfo("ParentSystems"), Guid()))
                    ElseIf strNotificationName = "EntityDataMapper.Update" Then
                        m_objProjectNavigatorUserControl.UpdateEntity(CType(objSender, Entity))
                    ElseIf strNotificationName = "EntityDataMapper.Remove" Then
                        m_objProjectNavigatorUserControl.RemoveEntityNodes(CType(objUserInfo("EntitiesRemoved"), Guid()))
                        QUAVOVEXFatController.SharedController.OwningForm.biHomeDeleteDelete.Enabled = False

                    ElseIf strNotificationName = "EntityDataMapper.RemoveRange" Then
                        m_objProjectNavigatorUserControl.RemoveEntityNodes(CType(objUserInfo("EntitiesRemoved"), Guid()))
                    ElseIf strNotificationName = "EntityDataMapper.SwitchToUser" Then
                        m_objProjectNavigatorUserControl.HandleSwitchToUser(objSender)
                    ElseIf strNotificationName = "EntityDataMapper.AcceptClauseChange" Then
                        m_objProjectNavigatorUserControl.HandleAcceptClauseChange(objSender, objUserInfo)
                    End If
                ElseIf strNotificationName = "ClassificationItemDataMapper.Add" OrElse strNotificationName = "ClassificationItemDataMapper.Update" Then
                    Dim objClassificationItem As ClassificationItem = TryCast(objSender, ClassificationItem)
                    ' Only level-3 editable work sections are added to the navigator. Any other
                    ' classification item is ignored.
                    If objClassificationItem IsNot Nothing AndAlso objClassificationItem.CAWSNumberingLevel = ClassificationItem.enumCawsLevel.LVL3 AndAlso objClassificationItem.IsEditableWorksection Then
                        'Add work section/prelim item to the navigator.
                        m_objProjectNavigatorUserControl.AddEditableWorkSectionItemNode(CType(objSender, ClassificationItem))
                        m_objProjectNavigatorUserControl.AddClassificationItemsToListView(New ClassificationItem() {CType(objSender, ClassificationItem)})
                    End If
                ElseIf strNotificationName = "ClassificationItemDataMapper.Remove" Then
                    m_objProjectNavigatorUserControl.RemoveClassificationItemNode(CType(objSender, ClassificationItem))
                    m_objProjectNavigatorUserControl.RemoveClassificationItemsFromListView(New ClassificationItem() {CType(objSender, ClassificationItem)})
                    ' Late-bound access: the removed child entities are taken out of the list view
                    ' only when the entry exists and is non-empty.
                    If objUserInfo.Item("ChildEntitiesRemoved") IsNot Nothing AndAlso objUserInfo.Item("ChildEntitiesRemoved").Length > 0 Then
                        m_objProjectNavigatorUserControl.RemoveSystemItemsFromListView(objUserInfo.Item("ChildEntitiesRemoved"))
                    End If
                    QUAVOVEXFatController.SharedController.OwningForm.biHomeDeleteDelete.Enabled = False
                ElseIf strNotificationName = "KeywordLinkInfoDataMapper.Add" Then
                    m_objProjectNavigatorUserControl.AddEntitiesToTreeView(CType(objUserInfo("ParentSystems"), Guid()))
                ElseIf strNotificationName = "KeywordLinkInfoDataMapper.Remove" Then
                    m_objProjectNavigatorUserControl.RemoveEntityNodes(CType(objUserInfo("Entities"), Guid()))
                ElseIf strNotificationName = "ScheduleLinkInfoDataMapper.Update" OrElse strNotificationName = "ScheduleLinkInfoDataMapper.Add" Then
                    ' a clause has been scheduled or unscheduled
                    Dim scheduleLink As ScheduleLinkInfo = TryCast(objSender, ScheduleLinkInfo)
                    If scheduleLink IsNot Nothing Then
                        m_objProjectNavigatorUserControl.UpdateEntityAsSchedule(scheduleLink)
                    End If
                ElseIf strNotificationName = "ScheduleDataMapper.Update" Then
                    ' a schedule has been updated
                    Dim schedule As Schedule = TryCast(objSender, Schedule)
                    If schedule IsNot Nothing Then
                        ' An excluded schedule is removed from the tree rather than redrawn.
                        If schedule.IsExcluded Then
                            m_objProjectNavigatorUserControl.RemoveScheduleNode(schedule)
                        Else
                            ' a schedule has been updated
                            m_objProjectNavigatorUserControl.UpdateScheduleNode(schedule)
                        End If
                    End If
                ElseIf strNotificationName = "ScheduleDataMapper.Add" Then
                    Dim schedule As Schedule = TryCast(objSender, Schedule)
                    If schedule IsNot Nothing Then
                        m_objProjectNavigatorUserControl.AddScheduleToTreeView(schedule)
                    End If
                ElseIf strNotificationName = "EntityDataMapper.RenumberClause" Then
                    m_objProjectNavigatorUserControl.HandleRenumberClause(objSender, objUserInfo)
                End If
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Error recieving notification " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the navigator disables the ribbon delete button so it cannot act on a stale
    ''' selection.
    ''' </summary>
    Private Sub m_objProjectNavigatorUserControl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objProjectNavigatorUserControl.Leave
        QUAVOVEXFatController.SharedController.OwningForm.biHomeDeleteDelete.Enabled = False
    End Sub

#End Region

#Region "New Method"
    ''' <summary>
    ''' We will pass our instance of QUAVOVEXPlusHelper down in here initially.
    ''' </summary>
    Private Function GetQUAVOVEXPlusHelper() As QUAVOVEXPlusHelper
        ' Each factory below builds a new helper from the current fields on every call, so helpers
        ' see the specification, licence and user as they are at that moment and are never cached.
        Return New QUAVOVEXPlusHelper(m_objSpecification, m_strUserID)
    End Function

    Private Function GetAddQUAVOVEXProductItemsToClause() As AddQUAVOVEXProductItemsToClause
        Return New AddQUAVOVEXProductItemsToClause(m_objSpecification, m_strUserID)
    End Function

    Private Function GetAddQUAVOVEXPlusProductFromSuperBox() As AddQUAVOVEXPlusProductFromSuperBox
        ' Combines the shared plus service with newly built product-item and plus helpers.
        Return New AddQUAVOVEXPlusProductFromSuperBox(m_objSpecification, m_objLicenceInfo, m_objQUAVOVEXPlusService, m_strUserID, GetAddQUAVOVEXProductItemsToClause(), GetQUAVOVEXPlusHelper())
    End Function

    Private Function GetAddQUAVOVEXPlusProductFromPanel() As AddQUAVOVEXPlusProductFromPanel
        Return New AddQUAVOVEXPlusProductFromPanel(m_objSpecification, m_objLicenceInfo, m_objQUAVOVEXPlusService, GetAddQUAVOVEXProductItemsToClause(), GetQUAVOVEXPlusHelper())
    End Function

    Public Function GetCreateNewClause() As CreateNewClause
        ' Built from the current specification and licence. Both the clause creation paths and the
        ' user-content helper depend on it.
        Return New CreateNewClause(m_objSpecification, m_objLicenceInfo)
    End Function
    ''' <summary>
    ''' When we need an instance of AddUserCreatedContent this is the code for the instance we send.
    ''' </summary>
    Public Function GetAddUserCreatedContent() As AddUserCreatedContent

        ' Receives its own new CreateNewClause instance.
        Return New AddUserCreatedContent(m_objSpecification, m_objLicenceInfo, GetCreateNewClause())

    End Function
    Public Function GetRemoveManufacturerOrProductLink() As RemoveManufacturerOrProductLink
        ' Receives a new plus helper for removing manufacturer and product links.
        Return New RemoveManufacturerOrProductLink(m_objSpecification, GetQUAVOVEXPlusHelper())
    End Function
    Public Function GetAddCustomManufacturer() As AddCustomManufacturer
        ' Gets both a plus helper and a link remover, each newly built.
        Return New AddCustomManufacturer(m_objSpecification, GetQUAVOVEXPlusHelper(), m_strUserID, GetRemoveManufacturerOrProductLink())
    End Function
#End Region

End Class
