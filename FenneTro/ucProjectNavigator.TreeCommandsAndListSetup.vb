' Decides which project navigator and ribbon commands are enabled and visible, and fills the
' systems list view. TreeViewUpdateCommandAvilability first puts every command it handles into a
' default state. It then enables and shows commands based on the selected tree node's
' LocalNodeTag, the licence's read-only mode and service level, and office master permissions;
' TreeViewProjectDuplicateSystemNTimes calls it again after raising its event. The three
' InitialiseListView methods each clear lvwSystems, refill it with rows for work sections, systems
' or schedules, and call CreateSortManager after the rows are added. The selection properties read
' the rows' LocalNodeTag back into entities, and the check-out column is built by the
' GetCheckOutInfo overloads from the multiplayer manager's items.
Imports ElteNex.Settings
Imports ElteNex.UI
Imports DorvaBex
Imports NorleZo
Imports DevComponents.DotNetBar2
Imports ElteNex
Imports SelmeLia
Imports System.ComponentModel
Imports QUAVOVEXLogging
Imports ElteNex.Forms
Imports LorneRen
Imports System.Drawing

Partial Public Class ucProjectNavigator
    Implements IEditorToolbar

#Region "Command Handlers"
    ''' <summary>
    ''' Handles the duplicate-system-N-times command by raising DuplicateSystemEntity with the
    ''' selected node's clause and True as the second argument; the duplication itself happens in
    ''' whoever handles the event. It reads tvSpec.SelectedNode.Tag directly, so a node must be
    ''' selected when it runs.
    ''' </summary>
    Private Sub TreeViewProjectDuplicateSystemNTimes(sender As Object, e As System.EventArgs)
        Dim objLocalNodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
        If objLocalNodeTag IsNot Nothing Then
            ' Nothing is raised when the tag is not a LocalNodeTag, but command availability is
            ' still refreshed below.
            RaiseEvent DuplicateSystemEntity(objLocalNodeTag.Clause, True)
        End If
        ' Re-evaluates the commands, since duplicating can change the tree and its selection.
        TreeViewUpdateCommandAvilability()
    End Sub

#End Region


#Region "TreeView"
    ''' <summary>
    ''' Recomputes the enabled and visible state of the navigator and ribbon commands. It works in
    ''' two passes: a reset that disables or hides nearly everything, then per-case enables, so each
    ''' case only needs to turn on what it allows. There are three outcomes: a selected node with a
    ''' LocalNodeTag; no selected node while a specification is loaded; and anything else, which
    ''' keeps only the defaults.
    ''' </summary>
    Private Sub TreeViewUpdateCommandAvilability()


        Dim objLocalNodeTag As LocalNodeTag = Nothing
        Dim isOfficeMasterProjectNode As Boolean = False
        If tvSpec.SelectedNode IsNot Nothing Then
            objLocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
            ' An image key containing "-OM" marks the node as belonging to an office master
            ' project, and this blocks the add-to-office-master command further down.
            isOfficeMasterProjectNode = tvSpec.SelectedNode.ImageKey.Contains("-OM")
        End If
        ' Default pass: refresh and view-as stay enabled, expand and collapse follow what tvSpec
        ' says is possible for the current selection, and every other listed command starts
        ' disabled or hidden.
        With Me
            .ProjectRefreshCommand.Enabled = True
            .ProjectExpandCurrentNodeCommand.Enabled = tvSpec.CanExpandNode()
            .ProjectExpandAllNodesCommand.Enabled = tvSpec.CanExpandAllNodes()
            .ProjectCollapseCurrentNodeCommand.Enabled = tvSpec.CanCollapseNode()
            .ProjectCollapseAllNodesCommand.Enabled = tvSpec.CanCollapseAllNodes()
            .ProjectNewSystemCommand.Enabled = False
            .ProjectRemoveFromMyProjectCommand.Enabled = False
            .ProjectDuplicateSystemCommand.Enabled = False
            .ProjectDuplicateSystemNTimesCommand.Enabled = False
            .ProjectAddToOfficeMasterCommand.Enabled = False
            .ProjectViewScopeCommand.Enabled = False
            .ProjectEditSystemCommand.Enabled = False
            .ProjectEditAsScheduleCommand.Enabled = False
            .ProjectEditWorkSectionCommand.Enabled = False
            .ProjectVisualiseSystemCommand.Enabled = False
            .ProjectCreateNewScheduleCommand.Enabled = False
            .ProjectRemoveFromScheduleCommand.Enabled = False
            .ProjectViewSystemCommand.Enabled = False
            .ProjectViewWorksectionCommand.Enabled = False
            .ProjectViewAsCommand.Enabled = True
            .ProjectViewRevisionHistoryRibbonCommand.Enabled = False

            .RibbonVisualiseSystemCommand.Enabled = False
            .RibbonNewSystemCommand.Enabled = False
            .RibbonDuplicateSystemCommand.Enabled = False
            .RibbonDuplicateSystemNTimesCommand.Enabled = False
            .RibbonScheduleClauseCommand.Enabled = False
            .RibbonUnScheduleClauseCommand.Enabled = False

            .NavigatorReturnToListViewCommand.Visible = False
            .NavigatorReturnToTreeViewCommand.Visible = False

            .ProjectNewSystemCommand.Visible = False
            .ProjectCreateRevisionLabelCommand.Visible = False
            .ProjectViewRevisionHistoryCommand.Visible = False
            .ProjectVisualiseSystemCommand.Visible = False
            .ProjectRemoveFromMyProjectCommand.Visible = False
            .ProjectDuplicateSystemCommand.Visible = False
            .ProjectDuplicateSystemNTimesCommand.Visible = False
            .ProjectAddToOfficeMasterCommand.Visible = False
            .ProjectEditSystemCommand.Visible = False
            .ProjectEditAsScheduleCommand.Visible = False
            .ProjectEditWorkSectionCommand.Visible = False
            .ProjectViewScopeCommand.Visible = False
            .ProjectCreateNewScheduleCommand.Visible = False
            .ProjectRemoveFromScheduleCommand.Visible = False
            .ProjectViewSystemCommand.Visible = False
            .ProjectViewWorksectionCommand.Visible = False

            .EditClauseCommand.Visible = False
            .RibbonDeleteClauseCommand.Enabled = False
            .RibbonDeleteKeywordCommand.Enabled = False
            .RibbonDeleteSystemCommand.Enabled = False
            .RibbonDeleteGroupCommand.Enabled = False
        End With

        ' A node with a LocalNodeTag is selected, so the expand and collapse commands are shown
        ' and the commands are chosen by node type.
        If objLocalNodeTag IsNot Nothing Then
            Try
                With Me
                    .ProjectExpandCurrentNodeCommand.Visible = True
                    .ProjectExpandAllNodesCommand.Visible = True
                    .ProjectCollapseCurrentNodeCommand.Visible = True
                    .ProjectCollapseAllNodesCommand.Visible = True

                    .ProjectViewAsCommand.Visible = True
                    ' Or evaluates both sides. A read-only licence, or a node whose ServiceLevel
                    ' is not covered by the licence's TechnicalContent, gives the view-only
                    ' branch. For example, a writable licence lacking the node's service level
                    ' still gets only the view and visualise commands for a system.
                    If m_objLicenceInfo.ReadOnlyMode Or Not ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objLocalNodeTag.ServiceLevel, True) Then

                        ' View-only branch: only System nodes, and work sections that can be
                        ' edited, get any commands, and both get viewing commands only; every
                        ' other node type keeps the defaults.
                        Select Case objLocalNodeTag.NodeType
                            Case LocalNodeTag.LocalNodeTypes.System
                                .ProjectViewSystemCommand.Visible = True
                                .ProjectViewSystemCommand.Enabled = True

                                .ProjectVisualiseSystemCommand.Visible = True
                                .RibbonVisualiseSystemCommand.Visible = True
                                .ProjectVisualiseSystemCommand.Enabled = True
                                .RibbonVisualiseSystemCommand.Enabled = True

                                .ProjectViewRevisionHistoryCommand.Visible = True
                                .ProjectViewRevisionHistoryRibbonCommand.Visible = True
                                .ProjectViewRevisionHistoryCommand.Enabled = True
                                .ProjectViewRevisionHistoryRibbonCommand.Enabled = True

                            Case LocalNodeTag.LocalNodeTypes.WorkSection
                                If objLocalNodeTag.WorksectionCanBeEdited Then
                                    .ProjectViewWorksectionCommand.Visible = True
                                    .ProjectViewWorksectionCommand.Enabled = True
                                End If
                        End Select

                    Else

                        ' Full-access branch: each node type enables and shows the commands that
                        ' act on it, and all types not listed keep the defaults.
                        Select Case objLocalNodeTag.NodeType
                            Case LocalNodeTag.LocalNodeTypes.Specification, LocalNodeTag.LocalNodeTypes.Prelims
                                .ProjectCreateRevisionLabelCommand.Enabled = True
                                .ProjectNewSystemCommand.Enabled = True

                                .ProjectCreateRevisionLabelCommand.Visible = True
                                .ProjectNewSystemCommand.Visible = True
                                .RibbonNewSystemCommand.Enabled = True

                            ' A system can be duplicated, edited, visualised, revision-labelled,
                            ' removed and deleted, and may be added to office master when it is
                            ' outside an office master project and PermissionsManager allows
                            ' office master actions.
                            Case LocalNodeTag.LocalNodeTypes.System
                                .ProjectDuplicateSystemCommand.Enabled = True
                                .ProjectDuplicateSystemNTimesCommand.Enabled = True
                                If Not (isOfficeMasterProjectNode) And _
                                    PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                                    .ProjectAddToOfficeMasterCommand.Enabled = True
                                Else
                                    .ProjectAddToOfficeMasterCommand.Enabled = False
                                End If

                                .ProjectEditSystemCommand.Enabled = True
                                .ProjectVisualiseSystemCommand.Enabled = True
                                .ProjectCreateRevisionLabelCommand.Enabled = True
                                .ProjectViewRevisionHistoryCommand.Enabled = True
                                .ProjectViewRevisionHistoryRibbonCommand.Enabled = True

                                .RibbonVisualiseSystemCommand.Enabled = True
                                .RibbonNewSystemCommand.Enabled = True
                                .RibbonDuplicateSystemCommand.Enabled = True
                                .RibbonDuplicateSystemNTimesCommand.Enabled = True

                                .ProjectRemoveFromMyProjectCommand.Visible = True
                                .ProjectRemoveFromMyProjectCommand.Enabled = True
                                .ProjectDuplicateSystemCommand.Visible = True
                                .ProjectDuplicateSystemNTimesCommand.Visible = True
                                .ProjectAddToOfficeMasterCommand.Visible = True
                                .ProjectEditSystemCommand.Visible = True
                                .ProjectVisualiseSystemCommand.Visible = True
                                .ProjectCreateRevisionLabelCommand.Visible = True
                                .ProjectViewRevisionHistoryCommand.Visible = True
                                .RibbonDeleteSystemCommand.Visible = True
                                .RibbonDeleteSystemCommand.Enabled = True


                            Case LocalNodeTag.LocalNodeTypes.Clause
                                ' Gives the edit-clause command the same icon the clause shows in
                                ' the tree, by resolving its image key and then the image for that
                                ' key.
                                Dim strImageKey As String = Me.GetImageKey(objLocalNodeTag.Clause)

                                Dim objImage As Drawing.Image = Me.GetSelectedItemImage(strImageKey)
                                EditClauseCommand.Image = objImage
                                .ProjectCreateNewScheduleCommand.Enabled = True
                                .RibbonScheduleClauseCommand.Enabled = True

                                .EditClauseCommand.Visible = True
                                .EditClauseCommand.Enabled = True
                                .RibbonDeleteClauseCommand.Enabled = True

                                Dim objParentTag As LocalNodeTag = Nothing
                                If tvSpec.SelectedNode.Parent IsNot Nothing AndAlso tvSpec.SelectedNode.Parent.Tag IsNot Nothing Then
                                    objParentTag = TryCast(tvSpec.SelectedNode.Parent.Tag, LocalNodeTag)
                                    'remove rqeuirement to have permisisons to service level below parent containing work sectin
                                    If objParentTag IsNot Nothing Then
                                        Dim blnHasServiceLevel As Boolean = ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objParentTag.ServiceLevel, True)

                                    End If
                                End If

                                ' These lines run after the enables at the start of this case, so
                                ' a selected clause ends with schedule creation and the ribbon
                                ' schedule command hidden and disabled.
                                .ProjectCreateNewScheduleCommand.Visible = False
                                .ProjectCreateNewScheduleCommand.Enabled = False
                                .RibbonScheduleClauseCommand.Enabled = False

                                .ProjectAddToOfficeMasterCommand.Visible = True
                                ' Same office master rule as for systems: add-to-office-master is
                                ' shown for clauses but only enabled outside office master
                                ' projects and with permission.
                                If Not (isOfficeMasterProjectNode) And _
                                       PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                                    .ProjectAddToOfficeMasterCommand.Enabled = True
                                Else
                                    .ProjectAddToOfficeMasterCommand.Enabled = False
                                End If


                            ' A clause-to-schedule link and a schedule both allow editing as a
                            ' schedule and removing from the schedule, in the menu and on the
                            ' ribbon.
                            Case LocalNodeTag.LocalNodeTypes.ClauseScheduleLink
                                .ProjectEditAsScheduleCommand.Enabled = True
                                .ProjectRemoveFromScheduleCommand.Enabled = True
                                .RibbonUnScheduleClauseCommand.Enabled = True

                                .ProjectEditAsScheduleCommand.Visible = True
                                .ProjectRemoveFromScheduleCommand.Visible = True

                            Case LocalNodeTag.LocalNodeTypes.Schedule
                                .ProjectEditAsScheduleCommand.Enabled = True
                                .ProjectEditAsScheduleCommand.Visible = True
                                .ProjectRemoveFromScheduleCommand.Enabled = True
                                .ProjectRemoveFromScheduleCommand.Visible = True
                                .RibbonUnScheduleClauseCommand.Enabled = True

                            Case LocalNodeTag.LocalNodeTypes.Scope
                                .ProjectViewScopeCommand.Enabled = True
                                .ProjectViewScopeCommand.Visible = True
                                .ProjectNewSystemCommand.Enabled = True
                                .ProjectNewSystemCommand.Visible = True

                            ' Groups and sub-groups get the same commands: remove, revision label
                            ' and the ribbon delete-group command.
                            Case LocalNodeTag.LocalNodeTypes.Group
                                .ProjectRemoveFromMyProjectCommand.Enabled = True
                                .ProjectRemoveFromMyProjectCommand.Visible = True
                                .ProjectCreateRevisionLabelCommand.Enabled = True
                                .ProjectCreateRevisionLabelCommand.Visible = True

                                .RibbonDeleteGroupCommand.Visible = True
                                .RibbonDeleteGroupCommand.Enabled = True

                            Case LocalNodeTag.LocalNodeTypes.SubGroup
                                .ProjectRemoveFromMyProjectCommand.Enabled = True
                                .ProjectRemoveFromMyProjectCommand.Visible = True
                                .ProjectCreateRevisionLabelCommand.Enabled = True
                                .ProjectCreateRevisionLabelCommand.Visible = True

                                .RibbonDeleteGroupCommand.Visible = True
                                .RibbonDeleteGroupCommand.Enabled = True

                            Case LocalNodeTag.LocalNodeTypes.WorkSection

                                .ProjectRemoveFromMyProjectCommand.Enabled = True
                                .ProjectCreateRevisionLabelCommand.Enabled = True

                                .ProjectRemoveFromMyProjectCommand.Visible = True
                                .ProjectCreateRevisionLabelCommand.Visible = True

                                ' An editable work section is edited directly and has revision
                                ' history; one that cannot be edited offers new system instead.
                                If objLocalNodeTag.WorksectionCanBeEdited Then
                                    .ProjectEditWorkSectionCommand.Enabled = True
                                    .ProjectEditWorkSectionCommand.Visible = True
                                    .ProjectViewRevisionHistoryCommand.Enabled = True
                                    .ProjectViewRevisionHistoryCommand.Visible = True
                                    .ProjectViewRevisionHistoryRibbonCommand.Enabled = True
                                Else
                                    .ProjectNewSystemCommand.Enabled = True
                                    .ProjectNewSystemCommand.Visible = True
                                    .RibbonNewSystemCommand.Enabled = True
                                End If

                                .RibbonDeleteGroupCommand.Visible = True
                                .RibbonDeleteGroupCommand.Enabled = True

                        End Select
                    End If
                End With
            Catch Excep As Exception
                ' Any exception is logged at Error severity with its message only. Commands set
                ' before the failure keep their state, so the toolbar may be left part way through
                ' the per-type pass.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, Excep.Message)
            End Try
        ElseIf m_objUserSpecification IsNot Nothing And tvSpec.SelectedNode Is Nothing Then
            ' With nothing selected but a specification loaded, the commands act on the whole
            ' project. Expand and collapse are hidden, and when the licence is writable, revision
            ' history, revision label and new system are offered.
            With Me
                .ProjectExpandCurrentNodeCommand.Visible = False
                .ProjectExpandAllNodesCommand.Visible = False
                .ProjectCollapseCurrentNodeCommand.Visible = False
                .ProjectCollapseAllNodesCommand.Visible = False

                .ProjectViewAsCommand.Visible = True
                If Not m_objLicenceInfo.ReadOnlyMode Then
                    .ProjectViewRevisionHistoryCommand.Enabled = True
                    .ProjectViewRevisionHistoryCommand.Visible = True
                    .ProjectViewRevisionHistoryRibbonCommand.Enabled = True
                    .ProjectCreateRevisionLabelCommand.Enabled = True
                    .ProjectCreateRevisionLabelCommand.Visible = True
                    .ProjectNewSystemCommand.Enabled = True
                    .ProjectNewSystemCommand.Visible = True
                    .RibbonNewSystemCommand.Enabled = True
                End If

            End With
        End If
    End Sub


#End Region

#Region "List View"
    ''' <summary>
    ''' Exposes lvwSystems to IEditorToolbar callers.
    ''' </summary>
    Public ReadOnly Property ListViewControl() As ListView Implements ElteNex.UI.IEditorToolbar.ListViewControl
        Get
            Return lvwSystems
        End Get
    End Property


#Region "Properties"
    ''' <summary>
    ''' Gets the system associated with the selected list view item, nothiong if list view item is not a system
    ''' </summary>
    Private ReadOnly Property ListViewSelectedSystem() As DorvaBex.SystemEntity
        Get
            ' Returns Nothing unless exactly one item is selected in the active list view and that
            ' item carries a LocalNodeTag.
            Dim objSystem As DorvaBex.SystemEntity = Nothing
            Dim objActiveListView As ListView = GetActiveListView()
            If objActiveListView.SelectedItems.Count = 1 Then
                Dim objLocalNodeTag As LocalNodeTag = TryCast(objActiveListView.SelectedItems(0).Tag, LocalNodeTag)
                If objLocalNodeTag IsNot Nothing Then
                    If objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.System Then
                        objSystem = TryCast(objLocalNodeTag.Clause, DorvaBex.SystemEntity)
                    Else
                        ' For a row that is not a system, the first of its clause's parent system
                        ' IDs is resolved through the user specification.
                        Dim systemID As Guid = objLocalNodeTag.Clause.GetParentSystemIDs().FirstOrDefault
                        objSystem = m_objUserSpecification.GetEntityByID(systemID)
                    End If
                End If
            End If
            Return objSystem
        End Get
    End Property

    ''' <summary>
    ''' Collects the systems ticked in lvwSystems. Rows that are not systems, or whose clause does
    ''' not cast to SystemEntity, are skipped. When check boxes are off or nothing is ticked, an
    ''' empty array is returned rather than Nothing.
    ''' </summary>
    Public ReadOnly Property ListViewCheckedSystems() As DorvaBex.SystemEntity() Implements ElteNex.UI.IEditorToolbar.ListViewCheckedSystems
        Get
            Dim objSystemEntitys As New List(Of SystemEntity)

            If lvwSystems.CheckBoxes = True AndAlso lvwSystems.CheckedItems.Count > 0 Then
                For Each item As ListViewItem In lvwSystems.CheckedItems
                    Dim objLocalNodeTag As LocalNodeTag = TryCast(item.Tag, LocalNodeTag)
                    If objLocalNodeTag IsNot Nothing AndAlso objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.System Then
                        Dim objSystemEntity As SystemEntity = TryCast(objLocalNodeTag.Clause, SystemEntity)
                        If objSystemEntity IsNot Nothing Then
                            objSystemEntitys.Add(objSystemEntity)
                        End If
                    End If
                Next
            End If

            Return objSystemEntitys.ToArray

        End Get
    End Property

    ''' <summary>
    ''' Gets the work section associated with the selected list view item, nothing if list view item is not a work section
    ''' </summary>
    Private ReadOnly Property ListViewSelectedWorkSection() As DorvaBex.ClassificationItem
        Get
            ' Unlike ListViewSelectedSystem, this reads lvwSystems itself and not the active list
            ' view. It returns a work section only for a single selected row whose tag says the
            ' work section can be edited.
            Dim objWorkSection As DorvaBex.ClassificationItem = Nothing
            If lvwSystems.SelectedItems.Count = 1 Then
                Dim objLocalNodeTag As LocalNodeTag = TryCast(lvwSystems.SelectedItems(0).Tag, LocalNodeTag)
                If objLocalNodeTag IsNot Nothing Then
                    If objLocalNodeTag.WorksectionCanBeEdited Then
                        objWorkSection = objLocalNodeTag.WorkSectionClassificationItem
                    End If
                End If
            End If
            Return objWorkSection
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Rebuilds lvwSystems with the editable work sections first and the specification's systems
    ''' after them. The fill sits between BeginUpdate and EndUpdate so the list redraws once, and
    ''' the tree shows a wait cursor for the duration.
    ''' </summary>
    Private Sub InitialiseListView()
        tvSpec.Cursor = Cursors.WaitCursor

        lvwSystems.BeginUpdate()
        lvwSystems.Items.Clear()

        ' Only items whose action is CheckedOut are kept, so other multiplayer actions do not
        ' appear in the check-out column.
        Dim checkedOutItems As List(Of ICheckoutItem) = m_objUserSpecification.MultiplayerManager.GetItems().Where(Function(x) x.ActionType = CheckoutAction.CheckedOut).ToList

        Dim workSectionItems() As ListViewItem = _
            Me.AddWorksectionsToListView(checkedOutItems)
        lvwSystems.Items.AddRange(workSectionItems)

        Dim systems As List(Of DorvaBex.SystemEntity) = m_objUserSpecification.GetSystems().ToList
        ' CreateListViewForClauses is only called when the specification has at least one system.
        If systems.Any Then
            Dim aValues As List(Of ListViewItem) = _
                Me.CreateListViewForClauses(systems, True)
            lvwSystems.Items.AddRange(aValues.ToArray)
        End If

        ' The sort manager is created after all rows are added, with the same arguments as in the
        ' other two fills.
        CreateSortManager(Me.lvwSystems, True)

        SetSubItemIcons(lvwSystems)
        lvwSystems.EndUpdate()
        tvSpec.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns one sorter type per list column, in column order. For the seven columns filled here,
    ''' the fourth column sorts as Int32, the fifth as a date, and the rest as text.
    ''' </summary>
    Private Function GetSortTypes() As System.Type()

        Return {GetType(ListViewTextSort), GetType(ListViewTextSort), GetType(ListViewTextSort), _
        GetType(ListViewInt32Sort), GetType(ListViewDateSort), GetType(ListViewTextSort), GetType(ListViewTextSort)}

    End Function

    ''' <summary>
    ''' Builds one row for each work section that is editable, at the work section numbering level
    ''' and not excluded. The columns are title, "-", the CAWS notation, "-", last-modified date or
    ''' "-", a fixed source text, and check-out info. checkedOutItems is only read here.
    ''' </summary>
    Private Function AddWorksectionsToListView(ByRef checkedOutItems As List(Of ICheckoutItem)) _
        As ListViewItem()
        Dim objNewValues As New List(Of ListViewItem)
        Dim workSections() As ClassificationItem = m_objUserSpecification.GetAllClassificationItems
        Dim editableWorksections As List(Of ClassificationItem) = _
            workSections.Where(Function(f) f.IsEditableWorksection AndAlso _
                               f.CAWSNumberingLevel = ClassificationItem.enumCawsLevel.Worksection AndAlso _
                               Not f.IsExcluded).ToList
        ' Checked once for the whole loop: users without permission to see notifications get the
        ' warning icon suppressed through AppendValidateIcon.
        Dim blnHideWarningActionIcon As Boolean = Not ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(True)
        For Each objClassificationItem As ClassificationItem In editableWorksections
            Dim worksectionTag As LocalNodeTag = LocalNodeTag.CreateWorkSectionTag(Nothing, objClassificationItem)
            Dim objNewListViewItem As New ListViewItem(objClassificationItem.Title) With {.Name = objClassificationItem.ClassificationItemID.ToString, _
                                 .Tag = worksectionTag}
            Dim imageKey As String
            ' The image key starts as PM-CS for section-type items and PM-CC for all others, then
            ' goes through AppendValidateIcon with the outstanding-actions flag before it is
            ' assigned.
            If objClassificationItem.Type = ClassificationItem.ClassificationItemType.ClassificationItemTypeSection Then
                imageKey = "PM-CS"
            Else
                imageKey = "PM-CC"
            End If
            Me.AppendValidateIcon(blnHideWarningActionIcon, worksectionTag.ValidateActionsOutstanding, imageKey)
            objNewListViewItem.ImageKey = imageKey
            objNewListViewItem.SubItems.Add("-")
            objNewListViewItem.SubItems.Add(objClassificationItem.CAWSNotation(4))
            objNewListViewItem.SubItems.Add("-")
            ' Takes the latest LastModifiedDate among the work section's entities, which is
            ' compared with the section's creation date below.
            Dim mostRecent As Date? = objClassificationItem.GetEntities.Select(Function(en) en.LastModifiedDate).Max

            Dim createdDate As Date? = objClassificationItem.CreatedDate
            ' The modified date is shown only when both dates have values and DateDiff reports it
            ' at least one second after creation. For example, created at 09:00:00 and modified at
            ' 09:05:00 gives 300, so the date is shown; equal times give 0, so "-" is shown.
            If createdDate.HasValue And mostRecent.HasValue AndAlso DateDiff(DateInterval.Second, Convert.ToDateTime(createdDate), Convert.ToDateTime(mostRecent)) > 0 Then
                objNewListViewItem.SubItems.Add(mostRecent.ToString)
            Else
                objNewListViewItem.SubItems.Add("-")
            End If
            objNewListViewItem.SubItems.Add("quavovex-resources")
            objNewListViewItem.SubItems.Add(Me.GetCheckOutInfo(objClassificationItem, checkedOutItems))
            ' Service level styling is skipped while publishing.
            If Not m_boolIsPublishing Then
                AddServiceLevelStyling(worksectionTag, objNewListViewItem)
            End If
            objNewValues.Add(objNewListViewItem)
        Next
        Return objNewValues.ToArray
    End Function

    ''' <summary>
    ''' Rebuilds lvwSystems by work section only. Unlike InitialiseListView, it includes every
    ''' non-excluded item at the work section level whether or not it is editable. Each row uses the
    ''' fixed "section" icon and "-" for the date, with no service level styling or validation icon.
    ''' </summary>
    Private Sub InitialiseListViewByWorkSection()
        Dim objNewValues As New List(Of ListViewItem)
        Cursor.Current = Cursors.WaitCursor
        lvwSystems.Cursor = Cursors.WaitCursor
        ' Shows Label1, then hides the progress panel and shows the list once the rows are in.
        Label1.Visible = True
        lvwSystems.BeginUpdate()
        lvwSystems.Items.Clear()
        ' Every multiplayer item is passed on here, not just CheckedOut ones, so the first item
        ' matching an ID supplies the check-out column whatever its action type.
        Dim checkedOutItems As List(Of ICheckoutItem) = m_objUserSpecification.MultiplayerManager.GetItems.ToList


        Dim workSections() As ClassificationItem = m_objUserSpecification.GetAllClassificationItems
        Dim editableWorksections As IEnumerable(Of ClassificationItem) = _
            workSections.Where(Function(f) Not f.IsExcluded AndAlso f.CAWSNumberingLevel = ClassificationItem.enumCawsLevel.Worksection)

        For Each objClassificationItem As ClassificationItem In editableWorksections
            If Not objClassificationItem.Excluded Then

                Dim objListViewItem As New ListViewItem(objClassificationItem.Title)

                objListViewItem.Name = objClassificationItem.ClassificationItemID.ToString
                objListViewItem.Tag = LocalNodeTag.CreateWorkSectionTag(Nothing, objClassificationItem)
                objListViewItem.ImageKey = "section"
                objListViewItem.SubItems.Add("-")
                objListViewItem.SubItems.Add(objClassificationItem.CAWSNotation(4))
                objListViewItem.SubItems.Add("-")
                objListViewItem.SubItems.Add("-")
                objListViewItem.SubItems.Add("quavovex-resources")
                objListViewItem.SubItems.Add(Me.GetCheckOutInfo(objClassificationItem, checkedOutItems))
                objNewValues.Add(objListViewItem)
            End If
        Next

        lvwSystems.Items.AddRange(objNewValues.ToArray)

        CreateSortManager(Me.lvwSystems, True)

        SetSubItemIcons(lvwSystems)
        lvwSystems.EndUpdate()
        pnlProgress.Visible = False
        lvwSystems.Visible = True
        lvwSystems.Cursor = Cursors.Default
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rebuilds lvwSystems with one row per non-excluded schedule. Each row is tagged with a
    ''' schedule LocalNodeTag so the tree command logic can treat it as a Schedule node. Unlike the
    ''' other two fills, it does not call SetSubItemIcons.
    ''' </summary>
    Private Sub InitialiseListViewBySchedule()
        Dim objNewValues As New List(Of ListViewItem)
        Cursor.Current = Cursors.WaitCursor
        lvwSystems.Cursor = Cursors.WaitCursor
        lvwSystems.BeginUpdate()
        lvwSystems.Items.Clear()

        Dim aSchedules As Schedule() = m_objUserSpecification.GetSchedules()
        For Each objSchedule As Schedule In aSchedules
            If Not objSchedule.IsExcluded Then
                Dim objListViewItem As ListViewItem

                Dim objLocalNodeTag As LocalNodeTag = LocalNodeTag.CreateScheduleTag(objSchedule)

                objListViewItem = New ListViewItem(objSchedule.Title)
                objListViewItem.Name = objSchedule.ScheduleID.ToString
                objListViewItem.Tag = objLocalNodeTag
                objListViewItem.ImageKey = "schedule"
                ' Schedules have no notation, date or check-out data, so these columns are filled
                ' with "-" and a fixed source text.
                objListViewItem.SubItems.Add("-")
                objListViewItem.SubItems.Add("-")
                objListViewItem.SubItems.Add("-")
                objListViewItem.SubItems.Add("-")
                objListViewItem.SubItems.Add("QUAVOVEX")
                objListViewItem.SubItems.Add("-")
                objNewValues.Add(objListViewItem)

            End If
        Next

        Dim strColumnNumber As String = DisplaySettings.ProjectNavigatorListViewSortColumn
        Dim strColumnOrder As String = DisplaySettings.ProjectNavigatorListViewSortOrder


        lvwSystems.Items.AddRange(objNewValues.ToArray)

        CreateSortManager(Me.lvwSystems, True)


        lvwSystems.EndUpdate()
        lvwSystems.Cursor = Cursors.Default
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Looks up check-out info for an entity by its EntityID.
    ''' </summary>
    Private Function GetCheckOutInfo(ByVal clause As DorvaBex.Entity, _
                                     ByRef checkedOutItems As List(Of ICheckoutItem)) As String
        Return GetCheckoutInfoById(clause.EntityID, checkedOutItems)
    End Function
    ''' <summary>
    ''' Looks up check-out info for a classification item by its ClassificationItemID; both
    ''' overloads share GetCheckoutInfoById.
    ''' </summary>
    Private Function GetCheckOutInfo(ByVal section As ClassificationItem, _
                                ByRef checkedOutItems As List(Of ICheckoutItem)) As String
        Return GetCheckoutInfoById(section.ClassificationItemID, checkedOutItems)
    End Function

    ''' <summary>
    ''' Finds the first item in the list whose Id matches. It returns "-" when there is none,
    ''' otherwise the user and machine text built by the string overload.
    ''' </summary>
    Private Function GetCheckoutInfoById(ByVal id As Guid, _
                                   ByVal checkedOutItems As List(Of ICheckoutItem)) As String
        Dim value As String
        Dim objCheckedOutItem As ICheckoutItem = checkedOutItems _
            .FirstOrDefault(Function(f) f.Id = id)
        If objCheckedOutItem Is Nothing Then
            value = "-"
        Else
            value = GetCheckOutInfo(objCheckedOutItem.User, objCheckedOutItem.MachineName())
        End If
        Return value
    End Function

    ''' <summary>
    ''' Returns "user on machine" only when both parts are non-empty; for example, user "U1" on
    ''' machine "PC7" gives "U1 on PC7", while an empty user or machine gives "-". The declared type
    ''' is Object, but the value is always a String.
    ''' </summary>
    Private Function GetCheckOutInfo(ByVal strCheckedOutUserId As String, ByVal strCheckedOutMachine As String) As Object
        Dim strReturnValue As String
        strReturnValue = "-"

        If Not String.IsNullOrEmpty(strCheckedOutUserId) And Not String.IsNullOrEmpty(strCheckedOutMachine) Then
            strReturnValue = String.Format("{0} on {1}", strCheckedOutUserId, strCheckedOutMachine)
        End If
        Return strReturnValue
    End Function
#End Region
End Class
