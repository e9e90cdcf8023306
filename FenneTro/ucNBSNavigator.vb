' Part of the navigator user control that works out which context-menu and ribbon commands are
' shown and enabled for the current selection, decides whether and what the tree starts dragging,
' opens office masters on double-click, pops up the right-click menu and starts an asynchronous
' load of the group list. UpdateCommandAvilability is the hub: the tree's right-button handler
' calls it just before showing the menu, and the list view's right-button handler reads the
' m_bShowContextMenu flag it leaves behind. State shared across these handlers includes
' _currentNavigationMode, _browserMode, _licenceInfo and the tree's DragDropEnabled switch, which
' DragEnter turns off and DragLeave turns back on. Node tags of type QUAVOVEXNavigatorNodeTag
' carry the node type, service level and office-master flags that every decision here reads.
Imports DevComponents.AdvTree
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports DorvaBex

Imports NorleZo
Imports DevComponents.DotNetBar

Partial Public Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl

#Region "Methods"

    ''' <summary>
    ''' Resets every navigator and ribbon command to a known baseline and then enables and reveals
    ''' commands step by step for the single selected tagged node in tree or list mode. Later steps
    ''' override earlier ones, so the order of the blocks matters: the per-type Select Case runs
    ''' first, the office-master pass after it, and the permission gate at the end has the final say
    ''' on the add-to-office-master command.
    ''' </summary>
    Private Sub UpdateCommandAvilability()

        ' Starts out True and is recomputed only in the list-view branch near the end, so in tree
        ' mode the flag always stays True.
        m_bShowContextMenu = True


        'License levels need to be given focus now -
        'if the user doesn't have access to a particular click style in the lic, disable it.

        Me.QUAVOVEXNavigatorExpandCurrentNodeCommand.Enabled = False
        ' Everything is disabled first, so any command that no branch below turns back on stays
        ' disabled, for example in read-only mode.
        Me.QUAVOVEXNavigatorExpandAllNodesCommand.Enabled = False
        Me.QUAVOVEXNavigatorCollapseCurrentNodeCommand.Enabled = False
        Me.QUAVOVEXNavigatorCollapseAllNodesCommand.Enabled = False
        Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = False
        Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Enabled = False
        Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Enabled = False
        Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Enabled = False
        Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = False
        Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = False
        Me.RibbonRemoveOfficeMasterCommand.Enabled = False
        Me.RibbonAddToOfficeMasterCommand.Enabled = False
        Me.RibbonDuplicateOfficeMasterCommand.Enabled = False
        Me.RibbonAddToJobWithCommand.Enabled = False
        Me.biRefresh.Enabled = False
        Me.RibbonAddSectionToSpecCommand.Enabled = False
        Me.RibbonAddToSpecCommand.Enabled = False

        ' Expand and collapse stay visible by default, while the action commands start hidden; in
        ' tree read-only mode that means a menu of four visible but disabled expand/collapse
        ' items.
        Me.QUAVOVEXNavigatorExpandCurrentNodeCommand.Visible = True
        Me.QUAVOVEXNavigatorExpandAllNodesCommand.Visible = True
        Me.QUAVOVEXNavigatorCollapseCurrentNodeCommand.Visible = True
        Me.QUAVOVEXNavigatorCollapseAllNodesCommand.Visible = True
        Me.QUAVOVEXNavigatorAddToSpecCommand.Visible = False
        Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Visible = False
        Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Visible = False
        Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Visible = False
        Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible = False
        Me.QUAVOVEXNavigatorAddToJobWithCommand.Visible = False
        Me.biRefresh.Visible = False
        biViewClauseType.Visible = False

        ' Tree mode reads the tree's selected node, while the Else branch reads the list view's
        ' selected item; both branches apply the same service-level and office-master rules with
        ' small differences.
        If _currentNavigationMode = QUAVOVEXNavigatorModes.TreeView Then

            If Not _licenceInfo.ReadOnlyMode Then

                biViewClauseType.Visible = True

                Dim objNodeTag As QUAVOVEXNavigatorNodeTag = Nothing

                ' Both null checks keep the method usable before the tree exists or when nothing
                ' is selected, and the Else branch further down then treats the case as "no node".
                If tvQUAVOVEX IsNot Nothing AndAlso tvQUAVOVEX.SelectedNode IsNot Nothing Then
                    ' TryCast yields Nothing when the Tag is missing or of another type, and that
                    ' case is handled exactly like an empty selection.
                    objNodeTag = TryCast(tvQUAVOVEX.SelectedNode.Tag, QUAVOVEXNavigatorNodeTag)
                End If

                If objNodeTag IsNot Nothing Then

                    ' Expand and collapse availability comes straight from the tree's own Can*
                    ' properties, so it tracks the selected node's children and expanded state.
                    Me.QUAVOVEXNavigatorExpandCurrentNodeCommand.Enabled = Me.tvQUAVOVEX.CanExpandNode
                    Me.QUAVOVEXNavigatorExpandAllNodesCommand.Enabled = Me.tvQUAVOVEX.CanExpandAllNodes
                    Me.QUAVOVEXNavigatorCollapseCurrentNodeCommand.Enabled = Me.tvQUAVOVEX.CanCollapseNode
                    Me.QUAVOVEXNavigatorCollapseAllNodesCommand.Enabled = Me.tvQUAVOVEX.CanCollapseAllNodes


                    ' Only System, WorkSection and Clause nodes get commands of their own; any
                    ' other node type falls to Case Else, which only keeps add-to-spec disabled.
                    Select Case objNodeTag.NodeType
                        Case QUAVOVEXNavigatorNodeTag.NodeTypes.System

                            ' The third argument True is passed by every service-level check in
                            ' this control; without the level, none of the system commands in this
                            ' block are shown.
                            If ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objNodeTag.ServiceLevel, True) Then

                                Me.QUAVOVEXNavigatorAddToSpecCommand.Visible = True
                                If SpecOpen Then
                                    Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = True

                                    Me.RibbonAddToSpecCommand.Enabled = True

                                Else
                                    Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = False

                                    Me.RibbonAddToSpecCommand.Enabled = False

                                End If
                                ' The context-menu item is made visible whatever the permission,
                                ' but it is enabled only with office-master rights, so users
                                ' without them see it greyed out.
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible = True
                                If PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                                    Me.RibbonAddToOfficeMasterCommand.Enabled = True
                                    Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = True

                                End If


                                ' A ClauseTypes value of 8 overrides the SpecOpen result above and
                                ' leaves add-to-spec disabled on both the menu and the ribbon.
                                If objNodeTag.ClauseTypes = 8 Then
                                    Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = False
                                    Me.RibbonAddToSpecCommand.Enabled = False

                                End If

                                ' The caption follows the tree's multi-selection, so selecting
                                ' three system nodes gives the plural wording.
                                If tvQUAVOVEX.SelectedNodes.Count > 1 Then

                                    biQUAVOVEXNavigatorAddSystem.Text = "Add systems to my job"
                                Else
                                    biQUAVOVEXNavigatorAddSystem.Text = "Add system to my job"
                                End If

                                ' Add-to-job-with applies only to clauses, so it is hidden and
                                ' disabled whenever a system node is selected.
                                Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = False
                                Me.QUAVOVEXNavigatorAddToJobWithCommand.Visible = False

                                Me.RibbonAddToJobWithCommand.Enabled = False
                            End If


                        Case QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection

                            ' Work sections need both the service level and WorkSectionIsEditable;
                            ' if either is missing, none of this block runs and the section
                            ' commands keep their disabled, hidden baseline.
                            If ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objNodeTag.ServiceLevel, True) AndAlso objNodeTag.WorkSectionIsEditable Then

                                Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Visible = True
                                If SpecOpen Then

                                    Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Enabled = True

                                    Me.RibbonAddSectionToSpecCommand.Enabled = True

                                Else
                                    Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Enabled = False

                                    Me.RibbonAddSectionToSpecCommand.Enabled = False


                                End If

                                ' For work sections the add-to-office-master command is hidden
                                ' entirely, unlike systems and clauses, where it stays visible.
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = False
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible = False
                                Me.RibbonAddToOfficeMasterCommand.Enabled = False
                                If tvQUAVOVEX.SelectedNodes.Count > 1 Then

                                    biQUAVOVEXNavigatorAddSection.Text = "Add sections to my job"
                                Else
                                    biQUAVOVEXNavigatorAddSection.Text = "Add section to my job"

                                End If
                            End If

                        ' Clauses can never be added to the spec directly; they are offered only
                        ' through add-to-job-with, which needs parent systems.
                        Case QUAVOVEXNavigatorNodeTag.NodeTypes.Clause
                            Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = False
                            Me.RibbonAddToSpecCommand.Enabled = False

                            If ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objNodeTag.ServiceLevel, True) Then
                                ' A new service client is created and called directly each time
                                ' the menu state is refreshed for a clause node, so opening the
                                ' menu depends on the service answering.
                                Dim nbsService As New CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
                                Dim guidClauseID As Guid
                                ' Office-master clauses hold a notation in ClauseGuidanceID, which
                                ' GetNBSIDFromNotation turns into the id used for the
                                ' parent-system lookup, while ordinary clauses use their ClauseID
                                ' as is.
                                If objNodeTag.IsOfficeMaster Then
                                    guidClauseID = nbsService.GetNBSIDFromNotation(objNodeTag.ClauseGuidanceID)
                                Else
                                    guidClauseID = objNodeTag.ClauseID
                                End If
                                ' Add-to-job-with needs an open spec and at least one parent
                                ' system; with the spec closed, HasParentSystems is not called,
                                ' because AndAlso short-circuits.
                                If SpecOpen AndAlso nbsService.HasParentSystems(guidClauseID) Then
                                    Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = True
                                    Me.QUAVOVEXNavigatorAddToJobWithCommand.Visible = True

                                    Me.RibbonAddToJobWithCommand.Enabled = True


                                Else
                                    Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = False
                                    Me.QUAVOVEXNavigatorAddToJobWithCommand.Visible = False

                                    Me.RibbonAddToJobWithCommand.Enabled = False

                                End If

                                ' As with systems, the item shows for everyone and enables only
                                ' with office-master rights.
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible = True
                                If PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                                    Me.RibbonAddToOfficeMasterCommand.Enabled = True
                                    Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = True


                                End If
                            End If


                        Case Else
                            Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = False

                            Me.RibbonAddToSpecCommand.Enabled = False

                    End Select

                    If objNodeTag.IsOfficeMaster Then

                        If ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objNodeTag.ServiceLevel, True) Then

                            ' Unpublished office masters cannot be added to a spec or job in any
                            ' form; they can only be managed as office masters.
                            If Not objNodeTag.IsPublishedOfficeMaster Then 'not a published Office Master

                                Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = False

                                Me.RibbonAddToSpecCommand.Enabled = False

                                Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Enabled = False

                                Me.RibbonAddSectionToSpecCommand.Enabled = False

                                Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = False
                                Me.QUAVOVEXNavigatorAddToJobWithCommand.Visible = False

                                Me.RibbonAddToJobWithCommand.Enabled = False

                            End If

                            ' With office-master rights the full set of office-master commands is
                            ' enabled, but the ribbon's add-to-office-master is switched off for a
                            ' node that already is one, while the context-menu item stays enabled.
                            If PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = True
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible = True
                                Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Visible = True
                                Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Enabled = True
                                Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Visible = True
                                Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Enabled = True

                                Me.RibbonDuplicateOfficeMasterCommand.Enabled = True
                                Me.RibbonAddToOfficeMasterCommand.Enabled = False
                                Me.RibbonRemoveOfficeMasterCommand.Enabled = True


                            End If
                        Else 'No Service Level

                            Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = False

                            Me.RibbonAddToSpecCommand.Enabled = False

                            Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Enabled = False

                            Me.RibbonAddSectionToSpecCommand.Enabled = False

                            Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = False
                            Me.QUAVOVEXNavigatorAddToJobWithCommand.Visible = False

                            Me.RibbonAddToJobWithCommand.Enabled = False

                            Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = False
                            Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible = True
                            Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Visible = True
                            Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Enabled = False
                            Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Visible = True
                            Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Enabled = True

                            Me.RibbonDuplicateOfficeMasterCommand.Enabled = False
                            Me.RibbonAddToOfficeMasterCommand.Enabled = False
                            Me.RibbonRemoveOfficeMasterCommand.Enabled = False

                        End If
                    End If

                Else


                    'We only want to show the global commands contained within the menu
                    'if no nodes are selected.
                    Me.QUAVOVEXNavigatorExpandCurrentNodeCommand.Visible = False
                    ' Reached when no node is selected or its Tag is not a node tag; the menu then
                    ' offers only Refresh.
                    Me.QUAVOVEXNavigatorExpandAllNodesCommand.Visible = False
                    Me.QUAVOVEXNavigatorCollapseCurrentNodeCommand.Visible = False
                    Me.QUAVOVEXNavigatorCollapseAllNodesCommand.Visible = False
                    Me.biRefresh.Enabled = True
                    Me.biRefresh.Visible = True

                End If ' If objNodeTag IsNot Nothing

            End If '  Not _licenceInfo.ReadOnlyMode

        Else 'ListView Mode


            ' The tree-only commands and the spec commands are hidden up front in list mode; only
            ' the System and WorkSection cases below show the spec commands again.
            Me.QUAVOVEXNavigatorExpandCurrentNodeCommand.Visible = False
            Me.QUAVOVEXNavigatorExpandAllNodesCommand.Visible = False
            Me.QUAVOVEXNavigatorCollapseCurrentNodeCommand.Visible = False
            Me.QUAVOVEXNavigatorCollapseAllNodesCommand.Visible = False

            Me.QUAVOVEXNavigatorAddToSpecCommand.Visible = False
            Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Visible = False
            Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = False
            Me.QUAVOVEXNavigatorAddToJobWithCommand.Visible = False

            If Not _licenceInfo.ReadOnlyMode Then
                biViewClauseType.Visible = True
                Dim objNodeTag As QUAVOVEXNavigatorNodeTag = Nothing
                Dim lvwItemSystems As ListViewItem

                If lvwSystems IsNot Nothing Then
                    ' Only a single selected item yields a tag; with zero or several items
                    ' selected, objNodeTag stays Nothing and every command keeps its baseline.
                    If lvwSystems.SelectedItems IsNot Nothing AndAlso lvwSystems.SelectedItems.Count = 1 Then
                        lvwItemSystems = lvwSystems.SelectedItems(0)
                        objNodeTag = TryCast(lvwItemSystems.Tag, QUAVOVEXNavigatorNodeTag)
                    End If

                End If

                If objNodeTag IsNot Nothing Then


                    Select Case objNodeTag.NodeType
                        ' The list-view Clause case uses _quavovexCawsServiceProvider and
                        ' _isSpecOpen rather than a new client and SpecOpen as in tree mode.
                        Case QUAVOVEXNavigatorNodeTag.NodeTypes.Clause
                            If ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objNodeTag.ServiceLevel, True) Then

                                ' Enabled here regardless of permission; the permission gate after
                                ' the End If disables and hides it again when the user lacks
                                ' office-master rights.
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = True
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible = True
                                If PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                                    Me.RibbonAddToOfficeMasterCommand.Enabled = True
                                End If

                                If _isSpecOpen Then

                                    Dim guidClauseID As Guid

                                    ' Unlike tree mode, the notation lookup is used only for
                                    ' published office masters; an unpublished one falls back to
                                    ' its own ClauseID.
                                    If objNodeTag.IsOfficeMaster AndAlso objNodeTag.IsPublishedOfficeMaster Then
                                        guidClauseID = _quavovexCawsServiceProvider.GetSourceIdForNotation(objNodeTag.ClauseGuidanceID)
                                    Else
                                        guidClauseID = objNodeTag.ClauseID
                                    End If


                                    ' When the spec is open but the clause has no parent systems,
                                    ' both commands keep the disabled baseline set earlier.
                                    If _quavovexCawsServiceProvider.CheckForParentSystems(guidClauseID) Then
                                        Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = True

                                        Me.RibbonAddToJobWithCommand.Enabled = True

                                    End If
                                Else
                                    Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = False

                                    Me.RibbonAddToJobWithCommand.Enabled = False

                                End If
                                ' In list mode, add-to-job-with is always visible for a clause,
                                ' enabled or not, whereas tree mode hides it when disabled.
                                Me.QUAVOVEXNavigatorAddToJobWithCommand.Visible = True

                            Else
                                Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = False

                                Me.RibbonAddToJobWithCommand.Enabled = False

                                ' Even without the service level, the clause keeps a visible but
                                ' disabled add-to-job-with item.
                                Me.QUAVOVEXNavigatorAddToJobWithCommand.Visible = True
                            End If

                        Case QUAVOVEXNavigatorNodeTag.NodeTypes.System
                            If ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objNodeTag.ServiceLevel, True) Then
                                Me.QUAVOVEXNavigatorAddToSpecCommand.Visible = True
                                If SpecOpen Then
                                    Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = True

                                    Me.RibbonAddToSpecCommand.Enabled = True

                                Else
                                    Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = False

                                    Me.RibbonAddToSpecCommand.Enabled = False

                                End If
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = True
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible = True
                                If PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                                    Me.RibbonAddToOfficeMasterCommand.Enabled = True
                                End If

                                ' The same singular or plural caption rule as in tree mode, here
                                ' driven by the list view's selected item count.
                                If lvwSystems.SelectedItems.Count > 1 Then
                                    biQUAVOVEXNavigatorAddSystem.Text = "Add systems to my job"

                                Else
                                    biQUAVOVEXNavigatorAddSystem.Text = "Add system to my job"

                                End If

                                Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = False
                                Me.QUAVOVEXNavigatorAddToJobWithCommand.Visible = False

                                Me.RibbonAddToJobWithCommand.Enabled = False
                            End If

                        ' Unlike tree mode, this case does not touch the add-to-office-master
                        ' command, so it keeps its baseline here.
                        Case QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection
                            If ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objNodeTag.ServiceLevel, True) AndAlso objNodeTag.WorkSectionIsEditable Then
                                Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Visible = True
                                If SpecOpen Then
                                    Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Enabled = True

                                    Me.RibbonAddSectionToSpecCommand.Enabled = True

                                Else
                                    Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Enabled = False

                                    Me.RibbonAddSectionToSpecCommand.Enabled = False

                                End If

                                If lvwSystems.SelectedItems.Count > 1 Then
                                    biQUAVOVEXNavigatorAddSection.Text = "Add sections to my job"

                                Else
                                    biQUAVOVEXNavigatorAddSection.Text = "Add section to my job"

                                End If
                            End If
                    End Select

                    ' The same office-master override as in tree mode, except that for unpublished
                    ' office masters add-to-job-with is left as the Clause case set it.
                    If objNodeTag.IsOfficeMaster Then

                        If ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objNodeTag.ServiceLevel, True) Then

                            If Not objNodeTag.IsPublishedOfficeMaster Then 'not a published Office Master

                                Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = False

                                Me.RibbonAddToSpecCommand.Enabled = False

                                Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Enabled = False

                                Me.RibbonAddSectionToSpecCommand.Enabled = False


                            End If
                            If PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = True
                                Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible = True
                                Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Visible = True
                                Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Enabled = True
                                Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Visible = True
                                Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Enabled = True

                                Me.RibbonDuplicateOfficeMasterCommand.Enabled = True
                                Me.RibbonAddToOfficeMasterCommand.Enabled = False
                                Me.RibbonRemoveOfficeMasterCommand.Enabled = True


                            End If
                        Else 'No Service Level

                            Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = False

                            Me.RibbonAddToSpecCommand.Enabled = False

                            Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Enabled = False

                            Me.RibbonAddSectionToSpecCommand.Enabled = False

                            Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = False
                            Me.QUAVOVEXNavigatorAddToJobWithCommand.Visible = False

                            Me.RibbonAddToJobWithCommand.Enabled = False

                            Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = False
                            Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible = True
                            Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Visible = True
                            Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Enabled = False
                            Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Visible = True
                            Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Enabled = True

                            Me.RibbonDuplicateOfficeMasterCommand.Enabled = False
                            Me.RibbonAddToOfficeMasterCommand.Enabled = False
                            Me.RibbonRemoveOfficeMasterCommand.Enabled = False

                        End If
                    End If

                End If


            End If

            ' Only list mode recomputes the flag, and lvwSystems_MouseUp reads it. Because
            ' biViewClauseType is made visible whenever the licence is not read-only, the flag is
            ' True in every non-read-only list-view case and False in read-only list mode, where
            ' every listed item is hidden.
            m_bShowContextMenu = Me.QUAVOVEXNavigatorExpandCurrentNodeCommand.Visible Or _
            Me.QUAVOVEXNavigatorExpandAllNodesCommand.Visible Or _
            Me.QUAVOVEXNavigatorCollapseCurrentNodeCommand.Visible Or _
            Me.QUAVOVEXNavigatorCollapseAllNodesCommand.Visible Or _
            Me.QUAVOVEXNavigatorAddToSpecCommand.Visible Or _
            Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Visible Or _
            Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible Or _
            Me.biViewClauseType.Visible

        End If

        If Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled Then
            Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = PermissionsManager.SharedManager.CanPerformOfficeMastersActions
            Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Visible = Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled
        End If

    End Sub


#Region "Drag and Drop"

    ''' <summary>
    ''' Enables dragging of the nodes a and drops into the spec
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tvQUAVOVEX_ItemDrag(ByVal sender As System.Object, ByVal e As DevComponents.AdvTree.AdvTreeMultiNodeCancelEventArgs) Handles tvQUAVOVEX.BeforeNodeDragStart
        ' In CAWS browser mode the handler returns without starting a drag and without touching
        ' e.Cancel.
        If _browserMode = enumMode.CAWSBrowser Then
            Return
        End If

        ' A single node is handled by its type, multiple nodes by the array branch further down,
        ' and zero nodes are cancelled in the final Else.
        If e.Nodes.Length = 1 Then

            ' The payload handed to DoDragDrop is the node tag itself, which is the type
            ' tvQUAVOVEX_DragEnter checks for.
            Dim objSelectedNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(e.Node.Tag, QUAVOVEXNavigatorNodeTag)
            ' A node without the needed service level is cancelled in the outer Else and never
            ' dragged.
            If HasServiceLevelToAddNode(objSelectedNodeTag) Then

                If objSelectedNodeTag IsNot Nothing Then

                    If objSelectedNodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System Then

                        ' System nodes whose Group is "00" start a drag with no allowed effect and
                        ' cancel the tree's own drag, so they cannot be dropped anywhere.
                        If objSelectedNodeTag.Group = "00" Then

                            tvQUAVOVEX.DoDragDrop(objSelectedNodeTag, DragDropEffects.None)
                            e.Cancel = True

                        Else

                            ' Office-master systems drag only when published; an unpublished one
                            ' cancels the drag.
                            If objSelectedNodeTag.IsOfficeMaster Then
                                If objSelectedNodeTag.IsPublishedOfficeMaster Then

                                    tvQUAVOVEX.DoDragDrop(objSelectedNodeTag, DragDropEffects.Copy)
                                Else

                                    e.Cancel = True
                                End If

                            Else
                                tvQUAVOVEX.DoDragDrop(objSelectedNodeTag, DragDropEffects.Copy)
                            End If


                        End If

                    Else

                        ' Work sections drag only when their ClassificationItemType is not Normal;
                        ' Normal sections fall through to the Else below and are cancelled.
                        If objSelectedNodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection AndAlso objSelectedNodeTag.ClassificationItemType <> DorvaBex.ClassificationItem.ClassificationItemType.Normal Then
                            'This creates clauses from user sections only which are in editing state.
                            tvQUAVOVEX.DoDragDrop(objSelectedNodeTag, DragDropEffects.Copy)

                        ElseIf objSelectedNodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Clause Then

                            'check if this has parents
                            If CType(e.Node.Parent.Tag, QUAVOVEXNavigatorNodeTag).NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection Then
                                ' A clause under a non-Normal work section first drags that parent
                                ' section's tag. Execution then continues to the parent-system
                                ' check, so a second drag of the clause itself can follow.
                                Dim objWorkSectionNodeTag As QUAVOVEXNavigatorNodeTag = CType(e.Node.Parent.Tag, QUAVOVEXNavigatorNodeTag)
                                If objWorkSectionNodeTag.ClassificationItemType <> DorvaBex.ClassificationItem.ClassificationItemType.Normal Then
                                    tvQUAVOVEX.DoDragDrop(objWorkSectionNodeTag, DragDropEffects.Copy)
                                End If

                            End If

                            ' Uses the same id choice as the menu logic: a notation lookup for
                            ' office-master clauses and ClauseID otherwise. A clause drags only
                            ' when the service reports parent systems for it.
                            Dim nbsService As New CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
                            Dim guidClauseID As Guid
                            If objSelectedNodeTag.IsOfficeMaster Then
                                guidClauseID = nbsService.GetNBSIDFromNotation(objSelectedNodeTag.ClauseGuidanceID)
                            Else
                                guidClauseID = objSelectedNodeTag.ClauseID
                            End If
                            If nbsService.HasParentSystems(guidClauseID) Then
                                If objSelectedNodeTag.IsOfficeMaster Then

                                    ' An unpublished office-master clause with parent systems is
                                    ' neither dragged nor cancelled here.
                                    If objSelectedNodeTag.IsPublishedOfficeMaster Then

                                        tvQUAVOVEX.DoDragDrop(objSelectedNodeTag, DragDropEffects.Copy)
                                    End If
                                Else

                                    tvQUAVOVEX.DoDragDrop(objSelectedNodeTag, DragDropEffects.Copy)
                                End If

                            End If
                        Else

                            ' Any other node type starts a no-effect drag and cancels the tree's
                            ' own drag.
                            tvQUAVOVEX.DoDragDrop(objSelectedNodeTag, DragDropEffects.None)
                            e.Cancel = True
                        End If

                    End If

                Else 'if selected subnode tag is nothing

                    e.Cancel = True

                End If
            Else

                ' This Else is the one for a node that lacks the service level.
                e.Cancel = True
            End If

        ElseIf e.Nodes.Length > 1 Then

            Dim objSelectedNodeTags() As QUAVOVEXNavigatorNodeTag
            ' Keeps only the selected nodes whose Tag is a node tag of type System, so clauses and
            ' sections in a mixed selection are dropped from the payload. Example: three nodes
            ' selected, two systems and one clause, give a two-element array.
            objSelectedNodeTags = (From n As Node In e.Nodes
                                  Where TypeOf (n.Tag) Is QUAVOVEXNavigatorNodeTag AndAlso
                                  DirectCast(n.Tag, QUAVOVEXNavigatorNodeTag).NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System
                                  Select DirectCast(n.Tag, QUAVOVEXNavigatorNodeTag)).ToArray()

            ' Every kept tag must have the service level. An empty array passes this check because
            ' the loop never runs, so the length test below is what cancels it.
            If HasServiceLevelToAddNode(objSelectedNodeTags) Then
                If objSelectedNodeTags.Length > 0 Then
                    ' The payload is an QUAVOVEXNavigatorNodeTag array, one of the two types
                    ' tvQUAVOVEX_DragEnter looks for.
                    tvQUAVOVEX.DoDragDrop(objSelectedNodeTags, DragDropEffects.Copy)
                Else
                    e.Cancel = True
                End If

            Else

                e.Cancel = True
            End If


        Else

            ' Reached when e.Nodes is empty.
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Returns False when no licence is loaded; otherwise it uses the same service-level test as
    ''' the command logic.
    ''' </summary>
    Private Function HasServiceLevelToAddNode(objItemTag As QUAVOVEXNavigatorNodeTag) As Boolean
        If _licenceInfo IsNot Nothing Then
            Return NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objItemTag.ServiceLevel, True)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True only if every tag passes. The loop stops at the first failure, and an empty array
    ''' yields True.
    ''' </summary>
    Private Function HasServiceLevelToAddNode(objItemTags As QUAVOVEXNavigatorNodeTag()) As Boolean
        Dim hasServicelevelToAdd As Boolean = True
        For Each objItemTag As QUAVOVEXNavigatorNodeTag In objItemTags
            If Not HasServiceLevelToAddNode(objItemTag) Then
                hasServicelevelToAdd = False
                Exit For
            End If
        Next
        Return hasServicelevelToAdd
    End Function

    ''' <summary>
    ''' While one of this control's node-tag payloads, single or array, is over the tree, the tree's
    ''' own drag-and-drop is turned off so that it does not treat the drag as an internal move.
    ''' </summary>
    Private Sub tvQUAVOVEX_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles tvQUAVOVEX.DragEnter
        If e.Data IsNot Nothing Then
            If e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag)) OrElse e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag())) Then
                tvQUAVOVEX.DragDropEnabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Restores the tree's drag-and-drop once the drag leaves the tree; it is set back to True
    ''' whatever the payload was.
    ''' </summary>
    Private Sub tvQUAVOVEX_DragLeave(sender As Object, e As EventArgs) Handles tvQUAVOVEX.DragLeave
        tvQUAVOVEX.DragDropEnabled = True
    End Sub


    ''' <summary>
    ''' Refusing every drop in the tree's feedback means nodes can never be moved inside the tree;
    ''' drags are meant only for targets outside it.
    ''' </summary>
    Private Sub tvQUAVOVEX_NodeDragFeedback(ByVal sender As System.Object, _
                                    ByVal e As DevComponents.AdvTree.TreeDragFeedbackEventArgs) _
    Handles tvQUAVOVEX.NodeDragFeedback
        e.AllowDrop = False

    End Sub

#End Region

#Region "QUAVOVEX Navigator Double Click Node to open OM"

    ''' <summary>
    ''' The node's ImageKey containing "OM" is what marks an office master here, and its raw Tag is
    ''' passed on with the event.
    ''' </summary>
    Private Sub tvQUAVOVEX_DoubleClick(sender As Object, e As EventArgs) Handles tvQUAVOVEX.DoubleClick

        If tvQUAVOVEX.SelectedNode IsNot Nothing Then
            Dim objSelectedNode As Node = tvQUAVOVEX.SelectedNode

            If objSelectedNode.ImageKey.Contains("OM") Then
                RaiseEvent OpenOfficeMasterForEdit(Me, objSelectedNode.Tag)

            End If
            objSelectedNode = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Right-clicking empty space clears the selection first, so UpdateCommandAvilability takes its
    ''' no-node path and the menu shows only Refresh. Unlike the list view handler, this one always
    ''' pops up the menu and does not check m_bShowContextMenu or the browser mode.
    ''' </summary>
    Private Sub tvQUAVOVEX_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles tvQUAVOVEX.MouseUp

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If tvQUAVOVEX.GetNodeAt(e.Location) Is Nothing Then
                'If selection node is nothing then clear selected nodes collection.
                tvQUAVOVEX.SelectedNodes.Clear()
                tvQUAVOVEX.SelectedNode = Nothing
            End If

            UpdateCommandAvilability()
            biQUAVOVEXNavigatorRightClickMenu.Popup(Cursor.Position)

        End If

    End Sub

    ''' <summary>
    ''' Acts only on a single selected item and uses the same "OM" ImageKey test as the tree.
    ''' </summary>
    Private Sub lvwSystems_DoubleClick(sender As Object, e As EventArgs) Handles lvwSystems.DoubleClick

        If lvwSystems.SelectedItems.Count = 1 Then
            Dim objItem As ListViewItem = lvwSystems.SelectedItems(0)
            If objItem.ImageKey.Contains("OM") Then
                RaiseEvent OpenOfficeMasterForEdit(Me, objItem.Tag)

            End If
            objItem = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The menu appears only in list mode, in Normal browser mode and when the flag allows it. This
    ''' handler does not refresh command states itself; it uses whatever the last
    ''' UpdateCommandAvilability call left.
    ''' </summary>
    Private Sub lvwSystems_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvwSystems.MouseUp

        If _currentNavigationMode = QUAVOVEXNavigatorModes.ListView _
        AndAlso _browserMode = enumMode.Normal _
        AndAlso m_bShowContextMenu AndAlso _
        e.Button = Windows.Forms.MouseButtons.Right Then

            biQUAVOVEXNavigatorRightClickMenu.Popup(Cursor.Position)

        End If

    End Sub
#End Region

    ''' <summary>
    ''' Clears the tree and starts an asynchronous group fetch, whose results arrive in
    ''' Service_GetGroupsCompleted; the flag passed in is forwarded unchanged to the service call.
    ''' </summary>
    Private Sub LoadQUAVOVEXGroupList(bIncludeRootQUAVOVEXNode As Boolean)

        ' The loading label and the AppStarting cursor are set here, and nothing in this method
        ' resets them.
        lblLoading.Visible = True

        Dim onSvc As New CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
        ' Each call creates a new client and attaches the handler to it, so every load has its own
        ' completion subscription.
        AddHandler onSvc.GetGroupsCompleted, AddressOf Service_GetGroupsCompleted

        ' The tree is emptied before the request starts, so it stays blank until the completion
        ' handler runs.
        tvQUAVOVEX.Nodes.Clear()
        tvQUAVOVEX.Cursor = Cursors.AppStarting
        onSvc.GetGroupsAsync(bIncludeRootQUAVOVEXNode)

    End Sub

#End Region

End Class
