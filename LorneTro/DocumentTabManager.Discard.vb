Imports System.ComponentModel
Imports ElteNex
Imports DorvaBex
Imports DevComponents.DotNetBar
Imports ElteNex.Enums
Imports QuataLix
Imports SyvoNo

Partial Public Class DocumentTabManager
    Implements INBSUIManager, IDisposable

#Region "Private Variables"

#End Region

#Region "Events"

#Region "Refresh Titles Event Args"
#End Region

#End Region

    ''' <summary>
    ''' Removes the corresponding save list entries when changes are discarded in editors.
    ''' </summary>
    ''' <remarks>
    ''' In order for the action to apply (Discard), the last change on the entity should be
    ''' the same as the current value. This requirement is not met, for example, an entity that
    ''' is deleted and reinstated.
    ''' In order for this method to be applied during discard, the intended change must be
    ''' specific to one user action as outlined by the code in this method.
    ''' </remarks>
    ''' <param name="dockContainerItems">The editors with changes to be discarded.</param>
    Private Sub Discard(dockContainerItems As List(Of DockContainerItem))

        ' A single discard changes how much of the save list is cleared after the loop.
        Dim isSingleDiscard As Boolean = dockContainerItems.Count = 1

        Dim lstEditorTitlesToRefresh As New List(Of Entity)
        Dim blnShouldRefreshSystemNodes As Boolean = False
        Dim activeEditorGuid As Guid

        For Each objContainer As DockContainerItem In dockContainerItems

            activeEditorGuid = GetGuidFromEditorName(objContainer.Name)

            ' Check to see if there are saved items to process (Deletes and ValidateActions at least) before opening the dialog
            ' Get ValidateActions before any other processing to avoid problems caused by the editor checks we do below
            If TypeOf objContainer.Control Is ucSpecificationEditor Then

                Dim spcEditor As ucSpecificationEditor = CType(objContainer.Control, ucSpecificationEditor)

                ' Editors are told apart only by tab name. A name containing both "Sched" and
                ' "Scope" takes the schedule branch.
                If objContainer.Name.Contains("Sched") Then

                    ' Most schedule changes are saved immediately but not these
                    If Not spcEditor.Schedule.IsPersisted OrElse (spcEditor.Schedule.Changes _
                            .ContainsKey("Excluded") And spcEditor.Schedule.Changes("Excluded") = True) Then

                        ' The field is switched to DiscardOnlySpecific only while UnscheduleAll
                        ' runs, then put back. Code after this still sees the caller's dialog
                        ' result.
                        Dim previousSaveDialogResult As modEnum.SaveDialogResult = _saveDialogResult
                        _saveDialogResult = modEnum.SaveDialogResult.DiscardOnlySpecific
                        spcEditor.Schedule.UnscheduleAll()
                        _saveDialogResult = previousSaveDialogResult

                    End If

                    ' As with the schedule changes above, the Scope editor deletes are saved immediately
                    ' Lines below fix issue where discarding a scope deletion flags project as needing to save
                ElseIf objContainer.Name.Contains("Scope") Then
                    If m_objSpecification IsNot Nothing Then
                        m_objSpecification.IsScopeEditorOpen = False
                    End If
                Else
                    ' Generator editors skip the title and suffix checks and the final per-editor
                    ' discard. They still go through the restore branches.
                    If spcEditor.EditorType <> ucSpecificationEditor.EditorTypes.TTgGeneratorEditor Then
                        Dim lstValidData As List(Of Entity) = (From itm As SaveListItem In m_objSpecification.SaveListManager.GetEditorSaveItems(activeEditorGuid)
                                                               Where TypeOf itm.Item Is Entity AndAlso
                                                                   (itm.Item.Changes.ContainsKey("Title") Or itm.Item.Changes.ContainsKey("Suffix")) AndAlso
                                                                   ActiveTabCountForEntity(itm.Item) = 1 AndAlso
                                                               itm.Item.IsPersisted
                                                               Select DirectCast(itm.Item, Entity)).ToList
                        If lstValidData.Any Then
                            Dim dictUoSTitles As Dictionary(Of Guid, Tuple(Of String, String)) = Entity.GetEntityTitles(m_objSpecification, lstValidData)

                            For Each uosGuid In dictUoSTitles
                                Dim currentEntity = lstValidData.Find(Function(e) e.EntityID = uosGuid.Key)
                                If currentEntity.Changes.ContainsKey("Suffix") Then
                                    Dim suffix As String = uosGuid.Value.Item2
                                    If suffix.StartsWith("type ") Then
                                        suffix = suffix.Replace("type ", "")
                                    End If
                                    ' The suffix check uses the old value with any "type " text
                                    ' removed, e.g. "type 2" becomes "2". Restoring a suffix that
                                    ' another clause now holds would give two clauses the same
                                    ' identifier, so the discard stops instead.
                                    If currentEntity.IdentifierIsInUse(currentEntity.Notation, suffix, False) Then
                                        Dim objDialogBox As New QUAVOVEXGenericMessageBox()
                                        objDialogBox.Caption = "Suffix Rename"
                                        objDialogBox.Title = String.Format("Can't discard changes because the suffix ""{0}"" already exists", uosGuid.Value.Item2)
                                        objDialogBox.SetIcon(System.Drawing.SystemIcons.Error)
                                        objDialogBox.SubMessage = String.Format("Specify a different clause title suffix value for {0} {1}.",
                                                                                currentEntity.FormatedNotation,
                                                                                currentEntity.ClauseTitleFull)
                                        objDialogBox.ShowDialog(spcEditor.Parent)

                                        ' Aborting here skips the final save-list discard and the
                                        ' navigator refresh for every editor. Editors handled
                                        ' earlier in the loop keep whatever was already discarded
                                        ' for them.
                                        _saveDialogResult = modEnum.SaveDialogResult.NotDefined
                                        Return
                                    End If
                                End If
                                lstEditorTitlesToRefresh.Add(currentEntity)
                            Next

                        End If
                    End If

                    ' Each entity is reloaded into the cache at most once per editor, even when
                    ' several branches below match it. The list is rebuilt for every container, so
                    ' nothing is shared between editors.
                    Dim lstDelItems As New List(Of Entity)

                    'retrieve both the previous delete and the latest UOS
                    Dim lstEditorsDeletedUoS As List(Of Entity) = m_objSpecification.SaveListManager.GetEditorSaveItems(activeEditorGuid) _
                        .Where(Function(f) TypeOf f.Item Is Entity).Select(Function(f) DirectCast(f.Item, Entity)).ToList()
                    ' These are persisted entities whose PrimaryClassificationItemID changed in
                    ' this editor.
                    Dim lstDeletedPredecessors As List(Of Entity) = lstEditorsDeletedUoS _
                            .Where(Function(f) f.Changes.ContainsKey("PrimaryClassificationItemID") AndAlso f.IsPersisted).ToList

                    If lstDeletedPredecessors.Any Then
                        For Each objEntity As Entity In lstDeletedPredecessors
                            'any entity of type UOS here has a predecessor, so we need to 
                            m_objSpecification.SaveListManager.Discard(objEntity.GetEntityKey)
                            If Not lstDelItems.Contains(objEntity) Then
                                'for objects not loaded in the editor-- meaning not in the cache-- the cache needs to be refreshed to get the
                                'to account for the discarded delete,
                                'specifically, any changes that were not originally not persisted
                                m_objSpecification.CacheAccessor.LoadEntityIntoCache(objEntity, False, False, False)
                                lstDelItems.Add(objEntity)
                            End If
                            ' Any restored entity here also skips the per-editor discard further
                            ' down.
                            blnShouldRefreshSystemNodes = True
                        Next
                    End If

                    'retrieve both the delete and reinstate UOS which were restored at the request of a user
                    Dim lstUndeleted As List(Of Entity) = (From f As Entity In lstEditorsDeletedUoS
                                                           Where f.Changes.ContainsKey("IsUserClause") AndAlso
                                                           ActiveTabCountForEntity(f) = 1 AndAlso f.IsPersisted).ToList()
                    If lstUndeleted.Any Then
                        For Each objEntity As Entity In lstUndeleted
                            m_objSpecification.SaveListManager.Discard(objEntity.GetEntityKey)
                            If Not lstDelItems.Contains(objEntity) Then
                                m_objSpecification.CacheAccessor.LoadEntityIntoCache(objEntity, False, False, False)
                                lstDelItems.Add(objEntity)
                            End If
                            blnShouldRefreshSystemNodes = True
                        Next
                    End If

                    'TYPE and GUIDANCE ONLY
                    'When the type of an entity is changed to Info, the associated candidate UOS is deleted
                    'in the case where the type of the entity was changed back to something other than Info, then we
                    'we need to reinstate the deleted candidate UOS.
                    'code below listens for the discard of the entity with which the Info  UOS's have been deleted
                    Dim lstEntitiesWithDeleteInfoUOS As List(Of Entity) = (From ent As Entity In lstEditorsDeletedUoS
                                                                           Where ent.Changes.ContainsKey("Type") And ent.Changes.ContainsKey("GuidanceID")).ToList()
                    If lstEntitiesWithDeleteInfoUOS.Any Then
                        For Each e As Entity In lstEntitiesWithDeleteInfoUOS
                            m_objSpecification.SaveListManager.Discard(e.GetEntityKey)
                            If Not lstDelItems.Contains(e) Then
                                m_objSpecification.CacheAccessor.LoadEntityIntoCache(e, False, False, False)
                                lstDelItems.Add(e)
                            End If
                            blnShouldRefreshSystemNodes = True
                        Next
                    End If

                    'SYSTEM TOC VALIDATE ACTION
                    'this listens for the discard of a ValidateAction entity and reassigns it to the entity to which it belongs
                    'In the case where the ValidateAction was deleted due to the toggling of the TOC value in a user note
                    'ValidateAction
                    'the ValidateAction was deleted quietly, but now it should be restored alongside the user note as a whole
                    Dim editorValidateActions As IEnumerable(Of ValidateAction) = (From f As SaveListItem In m_objSpecification.SaveListManager.GetEditorSaveItems(activeEditorGuid)
                                                                                   Where TypeOf f.Item Is ValidateAction
                                                                                   Select DirectCast(f.Item, ValidateAction)).ToList _
                                                                                    .Where(Function(v) v.ValidateGuidanceLink.ValidateFlagType = ValidateFlagType.TOCBullet)
                    If editorValidateActions.Any Then
                        For Each action In editorValidateActions
                            Dim itm As Entity = (From ent As Entity In m_objSpecification.CacheAccessor.Read(Of Entity)()
                                                 Where ent.EntityID = action.ItemID).FirstOrDefault
                            m_objSpecification.SaveListManager.Discard(itm.GetEntityKey)
                            If Not lstDelItems.Contains(itm) Then
                                'since we aren't getting the full number of changes with the template here, we need to
                                'bring other entites into the cache
                                m_objSpecification.CacheAccessor.LoadEntityIntoCache(itm, False, False, False)
                                lstDelItems.Add(itm)
                            End If
                            blnShouldRefreshSystemNodes = True
                        Next
                    End If

                    If spcEditor.EditorType <> ucSpecificationEditor.EditorTypes.TTgGeneratorEditor Then
                        ' This discard and system refresh run only when none of the restore
                        ' branches above matched. Once an entity is restored, the full navigator
                        ' refresh at the end takes over.
                        If Not blnShouldRefreshSystemNodes Then
                            m_objSpecification.SaveListManager.Discard(activeEditorGuid)
                            'After removing order refresh the navigator and discard the data
                            Dim objDeletedUOS As List(Of Entity) = lstEditorsDeletedUoS

                            ' System IDs are taken across all entities in this editor's save list
                            ' and de-duplicated. Two entities under the same system give one ID.
                            Dim arrSystemIDs() As Guid = (From objEntity As Entity In objDeletedUOS
                                                          From objSystemID As Guid In objEntity.GetParentSystemIDs
                                                          Select objSystemID).Distinct.ToArray

                            Dim deletedEntity = m_objSpecification.GetEntityByID(activeEditorGuid)

                            If deletedEntity IsNot Nothing AndAlso Not lstDelItems.Contains(deletedEntity) Then
                                'for scenarios where only a paragraph attribute is changed, the cache
                                'would need to contain the section reference in the paragraph for the refresh to work
                                m_objSpecification.CacheAccessor.LoadEntityIntoCache(deletedEntity, False, True, False)
                            End If

                            If arrSystemIDs.Any Then
                                RaiseEvent RefreshSystemNodes(arrSystemIDs)
                            Else
                                'in the case where the editor we are discarding is not a part of a system
                                RaiseEvent RefreshSystemNodes(New Guid() {activeEditorGuid})
                            End If
                        End If
                    End If
                End If

                ' THIS IS FOR VALIDATE ACTIONS SPLIT OUT
                Dim hasDeletes As Object = m_objSpecification.SaveListManager.HasSaveItemsOfTypeInEditor(GetType(ValidateAction), activeEditorGuid)

                'ONLY UPDATE THEM IF THERE WERE DELETES REMOVED
                If hasDeletes Then
                    m_objSpecification.SaveListManager.Discard(activeEditorGuid)
                    RaiseEvent RefreshValidateActionsInUIForSystem(activeEditorGuid)
                End If
            End If
        Next

        ' DiscardAll runs when several editors are discarded, or when the only open tab is
        ' discarded. Otherwise only the last editor's items go. With three tabs open and one
        ' discarded, the other two keep their save items. An empty list also gives DiscardAll,
        ' because the count is not 1.
        If (m_objOpenDocumentTabs.Count = 1 AndAlso isSingleDiscard) OrElse Not isSingleDiscard Then

            m_objSpecification.SaveListManager.DiscardAll()

        Else

            m_objSpecification.SaveListManager.Discard(activeEditorGuid)

        End If

        ' A restore can add or move nodes, so the whole navigator is rebuilt. Otherwise only
        ' titles change, and the list passed may be empty.
        If blnShouldRefreshSystemNodes Then
            RaiseEvent RefreshProjectNavigator()
        Else
            RaiseEvent RefreshNavigatorNodeTitles(lstEditorTitlesToRefresh)
        End If

    End Sub

    ''' <summary>
    ''' Saves a draft of the office master shown in <paramref name="dockContainer"/> when it has unsaved changes,
    ''' selecting its tab first.
    ''' </summary>
    ''' <param name="dockContainer">The tab that holds the office master editor.</param>
    ''' <returns>True when there is no editor or an action was already clicked; otherwise False.</returns>
    Private Function SaveOfficeMasterEditor(dockContainer As DockContainerItem)

        ' objFrame is Nothing only when the tab holds no control. A control of another type makes
        ' CType throw InvalidCastException.
        Dim objFrame As ucOfficeMasterEditor = CType(dockContainer.Control, ucOfficeMasterEditor)

        If objFrame Is Nothing OrElse objFrame.IsActionClicked Then
            Return True
        End If

        ' Validate if the office master was already published.
        If objFrame.OfficeMasterNeedsSaving Then

            ' The tab is selected and laid out before saving, so the editor being saved is the one
            ' on screen. Nothing changes if it is already selected.
            If Not m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(dockContainer) Then
                m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(dockContainer)
                m_objDockTabs.RecalcLayout()
            End If

            ' A published master gets no draft, but the result is still False.
            If Not objFrame.IsPublished() Then
                objFrame.SaveDraftOfficeMaster()
            End If

        End If
        ' False means the editor was checked, whether or not a draft was written.
        Return False

    End Function

    ''' <summary>
    ''' Returns the count of how many tabs <see cref="QUAVOVEXDockTab"/> contain an Entity with the same ID as <paramref name="entity"/>.
    ''' </summary>
    ''' <remarks>
    ''' The <see cref="QUAVOVEXDockTab"/> can have a parent entity or a parent entity with children entities loaded.
    ''' </remarks>
    ''' <param name="entity"></param>
    ''' <returns>Returns the tab count as an integer value.</returns>
    Public Function ActiveTabCountForEntity(entity As Entity) As Integer

        ' An entity counts once for each related tab, whether it is that tab's parent or one of
        ' the children loaded in it.
        Return GetRelatedEntityDockTabs(entity).Count

    End Function

    ''' <summary>
    ''' Un-Dock the tab to restore the <see cref="Bar" />
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DockManager_BarTearOff(sender As Object, e As EventArgs) Handles m_objDockManager.BarTearOff

        Dim objToolBar As Bar = DirectCast(sender, Bar)
        ' A bar that is still docked keeps its existing handlers and padding.
        If objToolBar.DockedSite IsNot Nothing Then
            Return
        End If

        With objToolBar
            .PaddingBottom = -1
            .PaddingLeft = -1
            .PaddingRight = -1
            .PaddingTop = -1
        End With

        ' The floating bar is given the same tab change, closing and enter handlers as the docked
        ' tabs. AddHandler does not check for an existing subscription.
        BindDockEvents(objToolBar)

    End Sub

    Private Sub BindDockEvents(bar As Bar)

        AddHandler bar.DockTabChange, AddressOf DockTabs_DockTabChange
        AddHandler bar.DockTabClosing, AddressOf DockTabs_DockTabClosing
        AddHandler bar.Enter, AddressOf DockTabs_Enter

    End Sub
End Class
