' Handles the commands, drag-and-drop and tree events of a project navigator that shows the loaded
' user specification either as a tree (tvSpec) or as a list (lvwSystems). Most command handlers
' branch on m_objCurrentMode. They either pass the call to a TreeView or ListView counterpart, or
' read the selected item's LocalNodeTag and raise an event with the matching entity, schedule or
' classification item, leaving the actual work to listeners. List items whose clause has a
' non-empty office master ID get an "-OM" marker in their image key after the clause is re-read
' from m_objUserSpecification. Drag-and-drop and the context menu do nothing unless
' m_objUserSpecification is set, while tree nodes load their children lazily on first expand.
Imports ElteNex.MeasurementConversion
Imports ElteNex.UI
Imports DorvaBex
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports ElteNex
Imports QUAVOVEXSpecificationUtil
Imports QUAVOVEXSpecificationUtil.Benchmarker
Imports NorleZo
Imports QuadaTix
Imports System.IO
Imports QUAVOVEXLogging
Imports SelmeLia.CheckOutLogging

Partial Public Class ucProjectNavigator
    Implements ElteNex.UI.IEditorToolbar

#Region "Enums"

#End Region

#Region "Constants"

''' <summary>
''' Walks every list item and, for each non-heading item with a clause, re-reads the entity by ID so
''' the tag holds the current copy, then marks the icon when that clause has an office master. It
''' only adds the marker and never removes one.
''' </summary>
Private Sub ListViewRefreshOMIcons()
    For Each objListviewItem As ListViewItem In lvwSystems.Items
        Dim objtag As LocalNodeTag = TryCast(objListviewItem.Tag, LocalNodeTag)
        If Not objtag Is Nothing Then
            Dim blnIncludeOMMarker As Boolean = False
            If objtag.NodeType <> LocalNodeTag.LocalNodeTypes.Heading AndAlso objtag.Clause IsNot Nothing Then
                ' If the lookup returns Nothing, the tag keeps its older clause, and the
                ' office-master test below runs on that older copy.
                Dim objClause As DorvaBex.Entity = m_objUserSpecification.GetEntityByID(objtag.Clause.EntityID)
                If objClause IsNot Nothing Then
                    'Refresh the clause within the tag in case it has been updated or has links to prelims added
                    objtag.Clause = objClause
                End If

                ' A nullable ID that holds Guid.Empty counts the same as no value, so only a real
                ' office master ID sets the marker.
                If objtag.Clause.OfficeMasterID.HasValue AndAlso objtag.Clause.OfficeMasterID.Value <> Guid.Empty Then
                    blnIncludeOMMarker = True
                End If
            End If

            ' Items that fail the test keep their current key unchanged, including any "-OM"
            ' marker set earlier.
            If blnIncludeOMMarker Then
                objListviewItem.ImageKey = GetImageKeyForOM(objListviewItem.ImageKey)
            End If
        End If
    Next
End Sub

''' <summary>
''' Does the same refresh as ListViewRefreshOMIcons but only for items whose clause EntityID equals
''' entityId; no other item is re-read or touched. If several items share that ID, each one is
''' updated.
''' </summary>
Private Sub ListViewRefreshSpecificOMIcon(entityId As Guid)
    For Each objListviewItem As ListViewItem In lvwSystems.Items
        Dim objtag As LocalNodeTag = TryCast(objListviewItem.Tag, LocalNodeTag)
        If objtag IsNot Nothing Then
            Dim blnIncludeOMMarker As Boolean = False
            If objtag.NodeType <> LocalNodeTag.LocalNodeTypes.Heading AndAlso objtag.Clause IsNot Nothing Then
                If objtag.Clause.EntityID = entityId Then
                    Dim objClause As DorvaBex.Entity = m_objUserSpecification.GetEntityByID(objtag.Clause.EntityID)
                    If objClause IsNot Nothing Then
                        'Refresh the clause within the tag in case it has been updated or has links to prelims added
                        objtag.Clause = objClause
                    End If

                    If objtag.Clause.OfficeMasterID.HasValue AndAlso objtag.Clause.OfficeMasterID.Value <> Guid.Empty Then
                        blnIncludeOMMarker = True
                    End If
                End If

            End If

            If blnIncludeOMMarker Then
                objListviewItem.ImageKey = GetImageKeyForOM(objListviewItem.ImageKey)
            End If
        End If
    Next
End Sub

''' <summary>
''' Inserts the office-master marker into an image key and is idempotent. For example, "system"
''' becomes "system-OM", "system-update" becomes "system-OM-update", and any key already holding
''' "-OM" comes back unchanged.
''' </summary>
Private Function GetImageKeyForOM(currentImageKey As String) As String

    If currentImageKey.Contains("-OM") Then
        Return currentImageKey
    Else
        Dim newImageKey As String = currentImageKey
        ' The "-update" suffix stays last so the marker is placed before it; Replace changes every
        ' occurrence of "-update".
        If newImageKey.Contains("-update") Then
            newImageKey = newImageKey.Replace("-update", "-OM-update")
        Else
            newImageKey = newImageKey & "-OM"
        End If
        Return newImageKey
    End If


End Function

#End Region

#Region "Chapter Drop Links - Create Revision Label"
''' <summary>
''' Passes the command on to listeners with no selection data.
''' </summary>
Private Sub DoCreateRevisionLabel(ByVal sender As Object, ByVal e As System.EventArgs)
    RaiseEvent CreateRevisionLabel()
End Sub
#End Region

#Region "Chapter ViewRevisionHistory"

''' <summary>
''' Falls back to project-level history when the tree has no selected node or the list does not have
''' exactly one selected item. Otherwise it chooses the system or prelim history event from the node
''' type of the selected tag.
''' </summary>
Private Sub ProjectViewRevisionHistory(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim objLastSelectedNode As LocalNodeTag = Nothing

    Select Case m_objCurrentMode
        Case ProjectNavigatorModes.TreeView
            If tvSpec.SelectedNode IsNot Nothing Then
                objLastSelectedNode = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
            Else
                ' Exit Sub keeps the node-type dispatch below from running once the project-level
                ' event has been raised.
                RaiseEvent ViewProjectRevisionHistory()
                Exit Sub
            End If

        Case ProjectNavigatorModes.ListView
            If lvwSystems.SelectedItems.Count = 1 Then
                objLastSelectedNode = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)
            Else
                RaiseEvent ViewProjectRevisionHistory()
                Exit Sub
            End If

    End Select

    ' If the selected Tag is not a LocalNodeTag, no event is raised at all, not even the
    ' project-level one.
    If objLastSelectedNode IsNot Nothing Then
        Select Case objLastSelectedNode.NodeType
            Case LocalNodeTag.LocalNodeTypes.System
                ' The payload comes from the SelectedSystem property, not from
                ' objLastSelectedNode.Clause.
                RaiseEvent ViewSystemRevisionHistory(SelectedSystem)
            Case LocalNodeTag.LocalNodeTypes.WorkSection And objLastSelectedNode.WorksectionCanBeEdited
                RaiseEvent ViewPrelimRevisionHistory(SelectedWorkSection)
        End Select
    End If
End Sub
#End Region

#Region "Chapter Remove from my project"


''' <summary>
''' Sends the call to the implementation for the current view mode; any other mode value does
''' nothing.
''' </summary>
Private Sub ProjectRemoveFromMyProject(ByVal sender As Object, ByVal e As System.EventArgs)
    Select Case m_objCurrentMode
        Case ProjectNavigatorModes.TreeView
            TreeViewProjectRemoveFromMyProject(sender, e)
        Case ProjectNavigatorModes.ListView
            ListViewProjectRemoveFromMyProject(sender, e)
    End Select
End Sub


#End Region

#Region "Chapter Edit Title"


''' <summary>
''' Routes the title edit to the tree or list version by current mode, so both views share one
''' command.
''' </summary>
Private Sub ProjectEditTitle(ByVal sender As Object, ByVal e As System.EventArgs)
    Select Case m_objCurrentMode
        Case ProjectNavigatorModes.TreeView
            TreeViewProjectEditTitle(sender, e)
        Case ProjectNavigatorModes.ListView
            ListViewProjectEditTitle(sender, e)
    End Select
End Sub

#End Region

#Region "Chapter"

#Region "Chapter Duplicate System"


''' <summary>
''' Routes system duplication by current mode, like the other command dispatchers here.
''' </summary>
Private Sub ProjectDuplicateSystem(ByVal sender As Object, ByVal e As System.EventArgs)
    Select Case m_objCurrentMode
        Case ProjectNavigatorModes.TreeView
            TreeViewProjectDuplicateSystem(sender, e)
        Case ProjectNavigatorModes.ListView
            ListViewProjectDuplicateSystem(sender, e)
    End Select
End Sub

#End Region

#Region "Chapter Duplicate System N times"


''' <summary>
''' Routes the repeated-duplication command by current mode, so each view prompts and duplicates in
''' its own way.
''' </summary>
Private Sub ProjectDuplicateSystemNTimes(ByVal sender As Object, ByVal e As System.EventArgs)
    Select Case m_objCurrentMode
        Case ProjectNavigatorModes.TreeView
            TreeViewProjectDuplicateSystemNTimes(sender, e)
        Case ProjectNavigatorModes.ListView
            ListViewProjectDuplicateSystemNTimes(sender, e)
    End Select
End Sub

#End Region

#End Region

#Region "Chapter"

#Region "Chapter Duplicate System"


Private Sub ProjectAddToOfficeMasters2(ByVal sender As Object, ByVal e As System.EventArgs)

End Sub

#End Region

#End Region

#Region "Chapter Add to Office Masters"

''' <summary>
''' Raises AddEntityToOfficeMaster with the selected clause's ID and a parent system ID. In tree
''' mode the parent is found by walking up from the selected node, while in list mode the selected
''' item's own clause ID is used.
''' </summary>
Private Sub ProjectAddToOfficeMasters(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim objLastSelectedNode As LocalNodeTag = Nothing
    ' Stays Guid.Empty in list mode when there is not exactly one selected item or that item has
    ' no clause.
    Dim parentSystemId As Guid = Guid.Empty

    Select Case m_objCurrentMode
        Case ProjectNavigatorModes.TreeView
            ' Tree mode reads SelectedNode directly, so this path needs a selected node that is,
            ' or sits below, a system node.
            objLastSelectedNode = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
            parentSystemId = Me.GetParentSystemTag(tvSpec.SelectedNode).Clause.EntityID
        Case ProjectNavigatorModes.ListView
            If lvwSystems.SelectedItems.Count = 1 Then
                objLastSelectedNode = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)
                If objLastSelectedNode IsNot Nothing Then
                    If objLastSelectedNode.Clause IsNot Nothing Then
                        parentSystemId = objLastSelectedNode.Clause.EntityID
                    End If
                End If
            End If

    End Select

    If objLastSelectedNode IsNot Nothing Then
        ' The clause is read only after the null check on the tag, because the event needs its
        ' EntityID.
        Dim objEntity As Entity = objLastSelectedNode.Clause

        RaiseEvent AddEntityToOfficeMaster(m_objUserSpecification, objEntity.EntityID, parentSystemId)
        ' Both views refresh their command availability whatever the current mode, so the hidden
        ' view is also up to date after the entity changes.
        TreeViewUpdateCommandAvilability()
        ListViewUpdateCommandAvilability()
    End If
End Sub
#End Region

#Region "Project View Scope"


''' <summary>
''' Passes the command on to listeners with no payload; listeners decide what scope to show.
''' </summary>
Private Sub ProjectViewScope(ByVal sender As Object, ByVal e As System.EventArgs)
    RaiseEvent DisplayScope()
End Sub

#End Region

    ''' <summary>
    ''' Climbs recursively through node.Parent until it reaches a tag whose clause is of type System
    ''' and returns that tag. For example, a node two levels below a system node is resolved in
    ''' three calls. Every node on the way needs a LocalNodeTag with a non-null Clause, and some
    ''' ancestor must be a system.
    ''' </summary>
    Private Function GetParentSystemTag(node As DevComponents.AdvTree.Node) As LocalNodeTag
        Dim nodeTag As LocalNodeTag = TryCast(node.Tag, LocalNodeTag)

        If nodeTag.Clause.Type = Entity.ClauseType.System Then
            Return nodeTag
        Else
            Return GetParentSystemTag(node.Parent)
        End If
    End Function

#Region "Project Edit System"


''' <summary>
''' Creates a benchmark entry for opening the system editor before raising the event, so the entry
''' comes before the editor opens.
''' </summary>
Private Sub ProjectEditSystem(ByVal sender As Object, ByVal e As System.EventArgs)
    BenchMark.Create("Editor.Open.System", "From tree view")
    RaiseEvent DisplaySystemEditor(SelectedSystem)
End Sub

#End Region

#Region "Chapter Edit As Schedule"

''' <summary>
''' SelectedSchedule may be Nothing when no schedule or schedule link is selected; it is passed on
''' unchecked.
''' </summary>
Private Sub ProjectEditAsSchedule(ByVal sender As Object, ByVal e As System.EventArgs)
    RaiseEvent DisplayScheduleEditor(SelectedSchedule)
End Sub

#End Region

#Region "Chapter Remove From Schedule"

''' <summary>
''' Works only on the tree selection. A clause-schedule link removes that clause from its schedule,
''' while a schedule node passes Nothing as the entity and leaves listeners to act on the schedule
''' alone.
''' </summary>
Private Sub ProjectRemoveFromSchedule(ByVal sender As Object, ByVal e As System.EventArgs)
    If tvSpec.SelectedNode IsNot Nothing Then
        Dim objLastSelectedNode As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
        If objLastSelectedNode IsNot Nothing Then
            Select Case objLastSelectedNode.NodeType
                Case LocalNodeTag.LocalNodeTypes.ClauseScheduleLink
                    RaiseEvent RemoveEntityFromSchedule(objLastSelectedNode.Clause, objLastSelectedNode.Schedule)
                Case LocalNodeTag.LocalNodeTypes.Schedule
                    RaiseEvent RemoveEntityFromSchedule(Nothing, objLastSelectedNode.Schedule)
            End Select
        End If
    End If
End Sub

#End Region

#Region "Chapter Create New Schedule"

''' <summary>
''' SelectedClause is passed on without a null check, so listeners receive Nothing when no clause,
''' system or first heading is selected.
''' </summary>
Private Sub ProjectCreateNewSchedule(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim objClause As Entity = SelectedClause
    RaiseEvent CreateScheduleFromEntity(objClause)
End Sub


#End Region

#Region "Chapter Edit Work Section"


''' <summary>
''' SelectedWorkSection is Nothing for work sections that cannot be edited, and that is what
''' listeners then receive.
''' </summary>
Private Sub ProjectEditWorkSection(ByVal sender As Object, ByVal e As System.EventArgs)
    RaiseEvent DisplayWorkSectionEditor(SelectedWorkSection)
End Sub

#End Region

#Region "Chapter Visualise System"


Private Sub ProjectVisualiseSystem(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Creates a benchmark entry for opening the visualiser before the request is raised.
    BenchMark.Create("Editor.Open.Visualise", "")
    RaiseEvent VisualiseSystem(SelectedSystem)
End Sub

#End Region

#Region "Chapter View Mode"
''' <summary>
''' A mouse-driven trigger switches to the list view and clears m_bViewJustChanged. A trigger
''' without the mouse switches and sets the flag instead. sender is Object, so IsMouseDown is
''' resolved late-bound at run time.
''' </summary>
Private Sub ProjectViewModeListView(ByVal sender As Object, ByVal e As System.EventArgs)
    If m_objCurrentMode <> ProjectNavigatorModes.ListView Then
        If sender.IsMouseDown Then
            UpdateNavigatorMode(ProjectNavigatorModes.ListView)
            m_bViewJustChanged = False
        Else
            ' A True flag left by an earlier non-mouse switch makes this call return without
            ' switching and resets the flag, so only one of two back-to-back non-mouse triggers
            ' takes effect.
            If m_bViewJustChanged Then
                'drops down so skip
                m_bViewJustChanged = False
                Return
            End If
            UpdateNavigatorMode(ProjectNavigatorModes.ListView)
            m_bViewJustChanged = True
        End If
    End If
End Sub

Private Sub ProjectViewModeTreeView(ByVal sender As Object, ByVal e As System.EventArgs)
    ' A non-mouse call switches too and clears the flag the list-view handler may have left, so a
    ' keyboard switch back to the tree is not swallowed.
    If m_objCurrentMode <> ProjectNavigatorModes.TreeView Then
        ' Both branches switch and clear the flag, so the mouse state does not change the result
        ' here, unlike in the list-view handler.
        If sender.IsMouseDown Then
            UpdateNavigatorMode(ProjectNavigatorModes.TreeView)
            m_bViewJustChanged = False
        Else
            UpdateNavigatorMode(ProjectNavigatorModes.TreeView)
            m_bViewJustChanged = False
        End If
    End If
End Sub
#End Region


Private Sub ProjectNewSystem(ByVal sender As Object, ByVal e As System.EventArgs)
    ' SelectedClassificationItem resolves from the tree node type, so a system or heading
    ' selection sends Nothing.
    RaiseEvent AddNewSystem(SelectedClassificationItem)
End Sub


#Region "DragDrop"
''' <summary>
''' Shows the copy cursor only when a specification is loaded and the payload is a single
''' QUAVOVEXNavigatorNodeTag or an array of them. These format checks match the ones HandleDragDrop
''' tests.
''' </summary>
Private Sub HandleDragOver(sender As Object, e As System.Windows.Forms.DragEventArgs)
    If m_objUserSpecification IsNot Nothing AndAlso _
       ((e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag))) OrElse _
        e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag()))) Then
        e.Effect = DragDropEffects.Copy
    Else
        e.Effect = DragDropEffects.None
    End If
End Sub

''' <summary>
''' A single dropped tag raises one event by its node type, with systems and work sections wrapped
''' in one-element arrays. An array is split into its system tags and its work-section tags, and an
''' event is raised for each group that is not empty, systems first. Clause tags inside an array are
''' ignored.
''' </summary>
Private Sub HandleDragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs)
    If m_objUserSpecification IsNot Nothing Then
        If e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag)) Then
            e.Effect = DragDropEffects.Copy
            Dim objNavTag As QUAVOVEXNavigatorNodeTag = TryCast(e.Data.GetData(GetType(QUAVOVEXNavigatorNodeTag)), QUAVOVEXNavigatorNodeTag)
            If objNavTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System Then
                RaiseEvent DownloadSystemClause(New QUAVOVEXNavigatorNodeTag() {objNavTag})
            ElseIf objNavTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection AndAlso objNavTag.ClassificationItemType <> CType(Nothing, DorvaBex.ClassificationItem.ClassificationItemType) Then
                RaiseEvent DownloadWorkSection(New QUAVOVEXNavigatorNodeTag() {objNavTag})
            ElseIf objNavTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Clause Then
                ' A single dropped clause only raises ClauseDropped, which carries no payload
                ' about which clause was dropped.
                RaiseEvent ClauseDropped()
            End If
        ElseIf e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag())) Then
            e.Effect = DragDropEffects.Copy
            Dim objNavTags As QUAVOVEXNavigatorNodeTag() = TryCast(e.Data.GetData(GetType(QUAVOVEXNavigatorNodeTag())), QUAVOVEXNavigatorNodeTag())
            ' The array is filtered twice with LINQ, so one drop holding both kinds of tag raises
            ' both download events.
            Dim objSystemNavTags As QUAVOVEXNavigatorNodeTag() = objNavTags.Where(Function(s) s.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System).ToArray
            If objSystemNavTags.Length > 0 Then
                RaiseEvent DownloadSystemClause(objSystemNavTags)
            End If
            Dim objPrelimNavTags As QUAVOVEXNavigatorNodeTag() = objNavTags.Where(Function(w) w.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection).ToArray
            If objPrelimNavTags.Length > 0 Then
                RaiseEvent DownloadWorkSection(objPrelimNavTags)
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    Else
        e.Effect = DragDropEffects.None
    End If
End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns Nothing unless the selected node is a System node whose clause is actually a
    ''' SystemEntity.
    ''' </summary>
    Private ReadOnly Property TreeViewSelectedSystem As SystemEntity
        Get
            Dim objClause As SystemEntity = Nothing

            If tvSpec.SelectedNode IsNot Nothing Then
                Dim objLocalNodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
                If Not objLocalNodeTag Is Nothing AndAlso objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.System Then
                    objClause = TryCast(objLocalNodeTag.Clause, SystemEntity)
                End If
            End If

            Return objClause

        End Get
    End Property

    ''' <summary>
    ''' Gives the clause of a System or Clause node, and also the clause of a Heading node whose
    ''' name equals m_strHeadings(0). Any other heading, or any other node type, gives Nothing.
    ''' </summary>
    Private ReadOnly Property TreeViewSelectedClause As Entity
        Get
            Dim objClause As Entity = Nothing

            If tvSpec.SelectedNode IsNot Nothing Then
                Dim objLocalNodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)

                If Not objLocalNodeTag Is Nothing Then
                    If objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.System OrElse _
                       objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Clause Then
                        objClause = objLocalNodeTag.Clause
                    End If
                End If

                If objLocalNodeTag IsNot Nothing AndAlso _
                   objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Heading AndAlso _
                   objLocalNodeTag.HeadingName = m_strHeadings(0) Then
                    objClause = objLocalNodeTag.Clause
                End If
            End If

            Return objClause

        End Get
    End Property

    ''' <summary>
    ''' Only ClauseScheduleLink and Schedule nodes carry a schedule here; every other selection
    ''' gives Nothing.
    ''' </summary>
    Private ReadOnly Property TreeViewSelectedSchedule As Schedule
        Get
            Dim objSchedule As Schedule = Nothing

            If tvSpec.SelectedNode IsNot Nothing Then
                Dim objLocalNodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
                If Not objLocalNodeTag Is Nothing Then
                    If objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.ClauseScheduleLink OrElse _
                       objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Schedule Then
                        objSchedule = objLocalNodeTag.Schedule
                    End If
                End If
            End If

            Return objSchedule

        End Get
    End Property

    ''' <summary>
    ''' A work section that cannot be edited gives Nothing, which also disables editing through
    ''' ProjectEditWorkSection.
    ''' </summary>
    Private ReadOnly Property TreeViewSelectedWorkSection As ClassificationItem
        Get
            Dim objWorkSection As ClassificationItem = Nothing

            If tvSpec.SelectedNode IsNot Nothing Then
                Dim objLocalNodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
                If Not objLocalNodeTag Is Nothing AndAlso _
                   objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.WorkSection AndAlso _
                   objLocalNodeTag.WorksectionCanBeEdited = True Then
                    objWorkSection = objLocalNodeTag.WorkSectionClassificationItem
                End If
            End If

            Return objWorkSection

        End Get
    End Property

    ''' <summary>
    ''' Picks the classification-item field that matches the node type. System, Heading and any
    ''' other types give Nothing.
    ''' </summary>
    Private ReadOnly Property TreeViewSelectedClassificationItem As ClassificationItem
        Get
            Dim objClassificationItem As ClassificationItem = Nothing

            If tvSpec.SelectedNode IsNot Nothing Then

                Dim objLocalNodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
                If Not objLocalNodeTag Is Nothing Then

                    Select Case objLocalNodeTag.NodeType
                        Case LocalNodeTag.LocalNodeTypes.Clause
                            objClassificationItem = objLocalNodeTag.ClauseClassificationItem
                        Case LocalNodeTag.LocalNodeTypes.Group
                            objClassificationItem = objLocalNodeTag.GroupClassificationItem
                        Case LocalNodeTag.LocalNodeTypes.SubGroup
                            objClassificationItem = objLocalNodeTag.SubGroupClassificationItem
                        Case LocalNodeTag.LocalNodeTypes.WorkSection
                            objClassificationItem = objLocalNodeTag.WorkSectionClassificationItem
                    End Select
                End If
            End If

            Return objClassificationItem

        End Get
    End Property


#End Region

#Region "Functions"

#Region "Chapter Intialise Project Treeview"
    ''' <summary>
    ''' bRefresh is passed unchanged to LoadRootNodes.
    ''' </summary>
    Private Sub InitialiseProjectTreeView(Optional ByVal bRefresh As Boolean = False)

        LoadRootNodes(bRefresh)

    End Sub

    ''' <summary>
    ''' Reloads root nodes with bRefresh False, the same as InitialiseProjectTreeView's default.
    ''' </summary>
    Public Sub RefreshTree()
        LoadRootNodes(False)
    End Sub

#End Region

#End Region

#Region "Libraries has been checked out or loaded down"
    ''' <summary>
    ''' Has no effect when no specification is loaded. The licence info is stored before both views
    ''' are rebuilt, so the rebuild runs with the new value.
    ''' </summary>
    Public Sub LibrariesChanged(ByVal objLicenceInfo As LicenceInfo)
        If Not m_objUserSpecification Is Nothing Then
            m_objLicenceInfo = objLicenceInfo

            InitialiseProjectTreeView(False) 'Libraries are added so just add them - no need to refresh

            InitialiseListView(False)
        End If
    End Sub


#End Region

#Region "Event Sinks"

#Region "TreeView Sinks"
    ''' <summary>
    ''' Accepts a rename only for Clause or System nodes and only when the new text differs from the
    ''' current one. The title is then set, passed to Update as a title-only change for that one
    ''' entity ID, and the structure is saved. Every other case, including empty text, ends with
    ''' e.Cancel set to True.
    ''' </summary>
    Private Sub tvSpec_AfterCellEdit(ByVal sender As Object, ByVal e As DevComponents.AdvTree.CellEditEventArgs) Handles tvSpec.AfterCellEdit
        Dim bCancel As Boolean = True

        If String.IsNullOrEmpty(e.NewText) Then
            e.Cancel = True
            Exit Sub
        End If

        If e.Cell IsNot Nothing AndAlso e.Cell.Parent IsNot Nothing Then
            Dim objNode As DevComponents.AdvTree.Node = e.Cell.Parent
            Dim objLocalTag As LocalNodeTag = objNode.Tag

            ' String.Compare is case-sensitive by default, so changing only the letter case, such
            ' as "Walls" to "walls", counts as a rename.
            If objNode IsNot Nothing AndAlso objLocalTag IsNot Nothing AndAlso String.Compare(objNode.Text, e.NewText) <> 0 Then

                If objLocalTag.NodeType = LocalNodeTag.LocalNodeTypes.Clause OrElse _
                   objLocalTag.NodeType = LocalNodeTag.LocalNodeTypes.System Then

                    Dim objEntity As Entity = objLocalTag.Clause
                    objEntity.Title = e.NewText
                    ' The title is set in memory first, Update is told which entity changed and
                    ' how, and SaveStructure then writes the change out; a different order could
                    ' save without the new title.
                    objEntity.Update(New List(Of Guid)(New Guid() {objLocalTag.Clause.EntityID}), SaveListItemType.UpdateEntityTitle)
                    m_objUserSpecification.SaveListManager.SaveStructure()

                    bCancel = False

                End If

            End If

        End If

        e.Cancel = bCancel
        TreeViewUpdateCommandAvilability()

    End Sub

    ''' <summary>
    ''' Refreshes command availability first, then raises a selection event that matches the node
    ''' type while a wait cursor is shown. Node types not listed raise nothing.
    ''' </summary>
    Private Sub tvSpec_AfterSelect(ByVal sender As Object, ByVal e As DevComponents.AdvTree.AdvTreeNodeEventArgs) Handles tvSpec.AfterSelect
        Dim objLocalTag As LocalNodeTag = Nothing

        Cursor.Current = Cursors.WaitCursor

        TreeViewUpdateCommandAvilability()

        If e.Node IsNot Nothing Then
            objLocalTag = TryCast(e.Node.Tag, LocalNodeTag)
        End If

        If objLocalTag IsNot Nothing Then
            Select Case objLocalTag.NodeType
                Case LocalNodeTag.LocalNodeTypes.System, LocalNodeTag.LocalNodeTypes.Clause
                    Dim objEntity As Entity = objLocalTag.Clause
                    RaiseEvent ClauseSelected(objEntity)
                Case LocalNodeTag.LocalNodeTypes.Group
                    Dim objClassificationItem As ClassificationItem = objLocalTag.GroupClassificationItem
                    RaiseEvent ClassificationItemSelected(objClassificationItem)
                Case LocalNodeTag.LocalNodeTypes.SubGroup
                    Dim objClassificationItem As ClassificationItem = objLocalTag.SubGroupClassificationItem
                    RaiseEvent ClassificationItemSelected(objClassificationItem)
                Case LocalNodeTag.LocalNodeTypes.WorkSection
                    Dim objWorkSection As ClassificationItem = objLocalTag.WorkSectionClassificationItem
                    RaiseEvent ClassificationItemSelected(objWorkSection)
                Case LocalNodeTag.LocalNodeTypes.Heading
                    RaiseEvent HeadingSelected()
            End Select
        End If

        ' Restores the normal cursor once the selection listeners have returned.
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub tvSpec_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles tvSpec.DragOver
        HandleDragOver(sender, e)
    End Sub

    Private Sub tvSpec_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles tvSpec.DragDrop
        HandleDragDrop(sender, e)
    End Sub

    ''' <summary>
    ''' Children are loaded only when the node has none yet, so later expands reuse the nodes
    ''' already loaded. ExpandVisibility is then set to Auto so the expand button follows whether
    ''' the node actually has children.
    ''' </summary>
    Private Sub tvSpec_BeforeExpand(ByVal sender As System.Object, ByVal e As DevComponents.AdvTree.AdvTreeNodeEventArgs) Handles tvSpec.BeforeExpand
        If e.Node.Nodes.Count = 0 Then
            LoadChildNodes(e.Node)
        End If
        e.Node.ExpandVisibility = DevComponents.AdvTree.eNodeExpandVisibility.Auto
    End Sub

    ''' <summary>
    ''' Maps a double-click to the command for the node's type. Root nodes are ignored, and work
    ''' sections open only when they can be edited.
    ''' </summary>
    Private Sub tvSpec_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvSpec.DoubleClick
        Dim objNode As DevComponents.AdvTree.Node = tvSpec.SelectedNode
        If objNode IsNot Nothing Then
            Dim objLocalTag As LocalNodeTag = TryCast(objNode.Tag, LocalNodeTag)
            If objLocalTag IsNot Nothing Then
                Select Case objLocalTag.NodeType
                    Case LocalNodeTag.LocalNodeTypes.Specification, LocalNodeTag.LocalNodeTypes.Prelims, LocalNodeTag.LocalNodeTypes.Schedule_Root
                        'Don't want to do anything for the root node.
                    Case LocalNodeTag.LocalNodeTypes.Scope
                        BenchMark.Create("Editor.Open.Outline", "From tree view")
                        ProjectViewScopeCommand.Execute()
                    Case LocalNodeTag.LocalNodeTypes.System
                        ProjectEditSystemCommand.Execute()
                    Case LocalNodeTag.LocalNodeTypes.Clause
                        ' The clause's system is taken from the grandparent node's tag, so this
                        ' expects a clause to sit two levels below its system.
                        If objNode.Parent IsNot Nothing AndAlso objNode.Parent.Parent IsNot Nothing Then
                            Dim objParentLocalTag As LocalNodeTag = TryCast(objNode.Parent.Parent.Tag, LocalNodeTag)
                            If objParentLocalTag IsNot Nothing Then
                                Dim objSystem As SystemEntity = objParentLocalTag.Clause
                                RaiseEvent ScrollEditorToClause(objSystem, objLocalTag.Clause)
                            End If
                        End If
                    Case LocalNodeTag.LocalNodeTypes.Schedule, LocalNodeTag.LocalNodeTypes.ClauseScheduleLink
                        ProjectEditAsScheduleCommand.Execute()
                    Case LocalNodeTag.LocalNodeTypes.Heading
                        ' Only the first heading in m_strHeadings scrolls the editor, passing its
                        ' clause as both the system and the target.
                        If objLocalTag.HeadingName = m_strHeadings(0) Then
                            RaiseEvent ScrollEditorToClause(objLocalTag.Clause, objLocalTag.Clause)
                        End If
                    Case LocalNodeTag.LocalNodeTypes.WorkSection
                        If objLocalTag.WorksectionCanBeEdited = True Then
                            ProjectEditWorkSectionCommand.Execute()
                        End If
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' A right-click on empty space clears the selection so the menu offers commands for no
    ''' selection. Command availability is refreshed before the menu pops up at the cursor's screen
    ''' position.
    ''' </summary>
    Private Sub tvSpec_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvSpec.MouseUp
        Select Case e.Button
            Case MouseButtons.Right
                If m_objUserSpecification IsNot Nothing Then

                    If tvSpec.GetNodeAt(e.Location) Is Nothing Then
                        tvSpec.SelectedNodes.Clear()
                        tvSpec.SelectedNode = Nothing
                    End If

                    TreeViewUpdateCommandAvilability()
                    biProjectNavigatorRightClick.Popup(Windows.Forms.Cursor.Position)
                End If

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' The tooltip shows the text of the tagged node under the mouse and is reset only when that
    ''' text changes. Over empty space or an untagged node, it is set to an empty string.
    ''' </summary>
    Private Sub tvSpec_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvSpec.MouseMove
        Dim objNode As DevComponents.AdvTree.Node = tvSpec.GetNodeAt(e.X, e.Y)

        If objNode IsNot Nothing AndAlso objNode.Tag IsNot Nothing Then
            If objNode.Text <> ttToolTip.GetToolTip(tvSpec) Then
                ttToolTip.SetToolTip(tvSpec, objNode.Text)
            End If
        Else
            ttToolTip.SetToolTip(tvSpec, "")
        End If
    End Sub
#End Region

#End Region


End Class
