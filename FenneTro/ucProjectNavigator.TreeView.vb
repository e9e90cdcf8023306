' Builds and drives the tree half of the project navigator: it handles toolbar commands, drag and
' drop of navigator node tags, node selection, in-place renaming, double-clicks and the
' right-click menu, and it rebuilds the top-level nodes. Every tree node carries a LocalNodeTag,
' and its NodeType decides which event is raised or which command runs. LoadRootNodes clears the
' tree and adds the outline, group and schedule nodes, while child nodes are loaded on demand in
' BeforeExpand through LoadChildNodes. Most handlers do nothing unless m_objUserSpecification is
' set, and LoadRootNodes also reads m_objLicenceInfo, so the licence must be stored before a
' rebuild.
Imports System.IO
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports ElteNex
Imports ElteNex.Events
Imports ElteNex.Interfaces
Imports SyvoNo
Imports ElteNex.Settings
Imports ElteNex.UI
Imports NorleZo
Imports QUAVOVEXSpecificationUtil
Imports LorneRen
Imports QUAVOVEXLogging

''' <summary>
''' Provides the level specification project navigator which is used to represent 
''' scope and schedule structures as a tree
''' </summary>
Partial Public Class ucProjectNavigator
    Implements IEditorToolbar

#Region "Toolbar Item Responses"

#Region "Edit"
    ''' <summary>
    ''' SelectedClause may be Nothing when no clause is selected, and it is passed on unchanged for
    ''' listeners to handle.
    ''' </summary>
    Private Sub ProjectCreateNewSchedule(sender As Object, e As EventArgs)
        RaiseEvent CreateScheduleFromEntity(Me.SelectedClause)
    End Sub

    ''' <summary>
    ''' The mode decides the route: list and search modes open the list selection, while tree mode
    ''' scrolls the editor to the clause under its system node.
    ''' </summary>
    Private Sub EditClause(sender As Object, e As EventArgs)
        Select Case Me.NavigatorMode
            Case ProjectNavigatorModes.ListView, ProjectNavigatorModes.SearchResults
                If Me.GetActiveListView.SelectedItems.Count > 0 Then
                    OpenSystemOrClause()
                End If
            Case ProjectNavigatorModes.TreeView
                If tvSpec.SelectedNode Is Nothing Then Exit Sub
                Dim selectedNode As Node = tvSpec.SelectedNode
                ScrollToChildClause(selectedNode, CType(selectedNode.Tag, LocalNodeTag))
        End Select
    End Sub

    Private Sub ProjectEditWorkSection(sender As Object, e As EventArgs)
        RaiseEvent DisplayWorkSectionEditor(Me.SelectedWorkSection)
    End Sub

    Private Sub ProjectVisualiseSystem(sender As Object, e As EventArgs)
        ' Records a benchmark marker before raising the event, so the listener's work comes after
        ' the marker.
        Benchmarker.BenchMark.Create("Editor.Open.Visualise", "")
        RaiseEvent VisualiseSystem(Me.SelectedSystem)
    End Sub
#End Region

#Region "View"

    ''' <summary>
    ''' A mouse-down call switches mode directly and clears m_bViewJustChanged. The first non-mouse
    ''' call updates the mode and sets the flag, and a following non-mouse call while the flag is
    ''' set only clears it and exits. Two non-mouse calls in a row therefore update the mode once.
    ''' </summary>
    Private Sub ProjectViewModeListView(sender As Object, e As EventArgs)
        If _currentMode <> ProjectNavigatorModes.ListView Then
            ' sender is typed Object, so IsMouseDown is resolved by late binding at run time, and
            ' the sender must expose that member.
            If sender.IsMouseDown Then
                Me.SwitchNavigationMode(ProjectNavigatorModes.ListView)
                Me.m_bViewJustChanged = False
            Else
                If Me.m_bViewJustChanged Then
                    Me.m_bViewJustChanged = False
                    Exit Sub
                End If
                Me.UpdateNavigatorMode(ProjectNavigatorModes.ListView)
                Me.m_bViewJustChanged = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same two-run pattern as the list view handler, but a non-mouse call always switches and
    ''' clears the flag the list view handler may have left, so a keyboard switch back to the tree
    ''' is not swallowed.
    ''' </summary>
    Private Sub ProjectViewModeTreeView(sender As Object, e As EventArgs)
        If _currentMode <> ProjectNavigatorModes.TreeView Then
            If sender.IsMouseDown Then
                Me.SwitchNavigationMode(ProjectNavigatorModes.TreeView)
                Me.m_bViewJustChanged = False
            Else
                Me.m_bViewJustChanged = False
                Me.UpdateNavigatorMode(ProjectNavigatorModes.TreeView)
            End If
        End If
    End Sub


#End Region

#Region "Add"
    ''' <summary>
    ''' Passes the selected classification item, which is Nothing for nodes that carry none, such as
    ''' systems or schedules.
    ''' </summary>
    Private Sub ProjectNewSystem(sender As Object, e As EventArgs)
        RaiseEvent AddNewSystem(Me.SelectedClassificationItem)
    End Sub
#End Region


#End Region

    ''' <summary>
    ''' Test a drag event to see if its a the right data and sets its effect accordingly.
    ''' </summary>
    Private Sub HandleDragOver(sender As Object, e As DragEventArgs)
        ' Drops are refused until a specification is loaded, so no download event can fire without
        ' one.
        If Me.m_objUserSpecification IsNot Nothing Then
            ' A drag may carry either one tag or an array of tags, and both are offered as Copy.
            If e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag)) OrElse e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag())) Then
                e.Effect = DragDropEffects.Copy         'can drag a system or a single classification items
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' A single tag is dispatched by its NodeType, while an array is split into batches of systems
    ''' and work sections.
    ''' </summary>
    Private Sub HandleDragDrop(sender As Object, e As DragEventArgs)
        'I'm getting a clause that has been dropped from the listview onto the project tree evaluate to see if I can use it
        If Me.m_objUserSpecification IsNot Nothing Then
            If e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag)) Then
                e.Effect = DragDropEffects.Copy
                Dim nodeTag As QUAVOVEXNavigatorNodeTag = TryCast(e.Data.GetData(GetType(QUAVOVEXNavigatorNodeTag)), QUAVOVEXNavigatorNodeTag)
                If nodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System Then
                    ' The single tag is wrapped in an array so that single and multiple drops
                    ' share the same event signature.
                    RaiseEvent DownloadSystemClause({nodeTag})
                ElseIf nodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection AndAlso nodeTag.ClassificationItemType <> ClassificationItem.ClassificationItemType.ClassificationItemGroup Then
                    RaiseEvent DownloadWorkSection({nodeTag})
                ElseIf nodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Clause Then
                    ' A clause drop raises an event with no arguments, so the dropped tag itself
                    ' is not handed on.
                    RaiseEvent ClauseDropped()
                End If
            ElseIf e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag())) Then
                e.Effect = DragDropEffects.Copy
                Dim tags() As QUAVOVEXNavigatorNodeTag = TryCast(e.Data.GetData(GetType(QUAVOVEXNavigatorNodeTag())), QUAVOVEXNavigatorNodeTag())
                'first check for systems and workSections
                Dim systemDrops() As QUAVOVEXNavigatorNodeTag = tags.Where(Function(s) s.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System).ToArray()
                If systemDrops.Length > 0 Then
                    RaiseEvent DownloadSystemClause(systemDrops)
                End If
                Dim workSectionDrops() As QUAVOVEXNavigatorNodeTag = tags.Where(Function(s) s.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection).ToArray()
                If workSectionDrops.Length > 0 Then
                    RaiseEvent DownloadWorkSection(workSectionDrops)
                End If
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

#Region "TreeView Methods"

    ''' <summary>
    ''' Provides a way of resolving the currently selected system directly from the TreeView
    ''' </summary>

    Private ReadOnly Property TreeViewSelectedSystem() As SystemEntity

        Get
            ' The result is Nothing unless the selected node's tag is a System tag whose Clause is
            ' a SystemEntity.
            Dim sys As SystemEntity = Nothing
            If tvSpec.SelectedNode IsNot Nothing Then
                Dim nodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
                If nodeTag IsNot Nothing AndAlso nodeTag.NodeType = LocalNodeTag.LocalNodeTypes.System Then
                    sys = TryCast(nodeTag.Clause, SystemEntity)
                End If
            End If
            Return sys
        End Get
    End Property

    '''<summary>
    ''' Provides a way of resolving the currently selected clause directly from the TreeView
    '''</summary>


    Private ReadOnly Property TreeViewSelectedClause As Entity

        Get
            ' Only System and Clause nodes, plus the heading named m_strHeadings(0), yield an
            ' entity. Every other node type returns Nothing.
            Dim entity As Entity = Nothing

            If tvSpec.SelectedNode IsNot Nothing Then

                Dim nodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
                If nodeTag IsNot Nothing Then
                    If nodeTag.NodeType = LocalNodeTag.LocalNodeTypes.System OrElse nodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Clause Then
                        entity = nodeTag.Clause
                    End If
                End If
                'Also need to look at heading nodes as these include the scope
                If nodeTag IsNot Nothing AndAlso nodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Heading AndAlso nodeTag.HeadingName = m_strHeadings(0) Then
                    ' For that heading node, Clause holds the entity the heading belongs to.
                    entity = nodeTag.Clause
                End If
            End If

            Return entity
        End Get
    End Property


    Private ReadOnly Property TreeViewSelectedSchedule As Schedule

        Get
            ' Both schedule nodes and clause-schedule link nodes resolve to their Schedule, and
            ' all other nodes give Nothing.
            Dim schedule As Schedule = Nothing

            If tvSpec.SelectedNode IsNot Nothing Then
                Dim nodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
                If nodeTag IsNot Nothing Then
                    If nodeTag.NodeType = LocalNodeTag.LocalNodeTypes.ClauseScheduleLink OrElse
                       nodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Schedule Then
                        schedule = nodeTag.Schedule

                    End If
                End If
            End If
            Return schedule
        End Get
    End Property


    Private ReadOnly Property TreeViewSelectedWorkSection As ClassificationItem

        Get
            ' A work section that cannot be edited gives Nothing, so commands driven by this
            ' property see no selection for it.
            Dim cltWorksection As ClassificationItem
            cltWorksection = Nothing

            If tvSpec.SelectedNode IsNot Nothing Then
                Dim nodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
                If nodeTag IsNot Nothing Then
                    If nodeTag.NodeType = LocalNodeTag.LocalNodeTypes.WorkSection AndAlso nodeTag.WorksectionCanBeEdited Then
                        cltWorksection = nodeTag.WorkSectionClassificationItem
                    End If
                End If
            End If

            Return cltWorksection
        End Get
    End Property


    Private ReadOnly Property TreeViewSelectedClassificationItem As ClassificationItem

        Get
            ' The item is read from whichever tag field matches the node type. System, Heading,
            ' Scope and schedule nodes leave it as Nothing.
            Dim cltItem As ClassificationItem = Nothing

            If tvSpec.SelectedNode IsNot Nothing Then
                Dim nodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
                If nodeTag IsNot Nothing Then

                    Select Case nodeTag.NodeType

                        Case LocalNodeTag.LocalNodeTypes.Clause
                            cltItem = nodeTag.ClauseClassificationItem

                        Case LocalNodeTag.LocalNodeTypes.Group
                            cltItem = nodeTag.GroupClassificationItem

                        Case LocalNodeTag.LocalNodeTypes.SubGroup
                            cltItem = nodeTag.SubGroupClassificationItem

                        Case LocalNodeTag.LocalNodeTypes.WorkSection
                            cltItem = nodeTag.WorkSectionClassificationItem

                    End Select
                End If
            End If

            Return cltItem
        End Get
    End Property

    ''' <summary>
    ''' bRefresh is passed straight through to LoadRootNodes.
    ''' </summary>
    Private Sub InitialiseProjectTreeView(Optional bRefresh As Boolean = False)

        LoadRootNodes(bRefresh)
    End Sub

    ''' <summary>
    ''' A public rebuild of the root nodes, which always passes False for bRefresh.
    ''' </summary>
    Public Sub RefreshTree()
        LoadRootNodes(False)
    End Sub

    ''' <summary>
    ''' Does nothing when no specification is loaded. The licence is stored first because
    ''' LoadRootNodes uses it for the schedule service-level check.
    ''' </summary>
    Public Sub LibrariesChanged(objLicenceInfo As LicenceInfo)
        'when called make sure that we really have a specification
        If Me.m_objUserSpecification IsNot Nothing Then
            Me.m_objLicenceInfo = objLicenceInfo
            Me.InitialiseProjectTreeView()
            Me.InitialiseListView()
        End If
    End Sub

    Private Sub tvSpec_AfterCellEdit(ByVal sender As Object, ByVal e As DevComponents.AdvTree.CellEditEventArgs) Handles tvSpec.AfterCellEdit

        ' Starts as True, so any path that does not finish a rename ends with the edit cancelled.
        Dim bCancel As Boolean = True

        ' Empty text is rejected at once, and this early exit skips the command availability
        ' refresh at the end.
        If String.IsNullOrEmpty(e.NewText) Then
            e.Cancel = True
            Exit Sub

        End If

        If e.Cell IsNot Nothing Then
            'get the node associated with this cell
            If e.Cell.Parent IsNot Nothing Then
                Dim actionNode As Node = e.Cell.Parent
                Dim nodeTag As LocalNodeTag = CType(actionNode.Tag, LocalNodeTag)

                ' String.Compare is case-sensitive, so changing "Wall" to "wall" counts as a
                ' rename. Identical text leaves bCancel True.
                If actionNode IsNot Nothing AndAlso nodeTag IsNot Nothing AndAlso String.Compare(actionNode.Text, e.NewText) <> 0 Then
                    ' Only clause and system nodes can be renamed, and edits on other node types
                    ' are cancelled.
                    If nodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Clause OrElse
                                nodeTag.NodeType = LocalNodeTag.LocalNodeTypes.System Then
                        'get the entity
                        Dim entity As Entity = nodeTag.Clause
                        entity.Title = e.NewText
                        ' Updates just this entity's ID in the update list, then SaveStructure
                        ' persists the change.
                        entity.Update(New List(Of Guid)(New Guid() {nodeTag.Clause.EntityID}), SaveListItemType.updateList)
                        m_objUserSpecification.SaveListManager.SaveStructure()
                        bCancel = False
                    End If
                End If
            End If
        End If
        ' Cancel is cleared only after a successful rename and save.
        e.Cancel = bCancel
        TreeViewUpdateCommandAvilability()
    End Sub

    Private Sub tvSpec_AfterSelect(sender As Object, e As AdvTreeNodeEventArgs) Handles tvSpec.AfterNodeSelect

        Dim nodeTag As LocalNodeTag = Nothing

        ' Shows the wait cursor while selection listeners run, and restores it at the end of the
        ' handler.
        Cursor.Current = Cursors.WaitCursor
        ' Command availability is refreshed before any selection event is raised.
        TreeViewUpdateCommandAvilability()

        If e.Node IsNot Nothing Then
            nodeTag = TryCast(e.Node.Tag, LocalNodeTag)
        End If

        If nodeTag IsNot Nothing Then
            Select Case nodeTag.NodeType
                ' Systems and clauses both raise ClauseSelected with the tag's entity.
                Case LocalNodeTag.LocalNodeTypes.System, LocalNodeTag.LocalNodeTypes.Clause
                    Dim entity As Entity = nodeTag.Clause
                    RaiseEvent ClauseSelected(entity)

                Case LocalNodeTag.LocalNodeTypes.Group
                    Dim clt As ClassificationItem = nodeTag.GroupClassificationItem
                    RaiseEvent ClassificationItemSelected(clt)

                Case LocalNodeTag.LocalNodeTypes.SubGroup
                    Dim clt As ClassificationItem = nodeTag.SubGroupClassificationItem
                    RaiseEvent ClassificationItemSelected(clt)

                Case LocalNodeTag.LocalNodeTypes.WorkSection
                    Dim clt As ClassificationItem = nodeTag.WorkSectionClassificationItem
                    RaiseEvent ClassificationItemSelected(clt)

                ' The event is raised for every heading, with no heading name or entity attached.
                Case LocalNodeTag.LocalNodeTypes.Heading
                    RaiseEvent HeadingSelected()

            End Select
        End If

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub tvSpec_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles tvSpec.DragOver
        HandleDragOver(sender, e)
    End Sub

    Private Sub tvSpec_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles tvSpec.DragDrop
        HandleDragDrop(sender, e)
    End Sub


    ''' <summary>
    ''' Children are loaded only when the node has none, so later expansions reuse the nodes already
    ''' loaded.
    ''' </summary>
    Private Sub tvSpec_BeforeExpand(ByVal sender As Object, ByVal e As DevComponents.AdvTree.AdvTreeNodeEventArgs) Handles tvSpec.BeforeExpand

        'Within the base architecture the tree will be populated with all nodes
        'When migrating to the scalable architecture we need to load the nodes on demand so when expansion occurs
        'check to see if we have any nodes and if not then perform the loading

        If e.Node.Nodes.Count = 0 Then
            LoadChildNodes(e.Node)
        End If

        ' Set to Auto after loading, so the expander no longer shows if LoadChildNodes added
        ' nothing.
        e.Node.ExpandVisibility = DevComponents.AdvTree.eNodeExpandVisibility.Auto

    End Sub

    Private Sub tvSpec_DoubleClick(sender As Object, e As EventArgs) Handles tvSpec.DoubleClick
        Dim selectedNode As Node = tvSpec.SelectedNode
        If selectedNode IsNot Nothing Then
            Dim nodeTag As LocalNodeTag = TryCast(selectedNode.Tag, LocalNodeTag)
            If nodeTag Is Nothing Then Exit Sub
            Select Case nodeTag.NodeType
                ' Double-clicking the specification, prelims or schedule root nodes has no effect.
                Case LocalNodeTag.LocalNodeTypes.Specification, LocalNodeTag.LocalNodeTypes.Prelims, LocalNodeTag.LocalNodeTypes.Schedule_Root
                    'do nothing
                    Exit Sub
                Case LocalNodeTag.LocalNodeTypes.Scope
                    ' Records a benchmark marker tagged as coming from the tree view, then opens
                    ' the outline.
                    Benchmarker.BenchMark.Create("Editor.Open.Outline", "From tree view")
                    Me.ProjectViewScopeCommand.Execute()
                Case LocalNodeTag.LocalNodeTypes.System
                    Me.ProjectEditSystemCommand.Execute()
                Case LocalNodeTag.LocalNodeTypes.Clause
                    ' Clause double-clicks scroll the editor to the clause within the entity two
                    ' levels up the tree.
                    ScrollToChildClause(selectedNode, nodeTag)

                Case LocalNodeTag.LocalNodeTypes.ClauseScheduleLink, LocalNodeTag.LocalNodeTypes.Schedule
                    Me.ProjectEditAsScheduleCommand.Execute()

                Case LocalNodeTag.LocalNodeTypes.Heading
                    ' Only the first heading scrolls, and it passes the same entity as both the
                    ' system and the clause target.
                    If nodeTag.HeadingName = m_strHeadings(0) Then
                        RaiseEvent ScrollEditorToClause(DirectCast(nodeTag.Clause, SystemEntity), nodeTag.Clause)
                    End If
                    Exit Sub

                Case LocalNodeTag.LocalNodeTypes.WorkSection
                    ' Work sections that cannot be edited ignore the double-click.
                    If nodeTag.WorksectionCanBeEdited Then
                        Me.ProjectEditWorkSectionCommand.Execute()
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The grandparent node's Clause is treated as the parent system. A node with fewer than two
    ''' ancestors, or a grandparent without a LocalNodeTag, raises nothing.
    ''' </summary>
    Private Sub ScrollToChildClause(node As Node, nodeTag As LocalNodeTag)
        If node.Parent IsNot Nothing AndAlso node.Parent.Parent IsNot Nothing Then
            Dim parentNodeTag As LocalNodeTag = TryCast(node.Parent.Parent.Tag, LocalNodeTag)
            If parentNodeTag IsNot Nothing Then
                Dim parentEntity As Entity = parentNodeTag.Clause
                RaiseEvent ScrollEditorToClause(DirectCast(parentEntity, SystemEntity), nodeTag.Clause)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This overload takes the entities directly and raises nothing if either one is Nothing.
    ''' </summary>
    Private Sub ScrollToChildClause(parent As Entity, child As Entity)
        If parent IsNot Nothing AndAlso child IsNot Nothing Then
            RaiseEvent ScrollEditorToClause(DirectCast(parent, SystemEntity), child)
        End If
    End Sub

    Private Sub tvSpec_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tvSpec.MouseUp
        ' Only right-clicks are handled, and nothing happens while no specification is loaded.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If Me.m_objUserSpecification Is Nothing Then Exit Sub
            ' Right-clicking empty space clears the selection, so the menu's commands are
            ' evaluated with nothing selected.
            If tvSpec.GetNodeAt(e.Location) Is Nothing Then
                tvSpec.SelectedNodes.Clear()
                tvSpec.SelectedNode = Nothing
            End If

            TreeViewUpdateCommandAvilability()
            ' The menu pops up at the screen cursor position after command availability has been
            ' refreshed.
            Me.biProjectNavigatorRightClick.Popup(Cursor.Position)
        End If
    End Sub

    Private Sub tvSpec_MouseMove(sender As Object, e As MouseEventArgs) Handles tvSpec.MouseMove
        ' Shows the hovered node's text as a tooltip, but only for nodes that carry a tag.
        Dim nd As Node = tvSpec.GetNodeAt(e.X, e.Y)

        If Not nd Is Nothing AndAlso Not nd.Tag Is Nothing Then
            ' The tooltip is set only when the text changes, so it is not reset on every mouse
            ' move over the same node.
            If nd.Text <> ttToolTip.GetToolTip(tvSpec) Then
                ttToolTip.SetToolTip(tvSpec, nd.Text)
            End If
        Else
            ' An empty string clears the tooltip over untagged nodes and empty space.
            ttToolTip.SetToolTip(tvSpec, "")
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the top level from scratch, in this order: the outline node, then group nodes, then
    ''' the schedules root with its schedules. Existing child nodes are discarded.
    ''' </summary>
    Private Sub LoadRootNodes(Optional bRefresh As Boolean = False)
        Dim scheduleRoot As Node = Nothing
        Dim newNode As Node
        Dim newNodeTag As LocalNodeTag

        Me.tvSpec.Cursor = Cursors.WaitCursor

        'clear the existing nodes
        Me.tvSpec.Nodes.Clear()

        ' The outline node is always added first, whatever the specification contains.
        newNode = New Node("Outline specification", ElementStyleNormal)
        With newNode
            .Name = "Scope"
            .Tag = LocalNodeTag.CreateTag(LocalNodeTag.LocalNodeTypes.Scope)
            .ImageKey = "outline"
        End With
        tvSpec.Nodes.Add(newNode)

        ' Check if options enable seeing the notifications
        Dim hasPermissionToSeeNotifications As Boolean = Not ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(True)

        'add the nodes for the groups
        'groups can be added if either they are editable or they contain systems
        Dim cltItems() As ClassificationItem = Me.m_objUserSpecification.GetGroups
        ' A group that is not excluded and has systems gets a folder icon. Otherwise, an editable
        ' work section group gets a prelim or folder icon. Any other group gets no node.
        For Each cltItem As ClassificationItem In cltItems
            newNodeTag = LocalNodeTag.CreateGroupTag(cltItem)
            If Not cltItem.Excluded AndAlso cltItem.HasSystems Then
                newNode = New Node(cltItem.CAWSNotation & " " & cltItem.Title, ElementStyleNormal)
                newNode.Name = cltItem.Notation
                newNode.Tag = newNodeTag

                Dim strImageKey As String = "folder"
                ' AppendValidateIcon may change strImageKey according to the notification flag and
                ' any outstanding validate actions.
                Me.AppendValidateIcon(hasPermissionToSeeNotifications, newNodeTag.ValidateActionsOutstanding, strImageKey)
                newNode.ImageKey = strImageKey
                ' The expander is forced visible because children are not loaded yet, and
                ' expanding the node triggers the load in BeforeExpand.
                newNode.ExpandVisibility = eNodeExpandVisibility.Visible
                tvSpec.Nodes.Add(newNode)
            ElseIf cltItem.IsEditableWorksection AndAlso cltItem.GetEditableWorksections Then
                newNode = New Node(cltItem.CAWSNotation & " " & cltItem.Title, ElementStyleNormal)
                newNode.Name = cltItem.Notation
                newNode.Tag = newNodeTag
                Dim strImageKey As String = ""
                If cltItem.IsPrelim Then
                    strImageKey = "project-management"
                Else
                    strImageKey = "folder"
                End If
                Me.AppendValidateIcon(hasPermissionToSeeNotifications, newNodeTag.ValidateActionsOutstanding, strImageKey)
                newNode.ImageKey = strImageKey
                newNode.ExpandVisibility = eNodeExpandVisibility.Visible
                tvSpec.Nodes.Add(newNode)
            End If
        Next

        ' The schedules root is created only when the first schedule with at least one
        ' non-excluded link is found, so no root appears if none qualify.
        Dim schedules() As Schedule = Me.m_objUserSpecification.GetSchedules
        If schedules.Any() Then
            Dim hasUpdates As Boolean = False
            For Each sched As Schedule In schedules
                If Not sched.IsExcluded Then
                    Dim scheduleLinks As ScheduleLinkInfo() = sched.GetScheduleLinks
                    If scheduleLinks.Any(Function(ent) Not ent.IsExcluded) Then
                        If scheduleRoot Is Nothing Then
                            scheduleRoot = New Node("Schedules", ElementStyleNormal)
                            scheduleRoot.Name = "Schedule"
                            scheduleRoot.Tag = LocalNodeTag.CreateTag(LocalNodeTag.LocalNodeTypes.Schedule_Root)
                            scheduleRoot.ImageKey = "schedule"
                            tvSpec.Nodes.Add(scheduleRoot)
                        End If
                        ' Links are synchronised before the schedule tag and node are built from
                        ' them.
                        sched.SyncScheduleLinks()

                        Dim scheduleTag As LocalNodeTag = LocalNodeTag.CreateScheduleTag(sched)
                        newNode = New Node(sched.Title, ElementStyleNormal)
                        newNode.Name = sched.Title
                        newNode.Tag = scheduleTag
                        'get the service level of the first link - used to determine permissions
                        scheduleTag.ServiceLevel = sched.GetScheduleLinks()(0).EntityLink.GetTotalServiceLevel
                        ' The icon depends on the schedule instance type, and any other type
                        ' leaves ImageKey unset.
                        Select Case sched.GetScheduleInstanceType
                            Case Schedule.ScheduleTypes.clause
                                ' A single schedule with outstanding validate actions is enough to
                                ' mark the schedules root with the update icon.
                                If scheduleTag.ValidateActionsOutstanding Then
                                    hasUpdates = True
                                    newNode.ImageKey = "clause-scheduled-update"
                                Else
                                    newNode.ImageKey = "clause-scheduled"
                                End If

                            Case Schedule.ScheduleTypes.system
                                If scheduleTag.ValidateActionsOutstanding Then
                                    hasUpdates = True
                                    newNode.ImageKey = "systemOutline-scheduled-update"
                                Else
                                    newNode.ImageKey = "systemOutline-scheduled"
                                End If

                        End Select

                        ' Disable the schedule if user does not have the license with the systems service level
                        Try
                            ' Without the licence, the icon key is changed, for example from
                            ' "clause-scheduled-update" to "clause-hidden-update", and the node
                            ' gets the no-access style.
                            If Not ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, sched.GetScheduleLinks()(0).EntityLink.GetTotalServiceLevel, True) Then
                                newNode.ImageKey = newNode.ImageKey.Replace("scheduled", "hidden")
                                newNode.Style = ElementStyleNoAccess
                            End If
                        Catch ex As Exception
                            Logging.WriteLogEntry(ex)
                        End Try
                        ' The node is added whether the user has access or not, and only its
                        ' appearance differs.
                        scheduleRoot.Nodes.Add(newNode)
                    End If
                End If
            Next

            If scheduleRoot IsNot Nothing Then
                If hasUpdates Then
                    ' Turns "schedule" into "schedule-update". The else branch leaves the key
                    ' unchanged because the root was just created with the plain key.
                    scheduleRoot.ImageKey &= "-update"
                Else
                    scheduleRoot.ImageKey = scheduleRoot.ImageKey.Replace("-update", "")
                End If
            End If
        End If

        ' Saves the structure at the end of every rebuild, including rebuilds from RefreshTree and
        ' LibrariesChanged.
        Me.m_objUserSpecification.SaveListManager.SaveStructure()

        Me.tvSpec.Cursor = Cursors.Default
    End Sub

End Class
