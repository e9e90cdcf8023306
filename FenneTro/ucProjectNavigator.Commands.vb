' Connects the navigator's DotNetBar commands to handlers that either act on the tree view
' (tvSpec) or the active list view, depending on the current navigator mode, or raise an event for
' the host to handle. UpdateNavigatorMode switches between tree, list and search-results display
' by hiding every view, rebuilding the chosen one and saving the choice. DoRefreshNavigator
' rebuilds the navigator and then re-expands the tree nodes that were open before. The icon
' refresh routines re-read entities from m_objUserSpecification and add an office master marker to
' image keys. DisposeCommands dereferences every command field, so it must run only once, while
' all of them are still assigned.
Imports System.Threading
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports ElteNex
Imports ElteNex.UI
Imports DorvaBex


Partial Public Class ucProjectNavigator
    Inherits UserControl
    Implements IEditorToolbar

#Region "Commands - declarations and procedures"

    ' declare commands
    Public WithEvents RibbonDeleteSystemCommand As DevComponents.DotNetBar.Command
    ''' <summary>
    ''' DisposeCommands detaches all four ribbon delete commands from ProjectRemoveFromMyProject, so
    ''' system, clause, keyword and group deletion share one handler that branches on the navigator
    ''' mode.
    ''' </summary>
    Public WithEvents RibbonDeleteClauseCommand As DevComponents.DotNetBar.Command
    Public WithEvents RibbonDeleteKeywordCommand As DevComponents.DotNetBar.Command
    Public WithEvents RibbonDeleteGroupCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' Private commands; several share a handler with another command, for example
    ''' ProjectViewSystemCommand and ProjectEditSystemCommand both route to ProjectEditSystem.
    ''' </summary>
    Private WithEvents ProjectRefreshCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectViewAsCommand As DevComponents.DotNetBar.Command
    Private WithEvents NavigatorReturnToListViewCommand As DevComponents.DotNetBar.Command
    Private WithEvents NavigatorReturnToTreeViewCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectCreateRevisionLabelCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectViewRevisionHistoryCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectRemoveFromMyProjectCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectExpandCurrentNodeCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectExpandAllNodesCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectCollapseCurrentNodeCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectCollapseAllNodesCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectDuplicateSystemCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectDuplicateSystemNTimesCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectAddToOfficeMasterCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectViewScopeCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectEditSystemCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectEditAsScheduleCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectEditWorkSectionCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectVisualiseSystemCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' Public, so code outside the class can reach them; ProjectViewRevisionHistoryRibbonCommand
    ''' shares ProjectViewRevisionHistory with the private ProjectViewRevisionHistoryCommand.
    ''' </summary>
    Public WithEvents ProjectViewModeTreeViewCommand As DevComponents.DotNetBar.Command
    Public WithEvents ProjectViewModeListViewCommand As DevComponents.DotNetBar.Command
    Public WithEvents ProjectViewRevisionHistoryRibbonCommand As DevComponents.DotNetBar.Command

    Private WithEvents ProjectNewSystemCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectRemoveFromScheduleCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectCreateNewScheduleCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectViewSystemCommand As DevComponents.DotNetBar.Command
    Private WithEvents ProjectViewWorksectionCommand As DevComponents.DotNetBar.Command
    Public WithEvents RibbonVisualiseSystemCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' RibbonScheduleClauseCommand and RibbonUnScheduleClauseCommand route to
    ''' ProjectCreateNewSchedule and ProjectRemoveFromSchedule, the same handlers as the private
    ''' schedule commands.
    ''' </summary>
    Public WithEvents RibbonNewSystemCommand As DevComponents.DotNetBar.Command
    Public WithEvents RibbonDuplicateSystemCommand As DevComponents.DotNetBar.Command
    Private WithEvents RibbonDuplicateSystemNTimesCommand As DevComponents.DotNetBar.Command
    Public WithEvents RibbonScheduleClauseCommand As DevComponents.DotNetBar.Command
    Public WithEvents RibbonUnScheduleClauseCommand As DevComponents.DotNetBar.Command


    ''' <summary>
    ''' Each block detaches the Executed handler, disposes the command, then clears the field;
    ''' setting a WithEvents field to Nothing also unhooks any Handles-clause handlers. A field that
    ''' is already Nothing throws at RemoveHandler, so a second call fails. Each RemoveHandler
    ''' target must be the same method that was attached, or the detach silently does nothing.
    ''' </summary>
    Private Sub DisposeCommands()

        ' loop through all commands, removing their handlers,
        ' and disposing of the command. Then set the command object to Nothing
        RemoveHandler RibbonDeleteSystemCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteSystemCommand.Dispose()
        RibbonDeleteSystemCommand = Nothing

        RemoveHandler RibbonDeleteClauseCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteClauseCommand.Dispose()
        RibbonDeleteClauseCommand = Nothing

        RemoveHandler RibbonDeleteKeywordCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteKeywordCommand.Dispose()
        RibbonDeleteKeywordCommand = Nothing

        RemoveHandler RibbonDeleteGroupCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteGroupCommand.Dispose()
        RibbonDeleteGroupCommand = Nothing


        RemoveHandler ProjectRefreshCommand.Executed, AddressOf ProjectRefresh
        ProjectRefreshCommand.Dispose()
        ProjectRefreshCommand = Nothing

        RemoveHandler ProjectViewAsCommand.Executed, AddressOf ProjectViewAs
        ProjectViewAsCommand.Dispose()
        ProjectViewAsCommand = Nothing

        RemoveHandler NavigatorReturnToListViewCommand.Executed, AddressOf SetToListView
        NavigatorReturnToListViewCommand.Dispose()
        NavigatorReturnToListViewCommand = Nothing

        RemoveHandler NavigatorReturnToTreeViewCommand.Executed, AddressOf SetToTreeView
        NavigatorReturnToTreeViewCommand.Dispose()
        NavigatorReturnToTreeViewCommand = Nothing

        RemoveHandler ProjectCreateRevisionLabelCommand.Executed, AddressOf DoCreateRevisionLabel
        ProjectCreateRevisionLabelCommand.Dispose()
        ProjectCreateRevisionLabelCommand = Nothing

        RemoveHandler ProjectViewRevisionHistoryCommand.Executed, AddressOf ProjectViewRevisionHistory
        ProjectViewRevisionHistoryCommand.Dispose()
        ProjectViewRevisionHistoryCommand = Nothing

        RemoveHandler ProjectRemoveFromMyProjectCommand.Executed, AddressOf ProjectRemoveFromMyProject
        ProjectRemoveFromMyProjectCommand.Dispose()
        ProjectRemoveFromMyProjectCommand = Nothing

        RemoveHandler ProjectExpandCurrentNodeCommand.Executed, AddressOf TreeViewProjectExpandCurrentNode
        ProjectExpandCurrentNodeCommand.Dispose()
        ProjectExpandCurrentNodeCommand = Nothing

        RemoveHandler ProjectExpandAllNodesCommand.Executed, AddressOf TreeViewProjectExpandAllNodes
        ProjectExpandAllNodesCommand.Dispose()
        ProjectExpandAllNodesCommand = Nothing

        RemoveHandler ProjectCollapseCurrentNodeCommand.Executed, AddressOf TreeViewProjectCollapseCurrentNode
        ProjectCollapseCurrentNodeCommand.Dispose()
        ProjectCollapseCurrentNodeCommand = Nothing

        RemoveHandler EditClauseCommand.Executed, AddressOf EditClause
        EditClauseCommand.Dispose()
        EditClauseCommand = Nothing

        RemoveHandler ProjectCollapseAllNodesCommand.Executed, AddressOf TreeViewProjectCollapseAllNodes
        ProjectCollapseAllNodesCommand.Dispose()
        ProjectCollapseAllNodesCommand = Nothing

        RemoveHandler ProjectDuplicateSystemCommand.Executed, AddressOf ProjectDuplicateSystem
        ProjectDuplicateSystemCommand.Dispose()
        ProjectDuplicateSystemCommand = Nothing

        RemoveHandler ProjectDuplicateSystemNTimesCommand.Executed, AddressOf ProjectDuplicateSystemNTimes
        ProjectDuplicateSystemNTimesCommand.Dispose()
        ProjectDuplicateSystemNTimesCommand = Nothing

        RemoveHandler ProjectAddToOfficeMasterCommand.Executed, AddressOf ProjectAddToOfficeMasters
        ProjectAddToOfficeMasterCommand.Dispose()
        ProjectAddToOfficeMasterCommand = Nothing

        RemoveHandler ProjectViewScopeCommand.Executed, AddressOf ProjectViewScope
        ProjectViewScopeCommand.Dispose()
        ProjectViewScopeCommand = Nothing

        RemoveHandler ProjectEditSystemCommand.Executed, AddressOf ProjectEditSystem
        ProjectEditSystemCommand.Dispose()
        ProjectEditSystemCommand = Nothing

        RemoveHandler ProjectEditAsScheduleCommand.Executed, AddressOf ProjectEditAsSchedule
        ProjectEditAsScheduleCommand.Dispose()
        ProjectEditAsScheduleCommand = Nothing

        RemoveHandler ProjectEditWorkSectionCommand.Executed, AddressOf ProjectEditWorkSection
        ProjectEditWorkSectionCommand.Dispose()
        ProjectEditWorkSectionCommand = Nothing

        RemoveHandler ProjectVisualiseSystemCommand.Executed, AddressOf ProjectVisualiseSystem
        ProjectVisualiseSystemCommand.Dispose()
        ProjectVisualiseSystemCommand = Nothing

        RemoveHandler ProjectViewModeTreeViewCommand.Executed, AddressOf ProjectViewModeTreeView
        ProjectViewModeTreeViewCommand.Dispose()
        ProjectViewModeTreeViewCommand = Nothing

        RemoveHandler ProjectViewModeListViewCommand.Executed, AddressOf ProjectViewModeListView
        ProjectViewModeListViewCommand.Dispose()
        ProjectViewModeListViewCommand = Nothing

        RemoveHandler ProjectViewRevisionHistoryRibbonCommand.Executed, AddressOf ProjectViewRevisionHistory
        ProjectViewRevisionHistoryRibbonCommand.Dispose()
        ProjectViewRevisionHistoryRibbonCommand = Nothing

        RemoveHandler ProjectNewSystemCommand.Executed, AddressOf ProjectNewSystem
        ProjectNewSystemCommand.Dispose()
        ProjectNewSystemCommand = Nothing

        RemoveHandler ProjectRemoveFromScheduleCommand.Executed, AddressOf ProjectRemoveFromSchedule
        ProjectRemoveFromScheduleCommand.Dispose()
        ProjectRemoveFromScheduleCommand = Nothing

        RemoveHandler ProjectCreateNewScheduleCommand.Executed, AddressOf ProjectCreateNewSchedule
        ProjectCreateNewScheduleCommand.Dispose()
        ProjectCreateNewScheduleCommand = Nothing

        ' Viewing and editing a system both go through ProjectEditSystem, so they open the same
        ' editor; the worksection view command below likewise reuses ProjectEditWorkSection.
        RemoveHandler ProjectViewSystemCommand.Executed, AddressOf ProjectEditSystem
        ProjectViewSystemCommand.Dispose()
        ProjectViewSystemCommand = Nothing

        RemoveHandler ProjectViewWorksectionCommand.Executed, AddressOf ProjectEditWorkSection
        ProjectViewWorksectionCommand.Dispose()
        ProjectViewWorksectionCommand = Nothing

        RemoveHandler RibbonVisualiseSystemCommand.Executed, AddressOf ProjectVisualiseSystem
        RibbonVisualiseSystemCommand.Dispose()
        RibbonVisualiseSystemCommand = Nothing

        RemoveHandler RibbonNewSystemCommand.Executed, AddressOf ProjectNewSystem
        RibbonNewSystemCommand.Dispose()
        RibbonNewSystemCommand = Nothing

        RemoveHandler RibbonDuplicateSystemCommand.Executed, AddressOf ProjectDuplicateSystem
        RibbonDuplicateSystemCommand.Dispose()
        RibbonDuplicateSystemCommand = Nothing

        RemoveHandler RibbonDuplicateSystemNTimesCommand.Executed, AddressOf ProjectDuplicateSystemNTimes
        RibbonDuplicateSystemNTimesCommand.Dispose()
        RibbonDuplicateSystemNTimesCommand = Nothing

        RemoveHandler RibbonScheduleClauseCommand.Executed, AddressOf ProjectCreateNewSchedule
        RibbonScheduleClauseCommand.Dispose()
        RibbonScheduleClauseCommand = Nothing

        RemoveHandler RibbonUnScheduleClauseCommand.Executed, AddressOf ProjectRemoveFromSchedule
        RibbonUnScheduleClauseCommand.Dispose()
        RibbonUnScheduleClauseCommand = Nothing

    End Sub


    ''' <summary>
    ''' Handlers for the return commands, which UpdateNavigatorMode makes visible only in search
    ''' results mode.
    ''' </summary>
    Private Sub SetToTreeView(ByVal sender As Object, ByVal e As EventArgs)
        SwitchNavigationMode(ProjectNavigatorModes.TreeView)
    End Sub

    Private Sub SetToListView(ByVal sender As Object, ByVal e As EventArgs)
        SwitchNavigationMode(ProjectNavigatorModes.ListView)
    End Sub


    ''' <summary>
    ''' Refreshing is left to whoever listens to RefreshNavigator; nothing is rebuilt here.
    ''' </summary>
    Private Sub ProjectRefresh(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent RefreshNavigator()
    End Sub

    ''' <summary>
    ''' Toggles between the two browsing modes, so TreeView becomes ListView and ListView becomes
    ''' TreeView. UpdateNavigatorMode hides ProjectViewAsCommand in search results mode, so normally
    ''' only those two modes reach this handler.
    ''' </summary>
    Private Sub ProjectViewAs(ByVal sender As Object, ByVal e As EventArgs)

        Const CS_METHOD As String = "ProjectViewAs()"

        Dim enmNewMode As ProjectNavigatorModes
        Select Case NavigatorMode
            Case ProjectNavigatorModes.TreeView
                enmNewMode = ProjectNavigatorModes.ListView
            Case ProjectNavigatorModes.ListView
                enmNewMode = ProjectNavigatorModes.TreeView
            Case Else
        End Select
        SwitchNavigationMode(enmNewMode)

    End Sub


    Private Async Function SwitchToSearchNavigation(ctx As CancellationToken) As Task

        Const CS_METHOD As String = "ucProjectNavigator.SwitchToSearchNavigation()"

    End Function


    ''' <summary>
    ''' Shows the requested mode. It saves the choice, hides every view and the return commands,
    ''' shows the progress panel, paints that state, then rebuilds and reveals only the chosen view.
    ''' The wait cursor and progress panel are reset at the end.
    ''' </summary>
    Private Sub UpdateNavigatorMode(ByVal enmViewMode As ProjectNavigatorModes)

        Const CS_METHOD As String = "ucProjectNavigator.UpdateNavigatorMode()"


        ' Save the view for next time
        If enmViewMode <> ProjectNavigatorModes.SearchResults Then
            ' Search results are never saved as the default view, so only tree or list mode can be
            ' stored for the next session.
            Settings.DisplaySettings.DefaultViewType = CInt(enmViewMode)
        End If

        ' make all hidden
        lvwSystems.Visible = False
        lvSearchResults.Visible = False
        tvSpec.Visible = False
        ' The return commands stay hidden unless the SearchResults branch below shows them again.
        NavigatorReturnToListViewCommand.Visible = False
        NavigatorReturnToTreeViewCommand.Visible = False
        ProjectViewAsCommand.Visible = True
        pnlProgress.Visible = True

        ' refresh so that when the treeview populates it doesn't show briefly
        Refresh()

        ' Set after the repaint so the wait cursor covers the rebuild, which may be slow for a
        ' large tree.
        Cursor.Current = Cursors.WaitCursor

        Select Case enmViewMode
            Case ProjectNavigatorModes.TreeView

                ' resets the orriginal wording from DoMultiSelect.
                NavigatorMode = ProjectNavigatorModes.TreeView

                ' The toggle button shows the mode it would switch to, so in tree mode it carries
                ' the list icon and the text "View as list".
                biProjectNavigatorViewAs.Image = My.Resources.List_View_16x16
                biProjectNavigatorViewAs.Text = "View as list"


                ' The tree is rebuilt while still hidden and only then made visible.
                InitialiseProjectTreeView(True)
                tvSpec.Visible = True
                tvSpec.Focus()


            Case ProjectNavigatorModes.ListView

                ' resets the orriginal wording from DoMultiSelect.
                NavigatorMode = ProjectNavigatorModes.ListView

                biProjectNavigatorViewAs.Image = My.Resources.Tree_View_16x16
                biProjectNavigatorViewAs.Text = "View as tree"

                InitialiseListView()
                lvwSystems.Visible = True
                lvwSystems.Focus()


            ' lvSearchResults is not rebuilt here; this branch shows whatever results it already
            ' holds and offers both return commands.
            Case ProjectNavigatorModes.SearchResults
                ' sets that we are in MFM so buttons work on the ribon
                NavigatorMode = ProjectNavigatorModes.SearchResults

                ' set the buttons to show, and enable
                NavigatorReturnToListViewCommand.Visible = True
                NavigatorReturnToTreeViewCommand.Visible = True
                NavigatorReturnToListViewCommand.Enabled = True
                NavigatorReturnToTreeViewCommand.Enabled = True
                ' The view-as toggle is hidden because it only switches between tree and list.
                ProjectViewAsCommand.Visible = False

                'We need this to make the lvSearchResults completely visible
                lvSearchResults.Visible = True

        End Select

        ' Logs the mode after the switch, for example "Switch job contents to ListView". If no
        ' case matched, NavigatorMode is unchanged and the previous mode's name is logged.
        JalriVik.Insights.Client.Telemetry.AddEvent(String.Format("Switch job contents to {0}", System.Enum.GetName(GetType(ProjectNavigatorModes), NavigatorMode)), Nothing, Nothing)
        pnlProgress.Visible = False
        Cursor.Current = Cursors.Default

    End Sub


    ' Refreshes the NAVIGATOR only
    Public Sub DoRefreshNavigator()

        ' get a list of nodes that are expanded
        Dim arrExpandedNodes As New List(Of String)
        ' Walks the tree by flat index from 0 until GetNodeByFlatIndex returns Nothing, saving the
        ' names of expanded nodes in flat order. The re-expansion below depends on that order
        ' placing each parent before its children.
        Dim bMoreNodes As Boolean = True
        Dim intFlatIndex As Integer = 0
        Dim objFlatNode As Node

        Do While bMoreNodes
            objFlatNode = tvSpec.GetNodeByFlatIndex(intFlatIndex)
            If Not objFlatNode Is Nothing Then
                If objFlatNode.Expanded Then
                    arrExpandedNodes.Add(objFlatNode.Name)
                End If
                intFlatIndex += 1
            Else
                bMoreNodes = False
            End If
        Loop

        ' Painting stays suspended through the rebuild and the re-expansion, until it is turned
        ' back on at the end.
        tvSpec.SuspendPaint = True

        ' Any mode other than TreeView, search results included, rebuilds the list view. The saved
        ' expansion is still re-applied to tvSpec.
        If _currentMode = ProjectNavigatorModes.TreeView Then
            InitialiseProjectTreeView(True)
        Else
            InitialiseListView()
        End If

        ' reexpand last nodes that were expanded.
        Dim sparentID As String = String.Empty

        ' Each saved name is searched through the whole tree. A unique match is expanded and
        ' becomes the expected parent. When several nodes share the name, only the one whose
        ' parent matches the last expanded node is expanded. For example, with saved names A then
        ' B, where B sits under both A and C, A is expanded, then only the B under A. A name with
        ' no match leaves the expected parent unchanged.
        For Each snodeID As String In arrExpandedNodes
            Dim arrNodes() As DevComponents.AdvTree.Node = tvSpec.Nodes.Find(snodeID, True)
            If arrNodes.Count = 1 Then
                arrNodes(0).Expand()
                sparentID = arrNodes(0).Name
            Else
                For Each node As DevComponents.AdvTree.Node In arrNodes
                    If node.Parent IsNot Nothing AndAlso node.Parent.Name = sparentID Then
                        node.Expand()
                        sparentID = node.Name
                    End If
                Next
            End If
        Next

        tvSpec.SuspendPaint = False

    End Sub

    ''' <summary>
    ''' Each entity is refreshed through UpdateEntity. System entities are also refreshed in the
    ''' list view, which requires every System-typed entity to be a SystemEntity instance, or the
    ''' CType throws.
    ''' </summary>
    Public Sub DoRefreshNavigatorNodeTitles(entities As List(Of Entity))
        For Each clauseEntity As Entity In entities
            UpdateEntity(clauseEntity)
            If clauseEntity.Type = Entity.enumEntityType.System Then
                UpdateSystemItemInListView(CType(clauseEntity, SystemEntity))

            End If
        Next
    End Sub

    ''' <summary>
    ''' Re-marks office master icons across the whole tree and every item in lvwSystems.
    ''' </summary>
    Public Sub DoRefreshNavigatorIcons()
        RefreshTreeViewIcons()
        ListViewRefreshOMIcons()
    End Sub

    ''' <summary>
    ''' The tree is re-marked in full, while in the list only the item for entityId is updated,
    ''' including its source sub-item.
    ''' </summary>
    Public Sub DoRefreshSpecificNavigatorIcons(entityId As Guid)
        RefreshTreeViewIcons()
        ListViewRefreshIcons(entityId)
    End Sub

    ''' <summary>
    ''' Does nothing when no user specification is loaded, because TreeViewRefreshOMIcons looks
    ''' entities up in it. Only top-level nodes are visited here; the recursion handles their
    ''' descendants.
    ''' </summary>
    Private Sub RefreshTreeViewIcons()
        If m_objUserSpecification IsNot Nothing Then
            For Each node As DevComponents.AdvTree.Node In tvSpec.Nodes
                TreeViewRefreshOMIcons(node)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Heading nodes and nodes without a Clause are never marked, but their children are still
    ''' visited. A node whose Tag is not a LocalNodeTag is skipped together with its whole subtree.
    ''' The tag's Clause is replaced with the project's current entity when one is found, so the
    ''' OfficeMasterID check sees the latest value.
    ''' </summary>
    Private Sub TreeViewRefreshOMIcons(tvParentNode As DevComponents.AdvTree.Node)
        If tvParentNode IsNot Nothing Then
            Dim nodeTag As LocalNodeTag = TryCast(tvParentNode.Tag, LocalNodeTag)
            If nodeTag IsNot Nothing Then
                Dim updateIcon As Boolean = False

                If nodeTag.NodeType <> LocalNodeTag.LocalNodeTypes.Heading AndAlso nodeTag.Clause IsNot Nothing Then
                    Dim entityInProject = m_objUserSpecification.GetEntityByID(nodeTag.Clause.EntityID)
                    If entityInProject IsNot Nothing Then
                        ' update the node tag with the new definition
                        nodeTag.Clause = entityInProject
                    End If

                    ' A node is marked only when OfficeMasterID holds a value other than
                    ' Guid.Empty. This routine only adds the marker; it never removes an existing
                    ' one.
                    If nodeTag.Clause.OfficeMasterID.HasValue = True AndAlso nodeTag.Clause.OfficeMasterID.Value <> Guid.Empty Then
                        updateIcon = True
                    End If
                End If

                If updateIcon Then
                    tvParentNode.ImageKey = GetImageKeyForOM(tvParentNode.ImageKey)
                End If

                ' Now update all its children
                For Each childNode As DevComponents.AdvTree.Node In tvParentNode.Nodes
                    TreeViewRefreshOMIcons(childNode)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check as the tree version, but flat over the top-level items of lvwSystems only;
    ''' lvSearchResults is not touched.
    ''' </summary>
    Private Sub ListViewRefreshOMIcons()

        For Each lvItemTopLevel As ListViewItem In lvwSystems.Items
            Dim nodeTag As LocalNodeTag = TryCast(lvItemTopLevel.Tag, LocalNodeTag)
            If nodeTag IsNot Nothing Then
                Dim updateIcon As Boolean = False

                If nodeTag.NodeType <> LocalNodeTag.LocalNodeTypes.Heading AndAlso nodeTag.Clause IsNot Nothing Then
                    Dim entityInProject = m_objUserSpecification.GetEntityByID(nodeTag.Clause.EntityID)
                    If entityInProject IsNot Nothing Then
                        ' update the node tag with the new definition
                        nodeTag.Clause = entityInProject
                    End If

                    If nodeTag.Clause.OfficeMasterID.HasValue = True AndAlso nodeTag.Clause.OfficeMasterID.Value <> Guid.Empty Then
                        updateIcon = True
                    End If
                End If

                If updateIcon Then
                    lvItemTopLevel.ImageKey = GetImageKeyForOM(lvItemTopLevel.ImageKey)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only the item whose clause has entityId is refreshed. When it is marked, sub-item 5 receives
    ''' the source image key, so each item needs at least six sub-items. SetSubItemIcons then runs
    ''' once over the whole list, whether or not any item matched.
    ''' </summary>
    Private Sub ListViewRefreshIcons(entityId As Guid)
        For Each lvItemTopLevel As ListViewItem In lvwSystems.Items
            Dim nodeTag As LocalNodeTag = TryCast(lvItemTopLevel.Tag, LocalNodeTag)
            If nodeTag IsNot Nothing Then
                Dim updateIcon As Boolean = False

                If nodeTag.NodeType <> LocalNodeTag.LocalNodeTypes.Heading AndAlso nodeTag.Clause IsNot Nothing AndAlso
                        nodeTag.Clause.EntityID = entityId Then
                    Dim entityInProject = m_objUserSpecification.GetEntityByID(nodeTag.Clause.EntityID)
                    If entityInProject IsNot Nothing Then
                        ' update the node tag with the new definition
                        nodeTag.Clause = entityInProject
                    End If

                    If nodeTag.Clause.OfficeMasterID.HasValue = True AndAlso nodeTag.Clause.OfficeMasterID.Value <> Guid.Empty Then
                        updateIcon = True
                    End If
                End If

                If updateIcon Then
                    lvItemTopLevel.ImageKey = GetImageKeyForOM(lvItemTopLevel.ImageKey)
                    ' set new source icon
                    lvItemTopLevel.SubItems(5).Text = GetSourceImageKey(nodeTag.Clause)
                End If
            End If
        Next
        SetSubItemIcons(lvwSystems)
    End Sub

    ''' <summary>
    ''' Adding the marker twice has no further effect. For example, "system" becomes "system-OM",
    ''' "system-update" becomes "system-OM-update", and any key that already contains "-OM" is
    ''' returned unchanged. A Nothing key throws at Contains.
    ''' </summary>
    Private Function GetImageKeyForOM(currentImageKey As String) As String
        If currentImageKey.Contains("-OM") Then
            Return currentImageKey
        End If

        Dim newImageKey = currentImageKey
        If (newImageKey.Contains("-update")) Then
            newImageKey = newImageKey.Replace("-update", "-OM-update")
        Else
            newImageKey &= "-OM"
        End If
        Return newImageKey
    End Function

    Private Sub DoCreateRevisionLabel(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CreateRevisionLabel()
    End Sub

    ''' <summary>
    ''' With no tree selection, or anything other than exactly one selected list item, the
    ''' project-level history is shown. Otherwise the selected tag picks a history event, and the
    ''' system and worksection come from SelectedSystem and SelectedWorkSection rather than from the
    ''' tag. A Nothing tag, or one that matches no case, raises nothing.
    ''' </summary>
    Private Sub ProjectViewRevisionHistory(ByVal sender As Object, ByVal e As EventArgs)

        Dim objTag As LocalNodeTag = Nothing

        ' get the current selected node tag
        Select Case _currentMode
            Case ProjectNavigatorModes.TreeView
                If tvSpec.SelectedNode IsNot Nothing Then
                    objTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
                Else
                    RaiseEvent ViewProjectRevisionHistory()
                    Exit Sub
                End If

            ' Search results use the same list path; GetActiveListView picks lvSearchResults or
            ' lvwSystems.
            Case ProjectNavigatorModes.ListView, ProjectNavigatorModes.SearchResults
                Dim lv As ListView = GetActiveListView()
                If lv.SelectedItems.Count = 1 Then
                    objTag = TryCast(lv.SelectedItems(0).Tag, LocalNodeTag)
                Else
                    RaiseEvent ViewProjectRevisionHistory()
                    Exit Sub
                End If

        End Select

        If objTag IsNot Nothing Then
            Select Case objTag.NodeType
                Case LocalNodeTag.LocalNodeTypes.System
                    ' user right-clicks on the node, 
                    ' a seperate event is raised for each level so that the *correct tag is sent to the display routines
                    RaiseEvent ViewSystemRevisionHistory(SelectedSystem)

                Case LocalNodeTag.LocalNodeTypes.WorkSection And objTag.WorksectionCanBeEdited
                    RaiseEvent ViewPrelimRevisionHistory(SelectedWorkSection)

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Tree mode passes sender and e on, while the list modes pass the active list view. Any other
    ''' mode does nothing.
    ''' </summary>
    Private Sub ProjectRemoveFromMyProject(ByVal sender As Object, ByVal e As EventArgs)

        Dim lv As ListView

        Select Case _currentMode
            Case ProjectNavigatorModes.TreeView
                TreeViewProjectRemoveFromMyProject(sender, e)

            Case ProjectNavigatorModes.ListView, ProjectNavigatorModes.SearchResults
                lv = GetActiveListView()
                ListViewProjectRemoveFromMyProject(lv)

        End Select
    End Sub

    ''' <summary>
    ''' Unlike the other routers, this one has no search results case, so editing titles there does
    ''' nothing.
    ''' </summary>
    Private Sub ProjectEditTitle(ByVal sender As Object, ByVal e As EventArgs)

        Select Case _currentMode
            Case ProjectNavigatorModes.TreeView
                TreeViewProjectEditTitle(sender, e)

            Case ProjectNavigatorModes.ListView
                ListViewProjectEditTitle(sender, e)

        End Select
    End Sub


    ''' <summary>
    ''' Same routing pattern as ProjectRemoveFromMyProject.
    ''' </summary>
    Private Sub ProjectDuplicateSystem(ByVal sender As Object, ByVal e As EventArgs)

        Dim lv As ListView

        Select Case _currentMode
            Case ProjectNavigatorModes.TreeView
                TreeViewProjectDuplicateSystem(sender, e)

            Case ProjectNavigatorModes.ListView, ProjectNavigatorModes.SearchResults
                lv = GetActiveListView()
                ListViewProjectDuplicateSystem(lv)

        End Select
    End Sub
    ''' <summary>
    ''' Same routing as ProjectDuplicateSystem, delegating to the N-times variants.
    ''' </summary>
    Private Sub ProjectDuplicateSystemNTimes(ByVal sender As Object, ByVal e As EventArgs)

        Dim lv As ListView

        Select Case _currentMode
            Case ProjectNavigatorModes.TreeView
                TreeViewProjectDuplicateSystemNTimes(sender, e)

            Case ProjectNavigatorModes.ListView, ProjectNavigatorModes.SearchResults
                lv = GetActiveListView()
                ListViewProjectDuplicateSystemNTimes(lv)

        End Select
    End Sub

    ''' <summary>
    ''' Raises AddEntityToOfficeMaster with two ids: the selected entity and clauseid. In tree mode,
    ''' clauseid is the nearest ancestor system, so a clause under system S sends the clause id and
    ''' S's id. In list modes, both ids come from the item's own clause. Command availability is
    ''' then recalculated for both views.
    ''' </summary>
    Private Sub ProjectAddToOfficeMasters(ByVal sender As Object, ByVal e As EventArgs)
        Dim objTag As LocalNodeTag = Nothing
        Dim clauseid As Guid = Guid.Empty


        ' get the current selected node tag
        Select Case _currentMode
            Case ProjectNavigatorModes.TreeView
                objTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
                clauseid = GetParentSystemTag(tvSpec.SelectedNode).Clause.EntityID

            Case ProjectNavigatorModes.ListView, ProjectNavigatorModes.SearchResults
                Dim lv As ListView = GetActiveListView()
                Dim objlvItem As ListViewItem = lv.SelectedItems(0)


                If objlvItem IsNot Nothing Then
                    objTag = TryCast(objlvItem.Tag, LocalNodeTag)

                    If objTag IsNot Nothing AndAlso objTag.Clause IsNot Nothing Then
                        clauseid = objTag.Clause.EntityID
                    End If

                    ' Sub-item icons are refreshed before the event is raised, so they reflect the
                    ' state before the addition.
                    SetSubItemIcons(lv)
                End If

        End Select

        If objTag IsNot Nothing Then
            Dim clause = objTag.Clause
            RaiseEvent AddEntityToOfficeMaster(m_objUserSpecification, clause.EntityID, clauseid)
            TreeViewUpdateCommandAvilability()
            ListViewUpdateCommandAvilability()
        End If
    End Sub

    ''' <summary>
    ''' Decided by NavigatorMode: search results mode gives lvSearchResults, and every other mode
    ''' gives lvwSystems.
    ''' </summary>
    Private Function GetActiveListView() As ListView
        If NavigatorMode = ProjectNavigatorModes.SearchResults Then
            Return lvSearchResults
        End If
        Return lvwSystems
    End Function

    ''' <summary>
    ''' Climbs Parent links until it reaches a tag whose Clause is a System. Every node on the way
    ''' needs a LocalNodeTag with a non-null Clause. Reaching the root without finding a system
    ''' passes Nothing and throws NullReferenceException.
    ''' </summary>
    Private Function GetParentSystemTag(node As Node) As LocalNodeTag
        Dim nodeTag = TryCast(node.Tag, LocalNodeTag)
        If nodeTag.Clause.Type = Entity.enumEntityType.System Then
            Return nodeTag
        End If
        Return GetParentSystemTag(node.Parent)
    End Function

    Private Sub ProjectViewScope(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent DisplayScope()
    End Sub

    ''' <summary>
    ''' Also serves ProjectViewSystemCommand, so viewing and editing a system open the same editor
    ''' for SelectedSystem.
    ''' </summary>
    Private Sub ProjectEditSystem(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent DisplaySystemEditor(SelectedSystem)
    End Sub

    Private Sub ProjectEditAsSchedule(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent DisplayScheduleEditor(SelectedSchedule)
    End Sub

    ''' <summary>
    ''' Works from tvSpec's selection in every mode. A clause-schedule link removes that clause from
    ''' its schedule. A schedule node passes Nothing as the entity, along with the schedule. Other
    ''' node types are ignored.
    ''' </summary>
    Private Sub ProjectRemoveFromSchedule(sender As Object, e As EventArgs)
        If tvSpec.SelectedNode IsNot Nothing Then
            Dim nodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
            If nodeTag IsNot Nothing Then
                Select Case nodeTag.NodeType
                    Case LocalNodeTag.LocalNodeTypes.ClauseScheduleLink
                        RaiseEvent RemoveEntityFromSchedule(nodeTag.Clause, nodeTag.Schedule)
                    Case LocalNodeTag.LocalNodeTypes.Schedule
                        RaiseEvent RemoveEntityFromSchedule(Nothing, nodeTag.Schedule)
                End Select
            End If
        End If
    End Sub

#End Region

End Class
