' Keeps the project navigator's tree and ribbon commands in step with the selected tree node, and
' fills the lvwSystems list view with systems and worksections. TreeViewUpdateCommandAvilability
' first disables and hides the node-specific commands. It then switches back on only those allowed
' by the selected node's LocalNodeTag type, the licence's read-only mode and service level, and
' office-master permission. InitialiseListView clears the list, lets
' InitaliseListViewWithProjectManagementSectionsForSystemView add project management worksection
' rows, then appends non-excluded systems; InitialiseListViewByWorkSection is a separate fill that
' lists worksections only. Each fill builds seven-column rows and rebuilds m_objListViewSorter
' from the sort column and order saved in DisplaySettings, and the selection properties read back
' the LocalNodeTag stored on each row.
Option Explicit On
Option Strict On

Imports DorvaBex
Imports ElteNex.UI
Imports ElteNex.Settings
Imports LorneRen

Partial Public Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl
    Implements ElteNex.UI.IEditorToolbar

#Region "Tree view commands"
#Region "Command Availability"
    ''' <summary>
    ''' Every command this method enables is first disabled below, so each call works out the
    ''' enabled state from scratch and nothing enabled for a previously selected node carries over
    ''' unless the new node re-enables it. Refresh and the expand/collapse commands are the
    ''' exception: they depend only on tvSpec and are set before any node check.
    ''' </summary>
    Private Sub TreeViewUpdateCommandAvilability()
        ' With nothing selected both locals keep these defaults. TryCast gives Nothing for a tag
        ' that is not a LocalNodeTag, so such a node also falls through to the Else branch at the
        ' end.
        Dim objLocalNodeTag As LocalNodeTag = Nothing
        Dim blnUnauthorisedItemSelected As Boolean = False
        If tvSpec.SelectedNode IsNot Nothing Then
            objLocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
            ' A node whose image key contains "-OM" keeps ProjectAddToOfficeMasterCommand disabled
            ' in the System and Clause cases below. The list fill further down appends the same
            ' suffix to rows of systems with a non-empty OfficeMasterID.
            blnUnauthorisedItemSelected = tvSpec.SelectedNode.ImageKey.Contains("-OM")
        End If

        ' Refresh is always available; the four expand/collapse commands take their state from
        ' what tvSpec reports for its current nodes.
        ProjectRefreshCommand.Enabled = True
        ProjectExpandCurrentNodeCommand.Enabled = tvSpec.CanExpandNode()
        ProjectExpandAllNodesCommand.Enabled = tvSpec.CanExpandAllNodes()
        ProjectCollapseCurrentNodeCommand.Enabled = tvSpec.CanCollapseNode()
        ProjectCollapseAllNodesCommand.Enabled = tvSpec.CanCollapseAllNodes()

        ' Baseline: all node-specific commands start disabled. The branches below then only switch
        ' commands on, apart from the Clause service-level check and the office-master checks,
        ' which can switch some back off.
        ProjectNewSystemCommand.Enabled = False
        ProjectCreateRevisionLabelCommand.Enabled = False
        ProjectViewRevisionHistoryCommand.Enabled = False
        ProjectRemoveFromMyProjectCommand.Enabled = False
        ProjectDuplicateSystemCommand.Enabled = False
        ProjectDuplicateSystemNTimesCommand.Enabled = False
        ProjectAddToOfficeMasterCommand.Enabled = False
        ProjectViewScopeCommand.Enabled = False
        ProjectEditSystemCommand.Enabled = False
        ProjectEditAsScheduleCommand.Enabled = False
        ProjectEditWorkSectionCommand.Enabled = False
        ProjectVisualiseSystemCommand.Enabled = False
        ProjectCreateNewScheduleCommand.Enabled = False
        ProjectRemoveFromScheduleCommand.Enabled = False

        ProjectViewSystemCommand.Enabled = False
        ProjectViewWorksectionCommand.Enabled = False
        ProjectViewAsCommand.Enabled = True
        ProjectViewRevisionHistoryRibbonCommand.Enabled = False
        RibbonVisualiseSystemCommand.Enabled = False

        RibbonNewSystemCommand.Enabled = False
        RibbonDuplicateSystemCommand.Enabled = False
        RibbonDuplicateSystemNTimesCommand.Enabled = False
        RibbonScheduleClauseCommand.Enabled = False
        RibbonUnScheduleClauseCommand.Enabled = False

        ' Project commands are also hidden, so only the ones a branch re-shows appear for the
        ' selected node.
        ProjectNewSystemCommand.Visible = False
        ProjectCreateRevisionLabelCommand.Visible = False
        ProjectViewRevisionHistoryCommand.Visible = False
        ProjectVisualiseSystemCommand.Visible = False
        ProjectRemoveFromMyProjectCommand.Visible = False
        ProjectDuplicateSystemCommand.Visible = False
        ProjectDuplicateSystemNTimesCommand.Visible = False
        ProjectAddToOfficeMasterCommand.Visible = False
        ProjectEditSystemCommand.Visible = False
        ProjectEditAsScheduleCommand.Visible = False
        ProjectEditWorkSectionCommand.Visible = False
        ProjectViewScopeCommand.Visible = False
        ProjectCreateNewScheduleCommand.Visible = False
        ProjectRemoveFromScheduleCommand.Visible = False

        ProjectViewSystemCommand.Visible = False
        ProjectViewWorksectionCommand.Visible = False

        ' The ribbon delete commands are only disabled here; the System, Clause, Group, SubGroup
        ' and WorkSection cases each re-enable the one that fits.
        RibbonDeleteClauseCommand.Enabled = False
        RibbonDeleteKeywordCommand.Enabled = False
        RibbonDeleteSystemCommand.Enabled = False
        RibbonDeleteGroupCommand.Enabled = False

        If objLocalNodeTag IsNot Nothing Then
            Try
                ' Expand/collapse visibility is set only here and in the no-selection branch. When
                ' a node is selected but carries no LocalNodeTag, these commands keep whatever
                ' visibility the previous call gave them.
                ProjectExpandCurrentNodeCommand.Visible = True
                ProjectExpandAllNodesCommand.Visible = True
                ProjectCollapseCurrentNodeCommand.Visible = True
                ProjectCollapseAllNodesCommand.Visible = True

                ProjectViewAsCommand.Visible = True

                ' View-only path: a read-only licence, or a node whose ServiceLevel the licence's
                ' TechnicalContent does not satisfy, gets only view, visualise and
                ' revision-history commands. Because Or is used rather than OrElse,
                ' HasServiceLevel is evaluated even when ReadOnlyMode is True.
                If m_objLicenceInfo.ReadOnlyMode = True Or
                NorleZo.ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objLocalNodeTag.ServiceLevel, True) = False Then
                    ' Only WorkSection and System nodes get anything on this path; every other
                    ' node type keeps the all-disabled baseline.
                    Select Case objLocalNodeTag.NodeType
                        Case LocalNodeTag.LocalNodeTypes.WorkSection
                            ' On this path a worksection can be viewed only when
                            ' WorksectionCanBeEdited is set; any other worksection gets no
                            ' commands.
                            If objLocalNodeTag.WorksectionCanBeEdited = True Then
                                ProjectViewWorksectionCommand.Visible = True
                                ProjectViewWorksectionCommand.Enabled = True
                            End If
                        Case LocalNodeTag.LocalNodeTypes.System
                            ProjectViewSystemCommand.Visible = True
                            ProjectViewSystemCommand.Enabled = True

                            ProjectVisualiseSystemCommand.Visible = True
                            RibbonVisualiseSystemCommand.Visible = True
                            ProjectVisualiseSystemCommand.Enabled = True
                            RibbonVisualiseSystemCommand.Enabled = True

                            ProjectViewRevisionHistoryCommand.Visible = True
                            ProjectViewRevisionHistoryRibbonCommand.Visible = True

                            ProjectViewRevisionHistoryCommand.Enabled = True
                            ProjectViewRevisionHistoryRibbonCommand.Enabled = True
                    End Select

                Else
                    ' Editable path: a read/write licence and a satisfied service level, with the
                    ' allowed commands chosen by node type.
                    Select Case objLocalNodeTag.NodeType
                        ' Prelims and Specification nodes both allow adding a new system and
                        ' creating a revision label.
                        Case LocalNodeTag.LocalNodeTypes.Prelims, LocalNodeTag.LocalNodeTypes.Specification
                            ProjectCreateRevisionLabelCommand.Enabled = True
                            ProjectNewSystemCommand.Enabled = True

                            ProjectCreateRevisionLabelCommand.Visible = True
                            ProjectNewSystemCommand.Visible = True

                            RibbonNewSystemCommand.Enabled = True

                        Case LocalNodeTag.LocalNodeTypes.System
                            ProjectRemoveFromMyProjectCommand.Enabled = True
                            ProjectDuplicateSystemCommand.Enabled = True
                            ProjectDuplicateSystemNTimesCommand.Enabled = True
                            If blnUnauthorisedItemSelected = False And NorleZo.PermissionsManager.SharedManager.CanPerformOfficeMastersActions = True Then
                                ProjectAddToOfficeMasterCommand.Enabled = True
                            Else
                                ProjectAddToOfficeMasterCommand.Enabled = False
                            End If
                            ProjectEditSystemCommand.Enabled = True
                            ProjectVisualiseSystemCommand.Enabled = True
                            ProjectCreateRevisionLabelCommand.Enabled = True
                            ProjectViewRevisionHistoryCommand.Enabled = True
                            ProjectViewRevisionHistoryRibbonCommand.Enabled = True

                            RibbonVisualiseSystemCommand.Enabled = True
                            RibbonNewSystemCommand.Enabled = True
                            RibbonDuplicateSystemCommand.Enabled = True
                            RibbonDuplicateSystemNTimesCommand.Enabled = True

                            ProjectRemoveFromMyProjectCommand.Visible = True
                            ProjectDuplicateSystemCommand.Visible = True
                            ProjectDuplicateSystemNTimesCommand.Visible = True
                            ProjectAddToOfficeMasterCommand.Visible = True
                            ProjectEditSystemCommand.Visible = True
                            ProjectVisualiseSystemCommand.Visible = True
                            ProjectCreateRevisionLabelCommand.Visible = True
                            ProjectViewRevisionHistoryCommand.Visible = True

                            RibbonDeleteSystemCommand.Visible = True
                            RibbonDeleteSystemCommand.Enabled = True

                        ' Clause nodes can be scheduled and deleted, but scheduling is withdrawn
                        ' below when the parent node fails the service-level check.
                        Case LocalNodeTag.LocalNodeTypes.Clause
                            ProjectCreateNewScheduleCommand.Enabled = True
                            ProjectCreateNewScheduleCommand.Visible = True
                            RibbonScheduleClauseCommand.Enabled = True
                            RibbonDeleteClauseCommand.Enabled = True

                            'Hide the schedule command if parent system doesn't have rights.
                            Dim objParentNodeTag As LocalNodeTag = Nothing
                            ' Starts as True, so a clause with no parent, or with a parent whose
                            ' tag is not a LocalNodeTag, keeps the schedule commands enabled.
                            Dim blnServiceLevelMatched As Boolean = True
                            If tvSpec.SelectedNode.Parent IsNot Nothing Then
                                If tvSpec.SelectedNode.Parent.Tag IsNot Nothing Then
                                    objParentNodeTag = TryCast(tvSpec.SelectedNode.Parent.Tag, LocalNodeTag)

                                    If objParentNodeTag IsNot Nothing Then
                                        blnServiceLevelMatched = NorleZo.ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objParentNodeTag.ServiceLevel, True)
                                    End If
                                End If
                            End If

                            ' Only the scheduling commands are withdrawn;
                            ' RibbonDeleteClauseCommand stays enabled for the clause.
                            If blnServiceLevelMatched = False Then
                                ProjectCreateNewScheduleCommand.Visible = False
                                ProjectCreateNewScheduleCommand.Enabled = False
                                RibbonScheduleClauseCommand.Enabled = False
                            End If

                            ProjectAddToOfficeMasterCommand.Visible = True
                            If blnUnauthorisedItemSelected = False And NorleZo.PermissionsManager.SharedManager.CanPerformOfficeMastersActions = True Then
                                ProjectAddToOfficeMasterCommand.Enabled = True
                            Else
                                ProjectAddToOfficeMasterCommand.Enabled = False
                            End If

                        ' A clause already linked to a schedule and a Schedule node both allow
                        ' editing as schedule and removal from the schedule, in the menu and on
                        ' the ribbon.
                        Case LocalNodeTag.LocalNodeTypes.ClauseScheduleLink
                            ProjectEditAsScheduleCommand.Enabled = True
                            ProjectRemoveFromScheduleCommand.Enabled = True
                            RibbonUnScheduleClauseCommand.Enabled = True

                            ProjectEditAsScheduleCommand.Visible = True
                            ProjectRemoveFromScheduleCommand.Visible = True

                        Case LocalNodeTag.LocalNodeTypes.Schedule
                            ProjectEditAsScheduleCommand.Enabled = True

                            ProjectEditAsScheduleCommand.Visible = True

                            ProjectRemoveFromScheduleCommand.Enabled = True
                            ProjectRemoveFromScheduleCommand.Visible = True

                            RibbonUnScheduleClauseCommand.Enabled = True

                        ' Scope nodes allow viewing the scope and adding a new system from the
                        ' menu, but switch on no ribbon command.
                        Case LocalNodeTag.LocalNodeTypes.Scope
                            ProjectViewScopeCommand.Enabled = True

                            ProjectViewScopeCommand.Visible = True

                            ProjectNewSystemCommand.Enabled = True
                            ProjectNewSystemCommand.Visible = True

                        ' Group and SubGroup nodes get identical commands: remove from project,
                        ' revision label and the ribbon group delete.
                        Case LocalNodeTag.LocalNodeTypes.Group
                            ProjectRemoveFromMyProjectCommand.Enabled = True
                            ProjectRemoveFromMyProjectCommand.Visible = True

                            ProjectCreateRevisionLabelCommand.Enabled = True
                            ProjectCreateRevisionLabelCommand.Visible = True

                            RibbonDeleteGroupCommand.Visible = True
                            RibbonDeleteGroupCommand.Enabled = True

                        Case LocalNodeTag.LocalNodeTypes.SubGroup
                            ProjectRemoveFromMyProjectCommand.Enabled = True
                            ProjectRemoveFromMyProjectCommand.Visible = True

                            ProjectCreateRevisionLabelCommand.Enabled = True
                            ProjectCreateRevisionLabelCommand.Visible = True

                            RibbonDeleteGroupCommand.Visible = True
                            RibbonDeleteGroupCommand.Enabled = True

                        Case LocalNodeTag.LocalNodeTypes.WorkSection
                            ProjectRemoveFromMyProjectCommand.Enabled = True
                            ProjectCreateRevisionLabelCommand.Enabled = True
                            ProjectRemoveFromMyProjectCommand.Visible = True
                            ProjectCreateRevisionLabelCommand.Visible = True

                            ' An editable worksection gets edit and revision-history commands; any
                            ' other worksection instead allows adding a new system. Either way the
                            ' ribbon group delete is enabled below.
                            If objLocalNodeTag.WorksectionCanBeEdited = True Then
                                ProjectEditWorkSectionCommand.Enabled = True
                                ProjectEditWorkSectionCommand.Visible = True
                                ProjectViewRevisionHistoryCommand.Enabled = True
                                ProjectViewRevisionHistoryCommand.Visible = True
                                ProjectViewRevisionHistoryRibbonCommand.Enabled = True
                            Else
                                ProjectNewSystemCommand.Enabled = True
                                ProjectNewSystemCommand.Visible = True
                                RibbonNewSystemCommand.Enabled = True
                            End If

                            RibbonDeleteGroupCommand.Visible = True
                            RibbonDeleteGroupCommand.Enabled = True

                        Case LocalNodeTag.LocalNodeTypes.Heading
                            If objLocalNodeTag.HeadingName = "System outline" Then
                            End If

                    End Select

                End If
            Catch ex As Exception
                ' A failure while checking permissions or service levels is logged by message
                ' only. Commands switched on before the failure keep that state, and the rest stay
                ' at the baseline.
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            End Try
        Else
            ' Reached when no node is selected or the selected node has no LocalNodeTag. Only the
            ' first case, with a loaded m_objUserSpecification, sets anything here; a node without
            ' a LocalNodeTag leaves the node-specific commands at the baseline.
            If m_objUserSpecification IsNot Nothing And tvSpec.SelectedNode Is Nothing Then
                'No workspace selected, disable project tree commands
                ProjectExpandCurrentNodeCommand.Visible = False
                ProjectExpandAllNodesCommand.Visible = False
                ProjectCollapseCurrentNodeCommand.Visible = False
                ProjectCollapseAllNodesCommand.Visible = False

                ' With nothing selected, View As is the only command a read-only licence gets.
                ProjectViewAsCommand.Visible = True
                If m_objLicenceInfo.ReadOnlyMode = False Then
                    'Give option to view the workspace revision if licence is read/write.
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


#End Region


#End Region

#Region "List View Control"
    ''' <summary>
    ''' Hands lvwSystems itself to IEditorToolbar callers, so anything they do acts on this
    ''' control's list.
    ''' </summary>
    Public ReadOnly Property ListViewControl() As ListView Implements IEditorToolbar.ListViewControl
        Get
            Return lvwSystems
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing unless exactly one row is selected and its tag is a System LocalNodeTag
    ''' whose Clause is a SystemEntity. With several rows selected it returns Nothing rather than
    ''' picking one of them.
    ''' </summary>
    Private ReadOnly Property ListViewSelectedSystem() As SystemEntity
        Get
            Dim objSelectedSystem As SystemEntity = Nothing
            If lvwSystems.SelectedItems.Count = 1 Then
                Dim objLocalNodeTag As LocalNodeTag = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)

                If objLocalNodeTag IsNot Nothing AndAlso objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.System Then
                    objSelectedSystem = TryCast(objLocalNodeTag.Clause, SystemEntity)
                End If
            End If
            Return objSelectedSystem
        End Get
    End Property

    ''' <summary>
    ''' Never returns Nothing: with check boxes off or no rows checked, the result is an empty
    ''' array. Checked worksection rows fail the System node-type test and are skipped, and the
    ''' array follows the order of CheckedItems.
    ''' </summary>
    Public ReadOnly Property ListViewCheckedSystems() As SystemEntity() Implements IEditorToolbar.ListViewCheckedSystems
        Get
            Dim objSystems As New List(Of SystemEntity)
            If lvwSystems.CheckBoxes = True AndAlso lvwSystems.CheckedItems.Count > 0 Then
                For Each objListViewItem As ListViewItem In lvwSystems.CheckedItems
                    Dim objLocalNodeTag As LocalNodeTag = TryCast(objListViewItem.Tag, LocalNodeTag)

                    If objLocalNodeTag IsNot Nothing AndAlso objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.System Then
                        Dim objSelectedSystem As SystemEntity = TryCast(objLocalNodeTag.Clause, SystemEntity)
                        If objSelectedSystem IsNot Nothing Then
                            objSystems.Add(objSelectedSystem)
                        End If
                    End If
                Next
            End If
            Return objSystems.ToArray
        End Get
    End Property

    ''' <summary>
    ''' Unlike ListViewSelectedSystem, this tests WorksectionCanBeEdited rather than the node type.
    ''' Any single selected row whose tag allows worksection editing yields its
    ''' WorkSectionClassificationItem, while a multiple or non-editable selection gives Nothing.
    ''' </summary>
    Private ReadOnly Property ListViewSelectedWorkSection() As ClassificationItem
        Get
            Dim objSelectedWorkSection As ClassificationItem = Nothing
            If lvwSystems.SelectedItems.Count = 1 Then
                Dim objLocalNodeTag As LocalNodeTag = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)

                If objLocalNodeTag IsNot Nothing AndAlso objLocalNodeTag.WorksectionCanBeEdited = True Then
                    objSelectedWorkSection = objLocalNodeTag.WorkSectionClassificationItem
                End If
            End If
            Return objSelectedWorkSection
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the system view: project management worksection rows are added first, then one row
    ''' per non-excluded system. bRefresh is not read here. Everything runs between BeginUpdate and
    ''' EndUpdate so the control repaints once, and the wait cursor is shown on tvSpec rather than
    ''' on the list.
    ''' </summary>
    Private Sub InitialiseListView(Optional ByVal bRefresh As Boolean = False)
        Dim objListViewItems As New List(Of ListViewItem)
        tvSpec.Cursor = Cursors.WaitCursor

        lvwSystems.BeginUpdate()
        ' Clearing has to come before the worksection fill, because that fill adds its rows
        ' straight into lvwSystems.
        lvwSystems.Items.Clear()
        Dim blnHidePermissionsToSeeNotifications As Boolean = True
        ' The "-update" image suffix is applied only when the user may see notifications.
        If ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(True) = True Then blnHidePermissionsToSeeNotifications = False


        Dim lngCheckOutItems As IQueryable(Of SelmeLia.ICheckoutItem) = m_objUserSpecification.MultiplayerManager.GetItems()
        ' Only items whose ActionType is CheckedOut are passed on, so in this view GetCheckOutInfo
        ' sees no other checkout actions; InitialiseListViewByWorkSection passes every item
        ' instead.
        Dim lngISpecItems As List(Of SelmeLia.ICheckoutItem) = (From x As SelmeLia.ICheckoutItem In lngCheckOutItems
                                                                               Where x.ActionType = SelmeLia.CheckoutAction.CheckedOut).ToList

        InitaliseListViewWithProjectManagementSectionsForSystemView(lngISpecItems)

        Dim objAllSystems() As SystemEntity = m_objUserSpecification.GetSystems
        For Each objSystem As Entity In objAllSystems
            If objSystem.IsExcluded = False Then
                ' The tag carries the row's node type and service level. The selection properties
                ' and the greying test below both read it back.
                Dim objSystemTag As LocalNodeTag = LocalNodeTag.CreateSystemEntityTag(Nothing, objSystem)
                Dim objEntityListViewItem As New ListViewItem(objSystem.Title)
                ' The row's Name is the entity ID string, which ListView key lookups such as
                ' Items.Find match against.
                objEntityListViewItem.Name = objSystem.EntityID.ToString
                objEntityListViewItem.Tag = objSystemTag
                ' The image key is built from parts: a system with a non-empty OfficeMasterID and
                ' outstanding validate actions, shown to a user allowed to see notifications, gets
                ' "system-OM-update"; with neither it stays "system". An OfficeMasterID equal to
                ' Guid.Empty counts as none.
                Dim strImageKey As String = "system"
                If objSystem.OfficeMasterID IsNot Nothing Then
                    If Guid.Empty.Equals(objSystem.OfficeMasterID) = False Then
                        strImageKey &= "-OM"
                    End If
                End If
                If blnHidePermissionsToSeeNotifications = False AndAlso objSystemTag.ValidateActionsOutstanding Then
                    strImageKey &= "-update"
                End If
                objEntityListViewItem.ImageKey = strImageKey
                ' Subitems are added in the order the sorter's type array expects: suffix,
                ' work-result notation, work notation, modified date, the fixed "QUAVOVEX" text
                ' and checkout info. A missing suffix or date shows as "-".
                If Not String.IsNullOrEmpty(objSystem.DisplaySuffix) Then
                    objEntityListViewItem.SubItems.Add(objSystem.DisplaySuffix)
                Else
                    objEntityListViewItem.SubItems.Add("-")
                End If
                objEntityListViewItem.SubItems.Add(objSystem.PrimaryClassificationItem.CAWSNotation(ClassificationItem.enumCawsLevel.Workresult))
                objEntityListViewItem.SubItems.Add(objSystem.PrimaryClassificationItem.CAWSNotation(ClassificationItem.enumCawsLevel.Work))
                ' The date column is filled only when the system was modified strictly after it
                ' was created; equal dates or either date missing show "-".
                If objSystem.LastModifiedDate IsNot Nothing AndAlso
                    objSystem.CreatedDate IsNot Nothing AndAlso
                    objSystem.LastModifiedDate > objSystem.CreatedDate Then
                    objEntityListViewItem.SubItems.Add(objSystem.LastModifiedDate.ToString)
                Else
                    objEntityListViewItem.SubItems.Add("-")
                End If
                objEntityListViewItem.SubItems.Add("QUAVOVEX")
                objEntityListViewItem.SubItems.Add(GetCheckOutInfo(objSystem, lngISpecItems))
                ' Rows whose service level the licence does not meet are greyed out, except while
                ' m_boolIsPublishing is set.
                If m_boolIsPublishing = False AndAlso NorleZo.ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objSystemTag.ServiceLevel, True) = False Then
                    objEntityListViewItem.ForeColor = Color.Gray
                End If
                objListViewItems.Add(objEntityListViewItem)
            End If
        Next

        ' The sort column and order are read from DisplaySettings so the list reopens sorted as it
        ' was last left; the stored order is cast to SortOrder.
        Dim intPreviousSortColumn As Integer = DisplaySettings.ProjectNavigatorListViewSortColumn
        Dim pubPreviousSortOrder As SortOrder = CType(DisplaySettings.ProjectNavigatorListViewSortOrder, SortOrder)

        lvwSystems.Items.AddRange(objListViewItems.ToArray)
        ' One sort type per column, seven in all. Column 3 (work notation) compares as Int32 and
        ' column 4 (modified date) as a date; the rest compare as text. The array must stay in
        ' step with the subitems added above.
        Dim objListViewColumnDataTypes() As System.Type = _
            {GetType(ListViewTextSort), _
             GetType(ListViewTextSort), _
             GetType(ListViewTextSort), _
             GetType(ListViewInt32Sort), _
             GetType(ListViewDateSort), _
             GetType(ListViewTextSort), _
             GetType(ListViewTextSort)}
        ' Replaces the sorter the worksection fill created a moment earlier with one that covers
        ' every row now in the list.
        m_objListViewSorter = New ListViewSortManager(lvwSystems, objListViewColumnDataTypes, intPreviousSortColumn, pubPreviousSortOrder)
        m_objListViewSorter.SortEnabled = True

        lvwSystems.EndUpdate()
        tvSpec.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds a row for each non-excluded worksection in groups marked IsEditableWorksection. It
    ''' neither clears the list nor calls BeginUpdate, so it relies on InitialiseListView having
    ''' done both, and its rows are added before the system rows. checkedOutItems is only read.
    ''' </summary>
    Private Sub InitaliseListViewWithProjectManagementSectionsForSystemView(ByRef checkedOutItems As List(Of SelmeLia.ICheckoutItem))
        ' Create, every Note and End share one benchmark key string, and End must stay paired with
        ' Create.
        QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create("Navigator.InitialiseListView.ProjMan", "")
        Dim objListViewItems As New List(Of ListViewItem)
        Dim blnHidePermissionsToSeeNotifications As Boolean = True
        If ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(True) = True Then blnHidePermissionsToSeeNotifications = False

        For Each objGroup In m_objUserSpecification.GetGroups()
            'Create a list view item for every project management worksection when in system mode
            If objGroup.IsEditableWorksection Then
                For Each objSubGroup In objGroup.GetSubGroups(True)
                    For Each objWorksection In objSubGroup.GetWorkSections(True)
                        If objWorksection.Excluded = False Then
                            QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Note("Navigator.InitialiseListView.ProjMan", "Generating list view item for " & objWorksection.Title)
                            Dim objWorksectionTag As LocalNodeTag = LocalNodeTag.CreateWorkSectionTag(Nothing, objWorksection)
                            Dim objEntityListViewItem As New ListViewItem(objWorksection.Title)
                            objEntityListViewItem.Name = objWorksection.ClassificationItemID.ToString
                            objEntityListViewItem.Tag = objWorksectionTag
                            Dim strImageKey As String = ""
                            ' Project management scope worksections get "PM-CS" and all others
                            ' "PM-CC". "-update" is appended under the same notification rule as
                            ' for systems, for example "PM-CC-update".
                            If objWorksection.Type = ClassificationItem.ClassificationItemType.ProjectManagementScope Then
                                strImageKey = "PM-CS"
                            Else
                                strImageKey = "PM-CC"
                            End If
                            If blnHidePermissionsToSeeNotifications = False AndAlso objWorksectionTag.ValidateActionsOutstanding Then
                                strImageKey &= "-update"
                            End If
                            objEntityListViewItem.ImageKey = strImageKey
                            ' For worksections the suffix and work-notation columns are "-"; only
                            ' the work-result notation is filled, which keeps the seven-column
                            ' layout.
                            objEntityListViewItem.SubItems.Add("-")
                            objEntityListViewItem.SubItems.Add(objWorksection.CAWSNotation(ClassificationItem.enumCawsLevel.Workresult))
                            objEntityListViewItem.SubItems.Add("-")
                            QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Note("Navigator.InitialiseListView.ProjMan", "Getting last modified time for " & objWorksection.Title)
                            ' The modified column shows the newest LastModifiedDate of any entity
                            ' in the worksection. Max skips null dates, so with no entities or no
                            ' dated ones the result is Nothing and "-" is shown.
                            Dim lngLatestDate As Date? = (From en In objWorksection.GetEntities()
                                                          Select en.LastModifiedDate
                                                           ).Max
                            ' Example: created at 10:00:00, with the newest entity modified at
                            ' 10:05:00, DateDiff gives 300 seconds and that date is shown; a
                            ' newest date equal to the creation time gives 0 and shows "-".
                            If objWorksection.CreatedDate IsNot Nothing And lngLatestDate IsNot Nothing AndAlso DateDiff(DateInterval.Second, Convert.ToDateTime(objWorksection.CreatedDate), Convert.ToDateTime(lngLatestDate)) > 0 Then
                                objEntityListViewItem.SubItems.Add(lngLatestDate.ToString)
                            Else
                                objEntityListViewItem.SubItems.Add("-")
                            End If
                            QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Note("Navigator.InitialiseListView.ProjMan", "Got last modified time for " & objWorksection.Title)
                            objEntityListViewItem.SubItems.Add("QUAVOVEX")
                            objEntityListViewItem.SubItems.Add(GetCheckOutInfo(objWorksection, checkedOutItems))
                            If m_boolIsPublishing = False AndAlso NorleZo.ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objWorksectionTag.ServiceLevel, True) = False Then
                                objEntityListViewItem.ForeColor = Color.Gray
                            End If
                            objListViewItems.Add(objEntityListViewItem)
                            QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Note("Navigator.InitialiseListView.ProjMan", "Finished generating list view item for " & objWorksection.Title)
                        End If
                    Next
                Next
            End If
        Next

        ' Builds the same sorter as InitialiseListView. When called from there, this sorter is
        ' replaced once the system rows are added.
        Dim intPreviousSortColumn As Integer = DisplaySettings.ProjectNavigatorListViewSortColumn
        Dim pubPreviousSortOrder As SortOrder = CType(DisplaySettings.ProjectNavigatorListViewSortOrder, SortOrder)

        lvwSystems.Items.AddRange(objListViewItems.ToArray)
        Dim objListViewColumnDataTypes() As System.Type = _
            {GetType(ListViewTextSort), _
             GetType(ListViewTextSort), _
             GetType(ListViewTextSort), _
             GetType(ListViewInt32Sort), _
             GetType(ListViewDateSort), _
             GetType(ListViewTextSort), _
             GetType(ListViewTextSort)}
        m_objListViewSorter = New ListViewSortManager(lvwSystems, objListViewColumnDataTypes, intPreviousSortColumn, pubPreviousSortOrder)
        m_objListViewSorter.SortEnabled = True
        QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.End("Navigator.InitialiseListView.ProjMan", "")
    End Sub

    ''' <summary>
    ''' Alternative fill that lists every non-excluded worksection in every group, not only editable
    ''' ones, with no greying and no notification suffix. Each row uses the "system" image key and
    ''' the same seven columns, with suffix, work notation and date all "-".
    ''' </summary>
    Private Sub InitialiseListViewByWorkSection()
        Dim objListViewItems As New List(Of ListViewItem)
        ' Wait cursors are set on both the form and the list while rows are built, and both are
        ' reset at the end.
        Cursor.Current = Cursors.WaitCursor
        lvwSystems.Cursor = Cursors.WaitCursor
        Label1.Visible = True
        lvwSystems.BeginUpdate()
        lvwSystems.Items.Clear()


        ' Unlike InitialiseListView, every checkout item is passed to GetCheckOutInfo, whatever
        ' its ActionType.
        Dim lngIspecItems As List(Of SelmeLia.ICheckoutItem) = m_objUserSpecification.MultiplayerManager.GetItems.ToList

        For Each objGroup In m_objUserSpecification.GetGroups()
            For Each objSubGroup In objGroup.GetSubGroups(True)
                For Each objWorksection In objSubGroup.GetWorkSections(True)
                    If objWorksection.Excluded = False Then
                        Dim objWorksectionTag As LocalNodeTag = LocalNodeTag.CreateWorkSectionTag(Nothing, objWorksection)
                        Dim objEntityListViewItem As New ListViewItem(objWorksection.Title)
                        objEntityListViewItem.Name = objWorksection.ClassificationItemID.ToString
                        objEntityListViewItem.Tag = objWorksectionTag
                        objEntityListViewItem.ImageKey = "system"
                        objEntityListViewItem.SubItems.Add("-")
                        objEntityListViewItem.SubItems.Add(objWorksection.CAWSNotation(ClassificationItem.enumCawsLevel.Workresult))
                        objEntityListViewItem.SubItems.Add("-")
                        objEntityListViewItem.SubItems.Add("-")
                        objEntityListViewItem.SubItems.Add("QUAVOVEX")
                        objEntityListViewItem.SubItems.Add(GetCheckOutInfo(objWorksection, lngIspecItems))
                        objListViewItems.Add(objEntityListViewItem)
                    End If

                Next
            Next
        Next

        ' The saved sort column and order are restored in the same way as in the other fills.
        Dim intPreviousSortColumn As Integer = ElteNex.Settings.DisplaySettings.ProjectNavigatorListViewSortColumn
        Dim pubPreviousSortOrder As SortOrder = CType(ElteNex.Settings.DisplaySettings.ProjectNavigatorListViewSortOrder, SortOrder)

        lvwSystems.Items.AddRange(objListViewItems.ToArray)
        Dim objListViewColumnDataTypes() As System.Type = _
            {GetType(ListViewTextSort), _
             GetType(ListViewTextSort), _
             GetType(ListViewTextSort), _
             GetType(ListViewInt32Sort), _
             GetType(ListViewDateSort), _
             GetType(ListViewTextSort), _
             GetType(ListViewTextSort)}
        m_objListViewSorter = New ListViewSortManager(lvwSystems, objListViewColumnDataTypes, intPreviousSortColumn, pubPreviousSortOrder)
        m_objListViewSorter.SortEnabled = True
        lvwSystems.EndUpdate()
        ' The progress panel is hidden and the list shown only after all rows and the sorter are
        ' in place.
        pnlProgress.Visible = False

        lvwSystems.Visible = True


        lvwSystems.Cursor = Cursors.Default
        Cursor.Current = Cursors.Default
    End Sub

#End Region

End Class
