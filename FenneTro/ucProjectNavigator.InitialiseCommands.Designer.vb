<System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Class ucProjectNavigator

    Private Sub InitialiseCommands()

        RibbonDeleteSystemCommand = New DevComponents.DotNetBar.Command
        AddHandler RibbonDeleteSystemCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteSystemCommand.Enabled = False

        RibbonDeleteClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler RibbonDeleteClauseCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteClauseCommand.Enabled = False

        RibbonDeleteKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler RibbonDeleteKeywordCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteKeywordCommand.Enabled = False

        RibbonDeleteGroupCommand = New DevComponents.DotNetBar.Command
        AddHandler RibbonDeleteGroupCommand.Executed, AddressOf ProjectRemoveFromMyProject
        RibbonDeleteGroupCommand.Enabled = False

        'Project Navigator
        ProjectRefreshCommand = New DevComponents.DotNetBar.Command
        Me.biProjectRefresh.Command = Me.ProjectRefreshCommand
        ProjectRefreshCommand.Enabled = False
        AddHandler ProjectRefreshCommand.Executed, AddressOf ProjectRefresh

        ProjectViewAsCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorViewAs.Command = Me.ProjectViewAsCommand
        ProjectViewAsCommand.Enabled = False
        AddHandler ProjectViewAsCommand.Executed, AddressOf ProjectViewAs

        ProjectCreateRevisionLabelCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorCreateRevisionLabel.Command = Me.ProjectCreateRevisionLabelCommand
        ProjectCreateRevisionLabelCommand.Enabled = False
        AddHandler ProjectCreateRevisionLabelCommand.Executed, AddressOf DoCreateRevisionLabel

        ProjectViewRevisionHistoryCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorViewRevisionHistory.Command = Me.ProjectViewRevisionHistoryCommand
        ProjectViewRevisionHistoryCommand.Enabled = False
        AddHandler ProjectViewRevisionHistoryCommand.Executed, AddressOf ProjectViewRevisionHistory

        ProjectRemoveFromMyProjectCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorRemoveFromMyProject.Command = Me.ProjectRemoveFromMyProjectCommand
        ProjectRemoveFromMyProjectCommand.Enabled = False
        AddHandler ProjectRemoveFromMyProjectCommand.Executed, AddressOf ProjectRemoveFromMyProject

        ProjectExpandCurrentNodeCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorExpandThisNode.Command = Me.ProjectExpandCurrentNodeCommand
        ProjectExpandCurrentNodeCommand.Enabled = False
        AddHandler ProjectExpandCurrentNodeCommand.Executed, AddressOf TreeViewProjectExpandCurrentNode

        ProjectExpandAllNodesCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorExpandAllNodes.Command = Me.ProjectExpandAllNodesCommand
        ProjectExpandAllNodesCommand.Enabled = False
        AddHandler ProjectExpandAllNodesCommand.Executed, AddressOf TreeViewProjectExpandAllNodes

        ProjectCollapseCurrentNodeCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorCollapseThisNode.Command = Me.ProjectCollapseCurrentNodeCommand
        ProjectCollapseCurrentNodeCommand.Enabled = False
        AddHandler ProjectCollapseCurrentNodeCommand.Executed, AddressOf TreeViewProjectCollapseCurrentNode

        ProjectCollapseAllNodesCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorCollapseAllNodes.Command = Me.ProjectCollapseAllNodesCommand
        ProjectCollapseAllNodesCommand.Enabled = False
        AddHandler ProjectCollapseAllNodesCommand.Executed, AddressOf TreeViewProjectCollapseAllNodes

        ProjectDuplicateSystemCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorDuplicateSystem.Command = Me.ProjectDuplicateSystemCommand
        ProjectDuplicateSystemCommand.Enabled = False
        AddHandler ProjectDuplicateSystemCommand.Executed, AddressOf ProjectDuplicateSystem

        EditClauseCommand = New DevComponents.DotNetBar.Command
        Me.btnEditClause.Command = Me.EditClauseCommand
        EditClauseCommand.Enabled = False
        AddHandler EditClauseCommand.Executed, AddressOf EditClause

        ProjectDuplicateSystemNTimesCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorDuplicateSystemNTimes.Command = Me.ProjectDuplicateSystemNTimesCommand
        ProjectDuplicateSystemNTimesCommand.Enabled = False
        AddHandler ProjectDuplicateSystemNTimesCommand.Executed, AddressOf ProjectDuplicateSystemNTimes

        ProjectAddToOfficeMasterCommand = New DevComponents.DotNetBar.Command
        Me.btnAddToOfficeMaster.Command = Me.ProjectAddToOfficeMasterCommand
        ProjectAddToOfficeMasterCommand.Enabled = False
        AddHandler ProjectAddToOfficeMasterCommand.Executed, AddressOf ProjectAddToOfficeMasters

        ProjectViewScopeCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorViewScope.Command = Me.ProjectViewScopeCommand
        ProjectViewScopeCommand.Enabled = False
        AddHandler ProjectViewScopeCommand.Executed, AddressOf ProjectViewScope

        ProjectEditSystemCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorEditSystem.Command = Me.ProjectEditSystemCommand
        ProjectEditSystemCommand.Enabled = False
        AddHandler ProjectEditSystemCommand.Executed, AddressOf ProjectEditSystem

        ProjectEditAsScheduleCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorEditAsSchedule.Command = Me.ProjectEditAsScheduleCommand
        ProjectEditAsScheduleCommand.Enabled = False
        AddHandler ProjectEditAsScheduleCommand.Executed, AddressOf ProjectEditAsSchedule

        ProjectEditWorkSectionCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorEditWorkSection.Command = Me.ProjectEditWorkSectionCommand
        ProjectEditWorkSectionCommand.Enabled = False
        AddHandler ProjectEditWorkSectionCommand.Executed, AddressOf ProjectEditWorkSection

        ProjectVisualiseSystemCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorVisualiseSystem.Command = Me.ProjectVisualiseSystemCommand
        ProjectVisualiseSystemCommand.Enabled = False
        AddHandler ProjectVisualiseSystemCommand.Executed, AddressOf ProjectVisualiseSystem

        '-- Ribbon Commands
        ProjectViewRevisionHistoryRibbonCommand = New DevComponents.DotNetBar.Command
        ProjectViewRevisionHistoryRibbonCommand.Enabled = False
        AddHandler ProjectViewRevisionHistoryRibbonCommand.Executed, AddressOf ProjectViewRevisionHistory

        ProjectRemoveFromScheduleCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorRemoveFromSchedule.Command = Me.ProjectRemoveFromScheduleCommand
        ProjectRemoveFromScheduleCommand.Enabled = False
        AddHandler ProjectRemoveFromScheduleCommand.Executed, AddressOf ProjectRemoveFromSchedule

        ProjectCreateNewScheduleCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorCreateNewSchedule.Command = Me.ProjectCreateNewScheduleCommand
        ProjectCreateNewScheduleCommand.Enabled = False
        AddHandler ProjectCreateNewScheduleCommand.Executed, AddressOf ProjectCreateNewSchedule

        ProjectNewSystemCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorNewSystem.Command = Me.ProjectNewSystemCommand
        ProjectNewSystemCommand.Enabled = False
        AddHandler ProjectNewSystemCommand.Executed, AddressOf ProjectNewSystem

        'Right Click Commands
        NavigatorReturnToTreeViewCommand = New DevComponents.DotNetBar.Command
        Me.btnReturnToTree.Command = Me.NavigatorReturnToTreeViewCommand
        NavigatorReturnToTreeViewCommand.Enabled = False
        AddHandler NavigatorReturnToTreeViewCommand.Executed, AddressOf SetToTreeView

        NavigatorReturnToListViewCommand = New DevComponents.DotNetBar.Command
        Me.btnReturnToList.Command = Me.NavigatorReturnToListViewCommand
        NavigatorReturnToListViewCommand.Enabled = False
        AddHandler NavigatorReturnToListViewCommand.Executed, AddressOf SetToListView

        ProjectViewModeTreeViewCommand = New DevComponents.DotNetBar.Command
        ProjectViewModeTreeViewCommand.Enabled = False
        AddHandler ProjectViewModeTreeViewCommand.Executed, AddressOf ProjectViewModeTreeView

        ProjectViewModeListViewCommand = New DevComponents.DotNetBar.Command
        ProjectViewModeListViewCommand.Enabled = False
        AddHandler ProjectViewModeListViewCommand.Executed, AddressOf ProjectViewModeListView


        '****COmmands****
        'Ribbon

        RibbonVisualiseSystemCommand = New DevComponents.DotNetBar.Command
        RibbonVisualiseSystemCommand.Enabled = False
        AddHandler RibbonVisualiseSystemCommand.Executed, AddressOf ProjectVisualiseSystem

        RibbonNewSystemCommand = New DevComponents.DotNetBar.Command
        RibbonNewSystemCommand.Enabled = False
        AddHandler RibbonNewSystemCommand.Executed, AddressOf ProjectNewSystem

        RibbonDuplicateSystemCommand = New DevComponents.DotNetBar.Command
        RibbonDuplicateSystemCommand.Enabled = False
        AddHandler RibbonDuplicateSystemCommand.Executed, AddressOf ProjectDuplicateSystem

        RibbonDuplicateSystemNTimesCommand = New DevComponents.DotNetBar.Command
        RibbonDuplicateSystemNTimesCommand.Enabled = False
        AddHandler RibbonDuplicateSystemNTimesCommand.Executed, AddressOf ProjectDuplicateSystemNTimes

        RibbonScheduleClauseCommand = New DevComponents.DotNetBar.Command
        RibbonScheduleClauseCommand.Enabled = False
        AddHandler RibbonScheduleClauseCommand.Executed, AddressOf ProjectCreateNewSchedule

        RibbonUnScheduleClauseCommand = New DevComponents.DotNetBar.Command
        RibbonUnScheduleClauseCommand.Enabled = False
        AddHandler RibbonUnScheduleClauseCommand.Executed, AddressOf ProjectRemoveFromSchedule

        ProjectViewSystemCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorViewSystem.Command = Me.ProjectViewSystemCommand
        ProjectViewSystemCommand.Enabled = False
        AddHandler ProjectViewSystemCommand.Executed, AddressOf ProjectEditSystem

        ProjectViewWorksectionCommand = New DevComponents.DotNetBar.Command
        Me.biProjectNavigatorViewWorksection.Command = Me.ProjectViewWorksectionCommand
        ProjectViewWorksectionCommand.Enabled = False
        AddHandler ProjectViewWorksectionCommand.Executed, AddressOf ProjectEditWorkSection
    End Sub

End Class
