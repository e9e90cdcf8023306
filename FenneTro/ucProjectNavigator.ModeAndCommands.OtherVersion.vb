' Switches the project navigator between tree and list presentations and keeps its toolbar
' commands in step with that choice. The NavigatorMode setter, driven by UpdateNavigatorMode,
' shows or hides the tree-only expand and collapse items, ticks the matching view-mode command and
' asks the tree or list side to recompute command availability. The Selected* properties read the
' same m_objCurrentMode field to decide which view answers for the current selection.
' InitialiseCommands creates the commands disabled and wires each to its handler, and to a button
' item where it has one; DisposeCommands later unwires the same handler pairs. The refresh
' routines rebuild both views while restoring expanded tree nodes, update titles of changed
' entities, and re-derive office master icons by walking tvSpec recursively against the loaded
' specification.
Imports DorvaBex
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar

Imports DorvaBex.Schedule
Imports ElteNex.UI

Partial Public Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl
    Implements IEditorToolbar

    ''' <summary>
    ''' Reads and writes m_objCurrentMode, the field the Selected* properties and CloseSpecification
    ''' also branch on. Setting it also reconfigures the toolbar for that mode; a value other than
    ''' the three listed cases only changes the field and leaves every toolbar item as it was.
    ''' </summary>
    Private Property NavigatorMode() As ProjectNavigatorModes
        Get
            Return m_objCurrentMode
        End Get
        Set(value As ProjectNavigatorModes)
            ' The field is assigned before the Select so that the availability update called at
            ' the end of each branch already sees the new mode.
            m_objCurrentMode = value

            Select Case m_objCurrentMode
                Case ProjectNavigatorModes.TreeView

                    biProjectRefresh.Visible = True

                    ' The expand and collapse items only act on tvSpec, so they are shown in tree
                    ' mode and hidden in both list modes.
                    biProjectNavigatorExpandAllNodes.Visible = True
                    biProjectNavigatorExpandThisNode.Visible = True
                    biProjectNavigatorCollapseAllNodes.Visible = True
                    biProjectNavigatorCollapseThisNode.Visible = True

                    ' Exactly one of the two view-mode commands is left checked, so the pair
                    ' behaves like a radio choice.
                    ProjectViewModeListViewCommand.Checked = False
                    ProjectViewModeTreeViewCommand.Checked = True

                    TreeViewUpdateCommandAvilability()

                ' ListViewOnly is configured identically to ListView here; the two only differ
                ' where other code tells them apart, such as ProjectViewAs, which does not toggle
                ' out of ListViewOnly.
                Case ProjectNavigatorModes.ListView, ProjectNavigatorModes.ListViewOnly

                    biProjectRefresh.Visible = True

                    biProjectNavigatorExpandAllNodes.Visible = False
                    biProjectNavigatorExpandThisNode.Visible = False
                    biProjectNavigatorCollapseAllNodes.Visible = False
                    biProjectNavigatorCollapseThisNode.Visible = False

                    ProjectViewModeTreeViewCommand.Checked = False
                    ProjectViewModeListViewCommand.Checked = True

                    ListViewUpdateCommandAvilability()

            End Select

        End Set
    End Property

    ''' <summary>
    ''' Unloads the current specification. The views are emptied, the spec reference is dropped and
    ''' both views are hidden behind the progress panel; the view-mode commands are also disabled so
    ''' the mode cannot be switched while nothing is loaded.
    ''' </summary>
    Public Sub CloseSpecification()

        'Reset the spec controls

        tvSpec.Nodes.Clear()
        lvwSystems.Items.Clear()

        ' Cleared before the availability update below, so that update runs with no specification
        ' held by this control.
        m_objUserSpecification = Nothing

        ' Any mode other than TreeView, including ListViewOnly, takes the list branch.
        If m_objCurrentMode = ProjectNavigatorModes.TreeView Then

            TreeViewUpdateCommandAvilability()

        Else

            ListViewUpdateCommandAvilability()

        End If

        tvSpec.Visible = False
        lvwSystems.Visible = False
        Label1.Visible = False

        ' With tvSpec, lvwSystems and Label1 hidden, the progress panel is the only thing left
        ' showing in the navigator area.
        pnlProgress.Visible = True

        ProjectViewModeTreeViewCommand.Enabled = False
        ProjectViewModeListViewCommand.Enabled = False

    End Sub

    ''' <summary>
    ''' Dispatches on the current mode: tree mode asks the tree view, both list modes ask the list
    ''' view, and any other mode gives Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedSystem() As SystemEntity
        Get
            Select Case m_objCurrentMode

                Case ucProjectNavigator.ProjectNavigatorModes.TreeView

                    Return TreeViewSelectedSystem

                Case ucProjectNavigator.ProjectNavigatorModes.ListView,
                     ucProjectNavigator.ProjectNavigatorModes.ListViewOnly

                    Return ListViewSelectedSystem

                Case Else

                    Return Nothing

            End Select
        End Get
    End Property

    ''' <summary>
    ''' In both list modes this returns ListViewSelectedSystem, so in list mode the selected clause
    ''' is whatever system is selected, returned as an Entity.
    ''' </summary>
    Public ReadOnly Property SelectedClause() As Entity
        Get

            Select Case m_objCurrentMode

                Case ucProjectNavigator.ProjectNavigatorModes.TreeView

                    Return TreeViewSelectedClause

                Case ucProjectNavigator.ProjectNavigatorModes.ListView,
                     ucProjectNavigator.ProjectNavigatorModes.ListViewOnly

                    Return ListViewSelectedSystem

                Case Else

                    Return Nothing

            End Select

        End Get
    End Property

    ''' <summary>
    ''' Only tree mode can report a schedule; both list modes and any other mode return Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedSchedule() As Schedule
        Get
            Select Case m_objCurrentMode

                Case ucProjectNavigator.ProjectNavigatorModes.TreeView

                    Return TreeViewSelectedSchedule

                Case ucProjectNavigator.ProjectNavigatorModes.ListView,
                     ucProjectNavigator.ProjectNavigatorModes.ListViewOnly

                    Return Nothing

                Case Else

                    Return Nothing

            End Select
        End Get
    End Property

    ''' <summary>
    ''' ListViewOnly falls into Case Else here and yields Nothing, unlike SelectedSystem and
    ''' SelectedClause, which treat it like ListView.
    ''' </summary>
    Public ReadOnly Property SelectedWorkSection() As ClassificationItem
        Get
            Select Case m_objCurrentMode

                Case ucProjectNavigator.ProjectNavigatorModes.TreeView

                    Return TreeViewSelectedWorkSection

                Case ucProjectNavigator.ProjectNavigatorModes.ListView

                    Return ListViewSelectedWorkSection

                Case Else

                    Return Nothing

            End Select
        End Get
    End Property

    ''' <summary>
    ''' Only tree mode can yield a classification item; every other mode, both list modes included,
    ''' returns Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedClassificationItem() As ClassificationItem
        Get
            Select Case m_objCurrentMode

                Case ucProjectNavigator.ProjectNavigatorModes.TreeView

                    Return TreeViewSelectedClassificationItem

                Case Else

                    Return Nothing

            End Select
        End Get
    End Property

    ''' <summary>
    ''' Creates every navigator command in a disabled state and subscribes its Executed handler.
    ''' Commands that sit on a button item are attached through the item's Command property so the
    ''' item follows the command's Enabled state. Several commands share one handler, for example
    ''' the four ribbon delete commands and RemoveFromMyProject all run ProjectRemoveFromMyProject,
    ''' and ViewSystem runs the same ProjectEditSystem as EditSystem. Commands with no button item
    ''' assigned in this method, such as the ribbon and view-mode commands, are only reachable
    ''' through their fields.
    ''' </summary>
    Private Sub InitialiseCommands()

        'Context menu commands
        '---------------------

        RibbonDeleteSystemCommand = New Command
        ' Delete system, clause, keyword and group all route to the same removal handler; that
        ' handler has to work out from the current selection what to remove.
        AddHandler RibbonDeleteSystemCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteSystemCommand.Enabled = False

        RibbonDeleteClauseCommand = New Command
        AddHandler RibbonDeleteClauseCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteClauseCommand.Enabled = False

        RibbonDeleteKeywordCommand = New Command
        AddHandler RibbonDeleteKeywordCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteKeywordCommand.Enabled = False

        RibbonDeleteGroupCommand = New Command
        AddHandler RibbonDeleteGroupCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteGroupCommand.Enabled = False

        ProjectRefreshCommand = New Command
        ' The command is linked to its button before being disabled, so the button starts out
        ' disabled as well.
        biProjectRefresh.Command = ProjectRefreshCommand
        ProjectRefreshCommand.Enabled = False
        AddHandler ProjectRefreshCommand.Executed, AddressOf ProjectRefresh

        ProjectViewAsCommand = New Command
        biProjectNavigatorViewAs.Command = ProjectViewAsCommand
        ProjectViewAsCommand.Enabled = False
        AddHandler ProjectViewAsCommand.Executed, AddressOf ProjectViewAs

        ProjectCreateRevisionLabelCommand = New Command
        biProjectNavigatorCreateRevisionLabel.Command = ProjectCreateRevisionLabelCommand
        ProjectCreateRevisionLabelCommand.Enabled = False
        AddHandler ProjectCreateRevisionLabelCommand.Executed, AddressOf DoCreateRevisionLabel

        ProjectViewRevisionHistoryCommand = New Command
        biProjectNavigatorViewRevisionHistory.Command = ProjectViewRevisionHistoryCommand
        ProjectViewRevisionHistoryCommand.Enabled = False
        AddHandler ProjectViewRevisionHistoryCommand.Executed, AddressOf ProjectViewRevisionHistory

        ProjectRemoveFromMyProjectCommand = New Command
        biProjectNavigatorRemoveFromMyProject.Command = ProjectRemoveFromMyProjectCommand
        ProjectRemoveFromMyProjectCommand.Enabled = False
        AddHandler ProjectRemoveFromMyProjectCommand.Executed, AddressOf ProjectRemoveFromMyProject

        ProjectExpandCurrentNodeCommand = New Command
        biProjectNavigatorExpandThisNode.Command = ProjectExpandCurrentNodeCommand
        ProjectExpandCurrentNodeCommand.Enabled = False
        AddHandler ProjectExpandCurrentNodeCommand.Executed, AddressOf TreeViewProjectExpandCurrentNode

        ProjectExpandAllNodesCommand = New Command
        biProjectNavigatorExpandAllNodes.Command = ProjectExpandAllNodesCommand
        ProjectExpandAllNodesCommand.Enabled = False
        AddHandler ProjectExpandAllNodesCommand.Executed, AddressOf TreeViewProjectExpandAllNodes

        ProjectCollapseCurrentNodeCommand = New Command
        biProjectNavigatorCollapseThisNode.Command = ProjectCollapseCurrentNodeCommand
        ProjectCollapseCurrentNodeCommand.Enabled = False
        AddHandler ProjectCollapseCurrentNodeCommand.Executed, AddressOf TreeViewProjectCollapseCurrentNode

        ProjectCollapseAllNodesCommand = New Command
        biProjectNavigatorCollapseAllNodes.Command = ProjectCollapseAllNodesCommand
        ProjectCollapseAllNodesCommand.Enabled = False
        AddHandler ProjectCollapseAllNodesCommand.Executed, AddressOf TreeViewProjectCollapseAllNodes

        ProjectDuplicateSystemCommand = New Command
        biProjectNavigatorDuplicateSystem.Command = ProjectDuplicateSystemCommand
        ProjectDuplicateSystemCommand.Enabled = False
        AddHandler ProjectDuplicateSystemCommand.Executed, AddressOf ProjectDuplicateSystem

        ProjectDuplicateSystemNTimesCommand = New Command
        biProjectNavigatorDuplicateSystemNTimes.Command = ProjectDuplicateSystemNTimesCommand
        ProjectDuplicateSystemNTimesCommand.Enabled = False
        AddHandler ProjectDuplicateSystemNTimesCommand.Executed, AddressOf ProjectDuplicateSystemNTimes

        ProjectAddToOfficeMasterCommand = New Command
        btnAddToOfficeMaster.Command = ProjectAddToOfficeMasterCommand
        ProjectAddToOfficeMasterCommand.Enabled = False
        AddHandler ProjectAddToOfficeMasterCommand.Executed, AddressOf ProjectAddToOfficeMasters

        ProjectViewScopeCommand = New Command
        biProjectNavigatorViewScope.Command = ProjectViewScopeCommand
        ProjectViewScopeCommand.Enabled = False
        AddHandler ProjectViewScopeCommand.Executed, AddressOf ProjectViewScope

        ProjectEditSystemCommand = New Command
        biProjectNavigatorEditSystem.Command = ProjectEditSystemCommand
        ProjectEditSystemCommand.Enabled = False
        AddHandler ProjectEditSystemCommand.Executed, AddressOf ProjectEditSystem

        ProjectEditAsScheduleCommand = New Command
        biProjectNavigatorEditAsSchedule.Command = ProjectEditAsScheduleCommand
        ProjectEditAsScheduleCommand.Enabled = False
        AddHandler ProjectEditAsScheduleCommand.Executed, AddressOf ProjectEditAsSchedule

        ProjectEditWorkSectionCommand = New Command
        biProjectNavigatorEditWorkSection.Command = ProjectEditWorkSectionCommand
        ProjectEditWorkSectionCommand.Enabled = False
        AddHandler ProjectEditWorkSectionCommand.Executed, AddressOf ProjectEditWorkSection

        ProjectVisualiseSystemCommand = New Command
        biProjectNavigatorVisualiseSystem.Command = ProjectVisualiseSystemCommand
        ProjectVisualiseSystemCommand.Enabled = False
        AddHandler ProjectVisualiseSystemCommand.Executed, AddressOf ProjectVisualiseSystem

        ' A second revision-history command with no button item here; it shares
        ' ProjectViewRevisionHistory with the navigator's own command.
        ProjectViewRevisionHistoryRibbonCommand = New Command
        ProjectViewRevisionHistoryRibbonCommand.Enabled = False
        AddHandler ProjectViewRevisionHistoryRibbonCommand.Executed, AddressOf ProjectViewRevisionHistory

        ProjectRemoveFromScheduleCommand = New Command
        biProjectNavigatorRemoveFromSchedule.Command = ProjectRemoveFromScheduleCommand
        ProjectRemoveFromScheduleCommand.Enabled = False
        AddHandler ProjectRemoveFromScheduleCommand.Executed, AddressOf ProjectRemoveFromSchedule

        ProjectCreateNewScheduleCommand = New Command
        biProjectNavigatorCreateNewSchedule.Command = ProjectCreateNewScheduleCommand
        ProjectCreateNewScheduleCommand.Enabled = False
        AddHandler ProjectCreateNewScheduleCommand.Executed, AddressOf ProjectCreateNewSchedule

        ProjectNewSystemCommand = New Command
        biProjectNavigatorNewSystem.Command = ProjectNewSystemCommand
        ProjectNewSystemCommand.Enabled = False
        AddHandler ProjectNewSystemCommand.Executed, AddressOf ProjectNewSystem

        ' The two view-mode commands are the ones the NavigatorMode setter ticks and
        ' CloseSpecification disables.
        ProjectViewModeTreeViewCommand = New Command
        ProjectViewModeTreeViewCommand.Enabled = False
        AddHandler ProjectViewModeTreeViewCommand.Executed, AddressOf ProjectViewModeTreeView

        ProjectViewModeListViewCommand = New Command
        ProjectViewModeListViewCommand.Enabled = False
        AddHandler ProjectViewModeListViewCommand.Executed, AddressOf ProjectViewModeListView

        'Ribbon Commands
        '---------------

        RibbonVisualiseSystemCommand = New Command
        RibbonVisualiseSystemCommand.Enabled = False
        AddHandler RibbonVisualiseSystemCommand.Executed, AddressOf ProjectVisualiseSystem

        RibbonNewSystemCommand = New Command
        RibbonNewSystemCommand.Enabled = False
        AddHandler RibbonNewSystemCommand.Executed, AddressOf ProjectNewSystem

        RibbonDuplicateSystemCommand = New Command
        RibbonDuplicateSystemCommand.Enabled = False
        AddHandler RibbonDuplicateSystemCommand.Executed, AddressOf ProjectDuplicateSystem

        RibbonDuplicateSystemNTimesCommand = New Command
        RibbonDuplicateSystemNTimesCommand.Enabled = False
        AddHandler RibbonDuplicateSystemNTimesCommand.Executed, AddressOf ProjectDuplicateSystemNTimes

        RibbonScheduleClauseCommand = New Command
        RibbonScheduleClauseCommand.Enabled = False
        AddHandler RibbonScheduleClauseCommand.Executed, AddressOf ProjectCreateNewSchedule

        RibbonUnScheduleClauseCommand = New Command
        RibbonUnScheduleClauseCommand.Enabled = False
        AddHandler RibbonUnScheduleClauseCommand.Executed, AddressOf ProjectRemoveFromSchedule

        ' The View commands reuse the Edit handlers, so viewing and editing a system or work
        ' section enter the same code path.
        ProjectViewSystemCommand = New Command
        biProjectNavigatorViewSystem.Command = ProjectViewSystemCommand
        ProjectViewSystemCommand.Enabled = False
        AddHandler ProjectViewSystemCommand.Executed, AddressOf ProjectEditSystem

        ProjectViewWorksectionCommand = New Command
        biProjectNavigatorViewWorksection.Command = ProjectViewWorksectionCommand
        ProjectViewWorksectionCommand.Enabled = False
        AddHandler ProjectViewWorksectionCommand.Executed, AddressOf ProjectEditWorkSection

    End Sub

    ''' <summary>
    ''' Reverses InitialiseCommands: for each command it removes the handler, disposes it and clears
    ''' the field. It must run after InitialiseCommands and only once, because a second call would
    ''' reach RemoveHandler on fields already set to Nothing.
    ''' </summary>
    Private Sub DisposeCommands()

        ' Each RemoveHandler names the same method used in the matching AddHandler; a mismatched
        ' method would leave the original handler subscribed to the disposed command.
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
    ''' Does not reload anything itself; it raises RefreshNavigator and leaves the reload to
    ''' whichever handler of that event responds.
    ''' </summary>
    Private Sub ProjectRefresh(sender As Object, e As EventArgs)

        RaiseEvent RefreshNavigator()

    End Sub

    ''' <summary>
    ''' Toggles between tree and list. When the current mode is ListViewOnly neither branch matches,
    ''' so the command does nothing.
    ''' </summary>
    Private Sub ProjectViewAs(sender As Object, e As EventArgs)

        If NavigatorMode = ProjectNavigatorModes.TreeView Then

            UpdateNavigatorMode(ProjectNavigatorModes.ListView)

        ElseIf NavigatorMode = ProjectNavigatorModes.ListView Then

            UpdateNavigatorMode(ProjectNavigatorModes.TreeView)

        End If

    End Sub

    ''' <summary>
    ''' Switches the visible view and rebuilds it. The chosen mode is saved as the default view type
    ''' first, both views are hidden, and for a network spec a progress panel and wait cursor are
    ''' shown. Then the mode is set, which reconfigures the toolbar, the toggle button is relabelled
    ''' to offer the other view, and the chosen view is rebuilt and shown. Only TreeView and
    ''' ListView are handled in the Select below.
    ''' </summary>
    Private Sub UpdateNavigatorMode(enmViewMode As ProjectNavigatorModes)

        ' Stored before the rebuild, so the preference is recorded even if the rebuild below does
        ' not complete.
        ElteNex.Settings.DisplaySettings.DefaultViewType = enmViewMode

        lvwSystems.Visible = False
        tvSpec.Visible = False

        'Set the progress panel visible if spec is network and will need to be refreshed from the server

        If m_objUserSpecification.IsNetworkSpec Then

            pnlProgress.Visible = True
            Cursor.Current = Cursors.WaitCursor

            ' Forces an immediate repaint so the progress panel is actually drawn before the
            ' rebuild below blocks the UI thread.
            Me.Refresh()

        End If

        Select Case enmViewMode

            Case ProjectNavigatorModes.TreeView

                NavigatorMode = ProjectNavigatorModes.TreeView
                ' The toggle button always describes the view it would switch to, so in tree mode
                ' it shows the list icon and the text "View as list".
                biProjectNavigatorViewAs.Image = My.Resources.List_View_16x16
                biProjectNavigatorViewAs.Text = "View as list"

                ' Passing True to the initialiser requests a full rebuild of the tree for the
                ' current specification.
                InitialiseProjectTreeView(True)

                pnlProgress.Visible = False
                tvSpec.Visible = True

            Case ProjectNavigatorModes.ListView

                NavigatorMode = ProjectNavigatorModes.ListView
                biProjectNavigatorViewAs.Image = My.Resources.Tree_View_16x16
                biProjectNavigatorViewAs.Text = "View as tree"

                InitialiseListView(True)

                pnlProgress.Visible = False
                lvwSystems.Visible = True

        End Select

        ' Reset whether or not the wait cursor was set above, so a local spec also ends with the
        ' default cursor.
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Rebuilds both the tree and the list while keeping the tree's expanded state. It records the
    ''' Name of every expanded node, rebuilds, then re-expands nodes found by those names. Painting
    ''' is suspended during the rebuild and re-expansion so the tree is redrawn only once at the
    ''' end.
    ''' </summary>
    Public Sub DoRefreshNavigator()

        'Determines the currently expanded nodes in the Project navigator

        Dim lstExpandedNodes As New List(Of String)

        Dim bMoreNodes As Boolean = True
        Dim intNodeIndex As Integer = 0

        ' Walks nodes by flat index from 0 upwards, stopping at the first index for which
        ' GetNodeByFlatIndex returns Nothing.
        Do While bMoreNodes

            Dim tvNode As DevComponents.AdvTree.Node = tvSpec.GetNodeByFlatIndex(intNodeIndex)

            If tvNode IsNot Nothing Then

                ' Only the Name is kept, because the rebuild creates new Node objects and names
                ' are the only link between the old and new trees.
                If tvNode.Expanded Then lstExpandedNodes.Add(tvNode.Name)

                intNodeIndex += 1

            Else

                bMoreNodes = False

            End If

        Loop

        tvSpec.SuspendPaint = True

        ' Both views are rebuilt, whichever one is currently visible.
        InitialiseProjectTreeView(True)
        InitialiseListView(True)

        Dim sParentNodeId As String = String.Empty

        ' sParentNodeId holds the Name of the last node re-expanded and is used to tell apart
        ' nodes that share a name.
        For Each sExpandedNodeNameId As String In lstExpandedNodes

            Dim tvFoundNodes() As Node = tvSpec.Nodes.Find(sExpandedNodeNameId, True)

            ' A unique name is expanded directly. For example, if "A" matches one node it is
            ' expanded and sParentNodeId becomes "A".
            If tvFoundNodes.Count = 1 Then

                tvFoundNodes(0).Expand()
                sParentNodeId = tvFoundNodes(0).Name

            Else

                ' For a name matched by several nodes, only a node whose parent is named
                ' sParentNodeId is expanded; continuing the example, of two nodes named "B" only
                ' one under "A" would open. A name with no match gives an empty array, and nothing
                ' happens.
                For Each tvFoundNode As Node In tvFoundNodes

                    If tvFoundNode.Parent IsNot Nothing AndAlso tvFoundNode.Parent.Name = sParentNodeId Then

                        tvFoundNode.Expand()
                        sParentNodeId = tvFoundNode.Name

                    End If

                Next

            End If


        Next

        ' Painting resumes only after all re-expansion is done, so intermediate states are never
        ' drawn.
        tvSpec.SuspendPaint = False

    End Sub

    ''' <summary>
    ''' Updates the displayed titles of the given entities. Every entity is passed to UpdateEntity,
    ''' and system entities are also refreshed in the list view.
    ''' </summary>
    Public Sub DoRefreshNavigatorNodeTitles(entities As List(Of DorvaBex.Entity))

        For Each entity As DorvaBex.Entity In entities

            'Run through and update entity, and if its a system update the listview also
            UpdateEntity(entity)

            If entity.Type = DorvaBex.Entity.EntityTypes.System Then

                ' DirectCast assumes any entity whose Type is System is a SystemEntity instance;
                ' if it were not, this line would throw InvalidCastException.
                Me.UpdateSystemItemInListView(DirectCast(entity, DorvaBex.SystemEntity))

            End If

        Next

    End Sub

    ''' <summary>
    ''' Refreshes office master icons in both views: the whole tree and the whole list.
    ''' </summary>
    Public Sub DoRefreshNavigatorIcons()

        RefreshTreeViewIcons
        ListViewRefreshOMIcons()
        
    End Sub

    ''' <summary>
    ''' The tree is still walked in full; only the list refresh is narrowed to the single entity
    ''' with entityId.
    ''' </summary>
    Public Sub DoRefreshSpecificNavigatorIcons(entityId as Guid)

        RefreshTreeViewIcons
        ListViewRefreshSpecificOMIcon(entityId)

    End Sub

    ''' <summary>
    ''' Does nothing when no specification is loaded, which also guarantees m_objUserSpecification
    ''' is set when TreeViewRefreshOMIcons dereferences it.
    ''' </summary>
    Private Sub RefreshTreeViewIcons()

        If m_objUserSpecification IsNot Nothing Then

            ' Only the root nodes are visited here; TreeViewRefreshOMIcons recurses into their
            ' children.
            For Each tvNode As DevComponents.AdvTree.Node In tvSpec.Nodes

                TreeViewRefreshOMIcons(tvNode)

            Next


        End If

    End Sub

    ''' <summary>
    ''' Recursively marks nodes whose entity has an office master. For a non-heading node with a
    ''' clause, it reloads that clause from the current specification by EntityID, then checks its
    ''' OfficeMasterID. When the ID has a value other than Guid.Empty, the node's image key is
    ''' replaced with the office master variant. A node without one keeps its current key; this
    ''' method does not change it back.
    ''' </summary>
    Private Sub TreeViewRefreshOMIcons(tvParentNode As DevComponents.AdvTree.Node)

        'Re-sets office master icon if required.
        If tvParentNode IsNot Nothing Then

            ' Nodes whose Tag is not a LocalNodeTag are skipped together with their whole subtree,
            ' because the recursion below sits inside this check.
            Dim nodeTag As LocalNodeTag = TryCast(tvParentNode.Tag, LocalNodeTag)

            If nodeTag IsNot Nothing Then

                Dim bHasOfficeMaster As Boolean = False

                ' Heading nodes are never given the office master icon, even if a clause is
                ' attached to them.
                If nodeTag.NodeType <> LocalNodeTag.LocalNodeTypes.Heading AndAlso nodeTag.Clause IsNot Nothing Then

                    Dim objEntity As Entity = m_objUserSpecification.GetEntityByID(nodeTag.Clause.EntityID)

                    ' If the lookup fails, the stale clause already in the tag is kept and its
                    ' OfficeMasterID is used instead.
                    If objEntity IsNot Nothing Then nodeTag.Clause = objEntity

                    ' Both conditions are needed: an ID with no value, or one equal to Guid.Empty,
                    ' counts as having no office master.
                    If nodeTag.Clause.OfficeMasterID.HasValue AndAlso nodeTag.Clause.OfficeMasterID <> Guid.Empty Then
                        bHasOfficeMaster = True
                    End If

                End If

                'Update image key for node
                If bHasOfficeMaster Then tvParentNode.ImageKey = GetImageKeyForOM(tvParentNode.ImageKey)


                ' Children are visited after their parent's key is set, so the whole subtree under
                ' a tagged node is refreshed.
                For Each tvChildNode As DevComponents.AdvTree.Node In tvParentNode.Nodes

                    TreeViewRefreshOMIcons(tvChildNode)

                Next

            End If

        End If

    End Sub

End Class
