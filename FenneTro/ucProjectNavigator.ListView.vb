' Handles the list-view side of the project navigator: the systems list and the search-results
' list, which share most event handlers. Entities reach the lists through the Add, Update and
' Remove methods, each of which stores a LocalNodeTag on the row and uses the entity or
' classification ID as the row's Name so that Items.Find can locate it later. Selection, click and
' label-edit events read that tag and either raise navigator events or run project commands.
' Almost every path ends in ListViewUpdateCommandAvilability, which resets the command set and
' then enables the commands that match the single selected row. GetActiveListView decides which of
' the two lists an operation acts on.
Imports DevComponents.AdvTree
Imports System.Runtime.InteropServices
Imports DorvaBex
Imports ElteNex
Imports ElteNex.Enums.modEnum
Imports System.Security.Permissions

<PermissionSet(SecurityAction.Demand, Name:="FullTrust")>
Partial Public Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl
    Implements UI.IEditorToolbar

    ''' <summary>
    ''' Commits an in-place rename to the system or clause entity behind the row. Edits are
    ''' cancelled unless a new, different, non-null label was saved to the entity, so the list never
    ''' shows a title the entity did not accept.
    ''' </summary>
    Private Sub lvwSystems_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvwSystems.AfterLabelEdit
        ' True means the edit will be cancelled; it becomes False only once the entity's title has
        ' been updated.
        Dim boolAllowEdit As Boolean = True

        If e.Item > -1 Then
            Dim Item As ListViewItem = lvwSystems.Items(e.Item)
            Dim tItemInfo As LocalNodeTag = CType(Item.Tag, LocalNodeTag)

            ' Label is Nothing when the user pressed Escape, and an unchanged label needs no save,
            ' so neither case touches the entity.
            If (e.Label IsNot Nothing) AndAlso (String.Compare(Item.Text, e.Label) <> 0) Then
                If tItemInfo.NodeType = LocalNodeTag.LocalNodeTypes.Clause OrElse tItemInfo.NodeType = LocalNodeTag.LocalNodeTypes.System Then
                    With tItemInfo.Clause
                        .Title = e.Label
                        .Update()
                        boolAllowEdit = False
                    End With
                End If
            End If
        End If
        e.CancelEdit = boolAllowEdit
        ' Label editing is switched on only for the duration of one rename by
        ' ListViewProjectEditTitle, so it is switched back off here whatever the outcome.
        lvwSystems.LabelEdit = False

        ListViewUpdateCommandAvilability()
    End Sub

    ''' <summary>
    ''' Only records the chosen sort column and order in the display settings. Clicking the current
    ''' column flips the manager's present order (Ascending becomes Descending, anything else
    ''' becomes Ascending), and clicking a new column always starts at Ascending. For example, if
    ''' column 2 is sorted Ascending, clicking column 2 stores Descending, and clicking column 3
    ''' stores column 3 Ascending.
    ''' </summary>
    Private Sub lvwSystems_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwSystems.ColumnClick, lvSearchResults.ColumnClick
        Dim newSortOrder As SortOrder

        If Settings.DisplaySettings.ProjectNavigatorListViewSortColumn = e.Column Then
            If ListViewSortManager.SortOrder = SortOrder.Ascending Then
                newSortOrder = SortOrder.Descending
            Else
                newSortOrder = SortOrder.Ascending
            End If
        Else
            newSortOrder = SortOrder.Ascending
        End If

        ' While Ctrl is held the click is ignored and the stored settings stay unchanged.
        If (System.Windows.Forms.Control.ModifierKeys And Keys.Control) = 0 Then
            Settings.DisplaySettings.ProjectNavigatorListViewSortColumn = e.Column
            Settings.DisplaySettings.ProjectNavigatorListViewSortOrder = newSortOrder
        End If
    End Sub

    ''' <summary>
    ''' Both lists route drag-and-drop through the same shared handlers as the rest of the
    ''' navigator.
    ''' </summary>
    Private Sub lvwSystems_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwSystems.DragDrop, lvSearchResults.DragDrop
        HandleDragDrop(sender, e)
    End Sub

    Private Sub lvwSystems_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwSystems.DragOver, lvSearchResults.DragOver
        HandleDragOver(sender, e)
    End Sub

    Public Sub LaunchHelpWebsite(page As String)
        Help.HelpManager.ShowSupportWebsite(page)
    End Sub

    ''' <summary>
    ''' Activating a row in either list (double-click or Enter) opens it according to its node type.
    ''' </summary>
    Private Sub lvwSystems_ItemActivate(sender As Object, e As EventArgs) Handles lvwSystems.ItemActivate, lvSearchResults.ItemActivate
        OpenSystemOrClause()
    End Sub

    ''' <summary>
    ''' Uses only the first selected row of whichever list is active. Systems open for editing, work
    ''' sections and prelims scroll the editor, and any other node type falls through to the edit
    ''' work section command.
    ''' </summary>
    Private Sub OpenSystemOrClause()
        Dim lv As ListView = GetActiveListView()
        If lv.SelectedItems.Count > 0 Then
            Dim tItemInfo As LocalNodeTag = TryCast(lv.SelectedItems(0).Tag, LocalNodeTag)
            If tItemInfo IsNot Nothing Then
                Select Case tItemInfo.NodeType
                    Case LocalNodeTag.LocalNodeTypes.System
                        ProjectEditSystemCommand.Execute()
                    Case LocalNodeTag.LocalNodeTypes.Clause
                        ' An excluded clause cannot be scrolled to in the editor, so the user is
                        ' offered a navigator refresh instead.
                        If tItemInfo.Clause IsNot Nothing AndAlso tItemInfo.Clause.IsExcluded Then
                            ShowRefreshDialog(tItemInfo)
                        Else
                            '' Not excluded so just scroll to it
                            ScrollToChildClause(tItemInfo.Parent, tItemInfo.Clause)
                        End If
                    Case LocalNodeTag.LocalNodeTypes.WorkSection, LocalNodeTag.LocalNodeTypes.Prelims
                        RaiseEvent ScrollEditorToPrelim(tItemInfo.WorkSectionClassificationItem.ClassificationItemID, tItemInfo.Clause)
                    Case Else
                        ProjectEditWorkSectionCommand.Execute()
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' The navigator is refreshed only when the user answers Yes; any other answer leaves it as it
    ''' is.
    ''' </summary>
    Private Sub ShowRefreshDialog(nodeTag As LocalNodeTag)
        Dim refreshChoice = QUAVOVEXGenericMessageBox.ShowNavigatorRefreshRequired(nodeTag.Clause)
        If refreshChoice = QUAVOVEXDialogResult.Yes Then
            RaiseEvent RefreshNavigator()
        End If
    End Sub

    ''' <summary>
    ''' The context menu is suppressed in ListViewOnly mode and when no specification is loaded.
    ''' Command availability is recomputed first, so the menu matches the current selection.
    ''' </summary>
    Private Sub lvwSystems_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwSystems.MouseUp, lvSearchResults.MouseUp
        If _currentMode <> ProjectNavigatorModes.ListViewOnly Then

            If e.Button = Windows.Forms.MouseButtons.Right Then
                If m_objUserSpecification IsNot Nothing Then
                    ListViewUpdateCommandAvilability()
                    CType(biProjectNavigatorRightClick, DevComponents.DotNetBar.PopupItem).Popup(Cursor.Position)
                End If
            End If
        End If
    End Sub

    Private Sub lvSearchResults_ItemSelectionChanged(ByVal sender As Object, ByVal e As ListViewItemSelectionChangedEventArgs) Handles lvSearchResults.ItemSelectionChanged
        ListViewUpdateCommandAvilability()
    End Sub

    ''' <summary>
    ''' Only changes in lvwSystems are handled here. A selection event is raised only when exactly
    ''' one row is selected and carries a LocalNodeTag.
    ''' </summary>
    Private Sub lvwSystems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSystems.SelectedIndexChanged
        Dim tItemInfo As LocalNodeTag = Nothing

        ListViewUpdateCommandAvilability()

        If lvwSystems.SelectedItems.Count = 1 Then
            tItemInfo = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)
        End If

        If tItemInfo IsNot Nothing Then
            ' Work sections and prelims carry a classification item rather than an entity; every
            ' other node type passes its Clause, which may be Nothing.
            If tItemInfo.NodeType = LocalNodeTag.LocalNodeTypes.WorkSection Or tItemInfo.NodeType = LocalNodeTag.LocalNodeTypes.Prelims Then
                RaiseEvent ClassificationItemSelected(tItemInfo.WorkSectionClassificationItem)
            Else
                Dim objEnt As Entity = Nothing

                objEnt = tItemInfo.Clause
                RaiseEvent ClauseSelected(objEnt)
            End If
        End If
    End Sub

#Region " SystemList View "

    ''' <summary>
    ''' Appends the given systems to lvwSystems, skipping any whose EntityID already names a row.
    ''' BeginUpdate/EndUpdate bracket the changes, and the wait cursor is shown while they run.
    ''' </summary>
    Public Sub AddSystemsToSystemListView(systems() As SystemEntity)

        lvwSystems.UseWaitCursor = True
        Cursor.Current = Cursors.WaitCursor
        lvwSystems.BeginUpdate()

        ' The query is deferred, and each Find runs against the current items. ToList therefore
        ' evaluates it before AddRange changes the collection.
        Dim clausesToAdd = From clause In systems _
                           Let foundItems = lvwSystems.Items.Find(clause.EntityID.ToString(), False) _
                           Where Not foundItems.Any() _
                           Select clause

        Dim clauses As List(Of SystemEntity) = clausesToAdd.ToList

        If clauses.Any() Then
            Dim listOfListViewItems As List(Of ListViewItem) = CreateListViewForClauses(clauses, True)

            lvwSystems.Items.AddRange(listOfListViewItems.ToArray())

            ' Scroll to the first system
            Dim scrollToEntity As String = systems.FirstOrDefault.EntityID.ToString()
            ScrollAndHighlightItemInListView(lvwSystems, scrollToEntity)
        End If

        ' Runs over every row, but only rows whose icon column still holds text are changed.
        SetSubItemIcons(lvwSystems)

        lvwSystems.EndUpdate()
        lvwSystems.UseWaitCursor = False
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Runs only in search-results mode, after an entity has been added to the project. YesToAll
    ''' switches to the list view and highlights the entity's row. No switches to the tree view,
    ''' loads the ancestor group nodes and selects the entity's node. Any other answer changes
    ''' nothing.
    ''' </summary>
    Public Sub DisplaySuccessDialogOnAdd(localSpecId As Guid)

        ' The entity is looked up before the mode check, so m_objUserSpecification must be set
        ' even when the method then returns early.
        Dim localSourceEditEntity As Entity = m_objUserSpecification.GetEntityByID(localSpecId)

        If _currentMode <> ProjectNavigatorModes.SearchResults Then Exit Sub
        If localSourceEditEntity Is Nothing Then Exit Sub

        Dim localSourceSystemId As Guid = localSourceEditEntity.EntityID

        Dim userChoice = QUAVOVEXGenericMessageBox.ShowSuccessMessage(localSourceEditEntity.Title, localSourceEditEntity.FormatedNotation)
        If userChoice = QUAVOVEXDialogResult.YesToAll Then
            'Scroll listview
            SwitchNavigationMode(ProjectNavigatorModes.ListView)
            Dim targetListView As ListView = GetActiveListView()
            ScrollAndHighlightItemInListView(targetListView, localSourceSystemId.ToString)
        ElseIf userChoice = QUAVOVEXDialogResult.No Then

            SwitchNavigationMode(ProjectNavigatorModes.TreeView)
            ' The group nodes above the entity must be loaded before FindNodeByName can find the
            ' entity's own node.
            LoadAllGroupsForClause(localSourceEditEntity)
            Dim nodeToHighlight As DevComponents.AdvTree.Node = tvSpec.FindNodeByName(localSourceSystemId.ToString)

            tvSpec.SelectedNode = nodeToHighlight
            nodeToHighlight.EnsureVisible()

        End If
    End Sub

    ''' <summary>
    ''' Selects and scrolls to the row whose Name equals clauseId. A row with that name must exist,
    ''' because the Index is read straight from the Find result.
    ''' </summary>
    Private Sub ScrollAndHighlightItemInListView(lvwTarget As ListView, clauseId As String)
        lvwTarget.BeginUpdate()

        Dim indexToScrollTo = lvwTarget.Items.Find(clauseId, False).FirstOrDefault.Index

        ' Keeps the highlight visible after focus moves away to tvSpec on the next lines.
        lvwTarget.HideSelection = False

        lvwTarget.Items(indexToScrollTo).Selected = True
        lvwTarget.EnsureVisible(indexToScrollTo)
        tvSpec.Select()

        lvwTarget.EndUpdate()
    End Sub

    ''' <summary>
    ''' Loads child nodes for the tree nodes named by the first 2, 5 and 8 characters of the
    ''' notation (i = 2, 5, 8 with Step 3). For example, a 12-character notation causes
    ''' LoadChildNodes to run on the nodes named by Substring(0, 2), Substring(0, 5) and
    ''' Substring(0, 8). Notations of 9 characters or fewer load nothing.
    ''' </summary>
    Private Sub LoadAllGroupsForClause(clause As Entity)
        Dim splGroup As String = clause.Notation
        Dim splLastIndexToProcess As Integer = 9
        If splGroup.Length > splLastIndexToProcess Then
            Dim i As Integer
            For i = 2 To splLastIndexToProcess Step 3
                Dim newGetGroup As String = splGroup.Substring(0, i)
                Dim groupTreeNode As Node = tvSpec.FindNodeByName(newGetGroup)
                LoadChildNodes(groupTreeNode)
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Subitem 5 of each row holds an image key as text. The key is turned into a subitem image
    ''' from the list's SmallImageList, and the text is then cleared, so later calls skip rows that
    ''' have already been converted and only pick up newly added ones.
    ''' </summary>
    Private Sub SetSubItemIcons(lvwTarget As ListView)
        ' Set the icon for listview's subitem
        Dim objGeneralUtils As New Util.GeneralUtils()
        Dim itemEnumerator = lvwTarget.Items.GetEnumerator()

        While (itemEnumerator.MoveNext())
            Dim currentItem As ListViewItem = CType(itemEnumerator.Current, ListViewItem)

            Dim listViewSubItem = currentItem.SubItems(5)
            Dim iconName As String = listViewSubItem.Text

            If Not String.IsNullOrEmpty(iconName) Then
                objGeneralUtils.SetLVSubImages(lvwTarget, currentItem.Index, 5, lvwTarget.SmallImageList.Images.IndexOfKey(iconName), True)
                listViewSubItem.Text = String.Empty
            End If
        End While

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Adds a work-section row for each classification item not yet listed, keyed by
    ''' ClassificationItemID. Schedules get the "PM-CS" image and all other types get "PM-CC". No
    ''' subitem icon pass runs here.
    ''' </summary>
    Public Sub AddClassificationItemsToListView(objClassItms() As ClassificationItem)

        lvwSystems.UseWaitCursor = True
        Cursor.Current = Cursors.WaitCursor
        lvwSystems.BeginUpdate()

        For Each objClassItem As ClassificationItem In objClassItms
            If lvwSystems.Items.Find(objClassItem.ClassificationItemID.ToString, False).Length <= 0 Then
                Dim NewListItem As ListViewItem
                Dim MyTag As LocalNodeTag = LocalNodeTag.CreateWorkSectionTag(Nothing, objClassItem)

                NewListItem = New ListViewItem(objClassItem.Title)
                NewListItem.Name = objClassItem.ClassificationItemID.ToString
                NewListItem.Tag = MyTag

                If objClassItem.Type = ClassificationItem.ClassificationItemType.Schedule Then
                    NewListItem.ImageKey = "PM-CS"
                Else
                    NewListItem.ImageKey = "PM-CC"
                End If

                ' The subitems follow the column positions the other methods use: index 1 is the
                ' suffix that UpdateSystemItemInListView compares, and index 5 is the column
                ' SetSubItemIcons reads as an image key.
                NewListItem.SubItems.Add("-") ' Suffix
                NewListItem.SubItems.Add(objClassItem.CAWSNotation(ClassificationItem.enumCawsLevel.SubGroup)) 'CAWS Notation
                NewListItem.SubItems.Add("-")
                NewListItem.SubItems.Add("-") ' Any files?
                NewListItem.SubItems.Add("QUAVOVEX") ' file path

                lvwSystems.Items.Add(NewListItem)
            End If
        Next

        lvwSystems.EndUpdate()
        ' Update forces an immediate repaint once EndUpdate has released redrawing.
        lvwSystems.Update()

        lvwSystems.UseWaitCursor = False
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Refreshes the first lvwSystems row for the system, and only when its title or displayed
    ''' suffix has changed. A hidden suffix is shown as "-". The modified date in subitem 4 is
    ''' written only when both the date and the user ID are present. The tag's Clause is replaced so
    ''' that later handlers act on the new entity instance.
    ''' </summary>
    Public Sub UpdateSystemItemInListView(objSystem As SystemEntity)

        Dim arrItms() As ListViewItem, objItm As ListViewItem

        arrItms = lvwSystems.Items.Find(objSystem.EntityID.ToString, False)
        If arrItms.Length > 0 Then
            objItm = arrItms(0)

            Dim strTitle As String = objSystem.Title
            Dim strSuffix As String
            If objSystem.ShowSuffix = True Then
                strSuffix = objSystem.DisplaySuffix
            Else
                strSuffix = "-"
            End If
            If objItm.Text <> strTitle OrElse objItm.SubItems(1).Text <> strSuffix Then

                objItm.Text = strTitle
                objItm.SubItems(1).Text = strSuffix

                If objSystem.LastModifiedDate IsNot Nothing AndAlso objSystem.LastModifiedUserID IsNot Nothing Then
                    objItm.SubItems(4).Text = objSystem.LastModifiedDate.ToString
                End If

                CType(objItm.Tag, LocalNodeTag).Clause = objSystem
            End If
        End If

    End Sub

    ''' <summary>
    ''' Collects the IDs and reuses the GUID overload. An empty array does nothing, and removal acts
    ''' on the active list, which in search mode is the search-results list.
    ''' </summary>
    Public Sub RemoveClassificationItemsFromListView(objClassItm() As ClassificationItem)
        Dim objIDs As New List(Of Guid)

        For Each objClassItem As ClassificationItem In objClassItm
            objIDs.Add(objClassItem.ClassificationItemID)
        Next
        If objIDs.Count > 0 Then
            RemoveSystemItemsFromListView(objIDs.ToArray)
        End If
    End Sub

    Public Sub RemoveSystemItemsFromListView(objSystems() As SystemEntity)
        Dim objIDs As New List(Of Guid)

        For Each objSystem As SystemEntity In objSystems
            objIDs.Add(objSystem.EntityID)
        Next
        If objIDs.Count > 0 Then
            RemoveSystemItemsFromListView(objIDs.ToArray)
        End If
    End Sub

    ''' <summary>
    ''' Removes the first row matching each GUID from the active list. IDs with no matching row are
    ''' skipped. The selection is cleared first, and each row's tag is disposed and detached before
    ''' the row is removed, so no row is left referring to a disposed tag.
    ''' </summary>
    Public Sub RemoveSystemItemsFromListView(objGuids() As Guid)
        Dim arrItms() As ListViewItem, objItm As ListViewItem, lvw As ListView, colTag As LocalNodeTag

        Cursor.Current = Cursors.WaitCursor

        lvw = GetActiveListView()

        lvw.UseWaitCursor = True
        lvw.BeginUpdate()

        lvw.SelectedItems.Clear()
        For Each guiSystemItem As Guid In objGuids
            arrItms = lvw.Items.Find(guiSystemItem.ToString, False)
            If arrItms.Length > 0 Then
                objItm = arrItms(0)
                colTag = TryCast(objItm.Tag, LocalNodeTag)
                If colTag IsNot Nothing Then
                    colTag.Dispose()
                    colTag = Nothing
                End If
                objItm.Tag = Nothing
                objItm.Remove()
            End If
        Next
        lvw.EndUpdate()
        lvw.UseWaitCursor = False
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Raises the removal event that matches the selected node type: systems pass their Clause as a
    ''' SystemEntity, and groups, subgroups, work sections and prelims pass their own classification
    ''' item. Any other node type raises nothing. Anything other than exactly one selected row
    ''' throws.
    ''' </summary>
    Private Sub ListViewProjectRemoveFromMyProject(lvwTarget As ListView)

        If lvwTarget.SelectedItems.Count = 1 Then
            Dim tItemInfo As LocalNodeTag = TryCast(lvwTarget.SelectedItems(0).Tag, LocalNodeTag)
            If tItemInfo IsNot Nothing Then
                If tItemInfo.NodeType = LocalNodeTag.LocalNodeTypes.System Then
                    RaiseEvent RemoveSystem(CType(tItemInfo.Clause, SystemEntity))
                ElseIf tItemInfo.NodeType = LocalNodeTag.LocalNodeTypes.Group Then
                    RaiseEvent RemoveClassificationItem(tItemInfo.GroupClassificationItem)
                ElseIf tItemInfo.NodeType = LocalNodeTag.LocalNodeTypes.SubGroup Then
                    RaiseEvent RemoveClassificationItem(tItemInfo.SubGroupClassificationItem)
                ElseIf tItemInfo.NodeType = LocalNodeTag.LocalNodeTypes.WorkSection Or tItemInfo.NodeType = LocalNodeTag.LocalNodeTypes.Prelims Then
                    RaiseEvent RemoveClassificationItem(tItemInfo.WorkSectionClassificationItem)
                End If
            End If
        Else
            Throw New Exception("Job Contents multi select error")
        End If

        ListViewUpdateCommandAvilability()
    End Sub

    ''' <summary>
    ''' Turns label editing on only for this one BeginEdit. lvwSystems_AfterLabelEdit turns it off
    ''' again, so renaming is reachable only through this command.
    ''' </summary>
    Private Sub ListViewProjectEditTitle(sender As Object, e As EventArgs)
        If lvwSystems.SelectedItems.Count = 1 Then
            lvwSystems.LabelEdit = True
            lvwSystems.SelectedItems(0).BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' Raises DuplicateSystemEntity with False for the single selected row. The Clause is cast to
    ''' SystemEntity, so the row must be a system.
    ''' </summary>
    Private Sub ListViewProjectDuplicateSystem(lvwTarget As ListView)
        If lvwTarget.SelectedItems.Count = 1 Then
            Dim tItemInfo As LocalNodeTag = TryCast(lvwTarget.SelectedItems(0).Tag, LocalNodeTag)
            If tItemInfo IsNot Nothing Then
                RaiseEvent DuplicateSystemEntity(CType(tItemInfo.Clause, SystemEntity), False)
            End If
        End If

        ListViewUpdateCommandAvilability()
    End Sub

    ''' <summary>
    ''' Differs from ListViewProjectDuplicateSystem only in passing True as the second event
    ''' argument.
    ''' </summary>
    Private Sub ListViewProjectDuplicateSystemNTimes(lvwTarget As ListView)
        If lvwTarget.SelectedItems.Count = 1 Then
            Dim tItemInfo As LocalNodeTag = TryCast(lvwTarget.SelectedItems(0).Tag, LocalNodeTag)
            If tItemInfo IsNot Nothing Then
                RaiseEvent DuplicateSystemEntity(CType(tItemInfo.Clause, SystemEntity), True)
            End If
        End If
        ListViewUpdateCommandAvilability()
    End Sub

    ''' <summary>
    ''' Resets every navigator and ribbon command to a baseline of mostly disabled and hidden, then
    ''' enables the commands that suit the single selected row. A multiple selection or an untagged
    ''' row takes the same branch as an empty selection. Nothing is changed while publishing.
    ''' </summary>
    Private Sub ListViewUpdateCommandAvilability()
        Dim objLocalNodeTag As LocalNodeTag = Nothing
        Dim blAllowAddToOffice = False

        'If we are publishing, then just return and don't do anything else
        If m_boolIsPublishing Then
            Exit Sub
        End If

        Dim lv As ListView = GetActiveListView()

        If lv.SelectedItems.Count = 1 Then
            objLocalNodeTag = TryCast(lv.SelectedItems(0).Tag, LocalNodeTag)
            ' An image key containing "-OM" blocks the add to office master command for the
            ' selected row.
            blAllowAddToOffice = lv.SelectedItems(0).ImageKey.Contains("-OM")
        End If

        ProjectRefreshCommand.Enabled = True
        ProjectExpandCurrentNodeCommand.Enabled = False
        ProjectExpandAllNodesCommand.Enabled = False
        ProjectCollapseCurrentNodeCommand.Enabled = False
        ProjectCollapseAllNodesCommand.Enabled = False
        ProjectCreateRevisionLabelCommand.Enabled = True
        ProjectViewRevisionHistoryCommand.Enabled = True
        ProjectRemoveFromMyProjectCommand.Enabled = False
        ProjectDuplicateSystemCommand.Enabled = False
        ProjectDuplicateSystemNTimesCommand.Enabled = False
        ProjectAddToOfficeMasterCommand.Enabled = False
        ProjectViewScopeCommand.Enabled = False
        ProjectEditWorkSectionCommand.Enabled = False
        ProjectNewSystemCommand.Enabled = False
        ProjectEditSystemCommand.Enabled = False
        ProjectEditAsScheduleCommand.Enabled = False
        ProjectViewSystemCommand.Enabled = False
        ProjectViewWorksectionCommand.Enabled = False
        ProjectViewRevisionHistoryRibbonCommand.Enabled = False
        ProjectViewAsCommand.Enabled = True

        SetViewAsVisibilityCommand()

        RibbonDuplicateSystemCommand.Enabled = False
        RibbonNewSystemCommand.Enabled = False
        RibbonVisualiseSystemCommand.Enabled = False

        ProjectCreateRevisionLabelCommand.Visible = False
        ProjectViewRevisionHistoryCommand.Visible = False
        ProjectVisualiseSystemCommand.Visible = False
        ProjectRemoveFromMyProjectCommand.Visible = False
        ProjectDuplicateSystemCommand.Visible = False
        ProjectDuplicateSystemNTimesCommand.Visible = False
        ProjectAddToOfficeMasterCommand.Visible = False
        ProjectViewScopeCommand.Visible = False
        ProjectEditWorkSectionCommand.Visible = False
        ProjectNewSystemCommand.Visible = False
        ProjectEditSystemCommand.Visible = False
        ProjectEditAsScheduleCommand.Visible = False
        ProjectViewSystemCommand.Visible = False
        ProjectViewWorksectionCommand.Visible = False
        ProjectEditAsScheduleCommand.Visible = False
        EditClauseCommand.Visible = False

        RibbonDeleteClauseCommand.Enabled = False
        RibbonDeleteKeywordCommand.Enabled = False
        RibbonDeleteSystemCommand.Enabled = False
        RibbonDeleteGroupCommand.Enabled = False

        If objLocalNodeTag IsNot Nothing Then
            ' In read-only mode, or when the licence lacks the node's service level, only the view
            ' commands for work sections (when editable) and systems are offered.
            If m_objLicenceInfo.ReadOnlyMode Or Not NorleZo.ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objLocalNodeTag.ServiceLevel, True) Then


                Select Case objLocalNodeTag.NodeType
                    Case LocalNodeTag.LocalNodeTypes.WorkSection
                        If objLocalNodeTag.WorksectionCanBeEdited = True Then
                            ProjectViewWorksectionCommand.Visible = True
                            ProjectViewWorksectionCommand.Enabled = True
                        End If
                    Case LocalNodeTag.LocalNodeTypes.System
                        ProjectViewSystemCommand.Visible = True
                        ProjectViewSystemCommand.Enabled = True
                End Select

            Else
                Select Case objLocalNodeTag.NodeType
                    ' Heading and Specification rows keep the baseline state.
                    Case LocalNodeTag.LocalNodeTypes.Heading
                        'Do Nothing
                    Case LocalNodeTag.LocalNodeTypes.Specification
                        'Do Nothing
                    Case LocalNodeTag.LocalNodeTypes.System
                        ProjectRemoveFromMyProjectCommand.Enabled = True
                        ' The office master command needs both a row without the "-OM" key and the
                        ' shared permission manager's consent. Otherwise it is also hidden.
                        If (blAllowAddToOffice = False) And NorleZo.PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                            ProjectAddToOfficeMasterCommand.Enabled = True
                            ProjectAddToOfficeMasterCommand.Visible = True
                        Else
                            ProjectAddToOfficeMasterCommand.Enabled = False
                            ProjectAddToOfficeMasterCommand.Visible = False
                        End If

                        ProjectDuplicateSystemCommand.Enabled = True
                        ProjectDuplicateSystemNTimesCommand.Enabled = True
                        ProjectVisualiseSystemCommand.Enabled = True
                        ProjectEditSystemCommand.Enabled = True
                        ProjectEditAsScheduleCommand.Enabled = False
                        ProjectCreateRevisionLabelCommand.Enabled = True
                        ProjectViewRevisionHistoryCommand.Enabled = True
                        ProjectNewSystemCommand.Enabled = True
                        ProjectViewRevisionHistoryRibbonCommand.Enabled = True

                        RibbonVisualiseSystemCommand.Enabled = True
                        RibbonNewSystemCommand.Enabled = True
                        RibbonDuplicateSystemCommand.Enabled = True
                        RibbonNewSystemCommand.Enabled = True
                        RibbonVisualiseSystemCommand.Enabled = True

                        ProjectRemoveFromMyProjectCommand.Visible = True
                        ProjectDuplicateSystemCommand.Visible = True
                        ProjectDuplicateSystemNTimesCommand.Visible = True
                        ProjectEditSystemCommand.Visible = True
                        ProjectEditAsScheduleCommand.Visible = False
                        ProjectVisualiseSystemCommand.Visible = True
                        ProjectCreateRevisionLabelCommand.Visible = True
                        ProjectViewRevisionHistoryCommand.Visible = True
                        ProjectNewSystemCommand.Visible = True
                        RibbonDeleteSystemCommand.Visible = True
                        RibbonDeleteSystemCommand.Enabled = True

                    Case LocalNodeTag.LocalNodeTypes.WorkSection, LocalNodeTag.LocalNodeTypes.Prelims
                        ProjectRemoveFromMyProjectCommand.Enabled = True
                        ProjectCreateRevisionLabelCommand.Enabled = True

                        ProjectRemoveFromMyProjectCommand.Visible = True
                        ProjectCreateRevisionLabelCommand.Visible = True
                        ProjectViewRevisionHistoryRibbonCommand.Enabled = True
                        RibbonDeleteGroupCommand.Enabled = True

                        If objLocalNodeTag.WorksectionCanBeEdited = True Then
                            ProjectEditWorkSectionCommand.Enabled = True
                            ProjectEditWorkSectionCommand.Visible = True
                            ProjectViewRevisionHistoryCommand.Enabled = True
                            ProjectViewRevisionHistoryCommand.Visible = True
                            ProjectViewRevisionHistoryRibbonCommand.Enabled = True
                        End If
                    Case LocalNodeTag.LocalNodeTypes.Scope
                        ProjectViewScopeCommand.Enabled = True
                        ProjectViewScopeCommand.Visible = True


                    Case LocalNodeTag.LocalNodeTypes.Clause
                        ' The edit clause command shows the same image as the clause's icon,
                        ' looked up by its image key in ilQUAVOVEX.
                        Dim retval As String = GetImageKey(objLocalNodeTag.Clause)
                        Dim img As Image = GetSelectedItemImage(retval)
                        EditClauseCommand.Image = img

                        ProjectEditAsScheduleCommand.Visible = False
                        EditClauseCommand.Visible = True
                        EditClauseCommand.Enabled = True
                        ' Clause rows have no child nodes, so the expand and collapse menu items
                        ' are hidden.
                        biProjectNavigatorExpandAllNodes.Visible = False
                        biProjectNavigatorCollapseAllNodes.Visible = False
                        biProjectNavigatorCollapseThisNode.Visible = False
                        biProjectNavigatorExpandThisNode.Visible = False
                        RibbonDeleteClauseCommand.Enabled = True

                        ' For clauses the office master command is always visible but enabled only
                        ' under the same "-OM" and permission test used for systems.
                        ProjectAddToOfficeMasterCommand.Visible = True
                        If (blAllowAddToOffice = False) And NorleZo.PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                            ProjectAddToOfficeMasterCommand.Enabled = True
                        End If
                End Select
            End If
        Else
            ' Nothing selected so all we want to do if he wants - view as.
            If m_objUserSpecification IsNot Nothing Then
                ' With no usable selection and a writable specification, only revision and
                ' new-system commands are offered besides View As.
                SetViewAsVisibilityCommand()
                If m_objLicenceInfo.ReadOnlyMode = False Then
                    ProjectViewRevisionHistoryCommand.Enabled = True
                    ProjectViewRevisionHistoryCommand.Visible = True
                    ProjectViewRevisionHistoryRibbonCommand.Enabled = True
                    ProjectCreateRevisionLabelCommand.Enabled = True
                    ProjectCreateRevisionLabelCommand.Visible = True
                    ProjectNewSystemCommand.Enabled = True
                    ProjectNewSystemCommand.Visible = True
                    RibbonNewSystemCommand.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' In search-results mode, View As is swapped for the two return-to-view commands; every other
    ''' mode shows View As and hides them.
    ''' </summary>
    Private Sub SetViewAsVisibilityCommand()
        If NavigatorMode = ProjectNavigatorModes.SearchResults Then
            ProjectViewAsCommand.Visible = False
            NavigatorReturnToListViewCommand.Visible = True
            NavigatorReturnToTreeViewCommand.Visible = True
        Else
            ProjectViewAsCommand.Visible = True
            NavigatorReturnToListViewCommand.Visible = False
            NavigatorReturnToTreeViewCommand.Visible = False
        End If
    End Sub

    Private Function GetSelectedItemImage(imageKey As String) As Image
        Dim index As Integer = ilQUAVOVEX.Images.IndexOfKey(imageKey)
        ' The key must exist in ilQUAVOVEX, because IndexOfKey returns -1 for a missing key.
        Return ilQUAVOVEX.Images(index)
    End Function


#End Region

#Region "Implement Interface "
    ''' <summary>
    ''' The navigator has no bold action, so this interface member always returns Nothing.
    ''' </summary>
    Public ReadOnly Property BoldCommand As DevComponents.DotNetBar.Command Implements UI.IEditorToolbar.BoldCommand
        Get
            Return Nothing
        End Get
    End Property

#End Region

End Class
