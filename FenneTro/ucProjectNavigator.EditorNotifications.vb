' Keeps the project navigator's AdvTree (tvSpec) and its systems ListView (lvwSystems) in step
' with editor notifications: it adds and removes classification item nodes, refreshes, suppresses
' and clears validate flags, and patches entity nodes after clause changes, renumbering or a
' switch to user. Every node and list item carries a LocalNodeTag holding its NodeType,
' classification items, Clause, ValidateActionsOutstanding and SuppressValidate, and nodes are
' found by Name, which is either a notation string or an entity ID string. An outstanding validate
' action shows as a "-update" suffix on the image key, which each routine appends or strips. Tree
' edits run between setting and clearing SuspendPaint and UseWaitCursor. ClearValidateFlags falls
' back to a full RefreshValidateFlags when it matches no tree node, and the context menu handlers
' raise events and then call TreeViewUpdateCommandAvilability.
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports ElteNex
Imports LorneRen
Imports DevComponents.AdvTree
Imports System.IO

<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl
    Implements UI.IEditorToolbar


#Region "Private/Protected Date Members"

#End Region

#Region "Public Delete Events"
   
#End Region

#Region " Class Declarations"
    
#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Update TreeView Nodes to account for the system being removed from the project,
    ''' but not removed froma worksection due to classification items edit - this will set the 
    ''' Import lookup to Unclassified - there is no delete event.
    ''' </summary>
    ''' <param name="objClassificationItem"></param>
    ''' <remarks></remarks>
    Public Sub RemoveClassificationItemNode(ByVal objClassificationItem As DorvaBex.ClassificationItem) Implements UI.IEditorToolbar.RemoveClassificationItemNode

        ' If painting is already suspended, the whole removal is skipped and the node stays in the
        ' tree. This path never set the cursor or the paint flag, so nothing needs restoring.
        If tvSpec.SuspendPaint Then Exit Sub

        tvSpec.UseWaitCursor = True
        tvSpec.SuspendPaint = True

        ' Clears the selection first so that no selected node refers to a node that is about to be
        ' detached.
        tvSpec.SelectedNodes.Clear()

        ' Classification nodes are named by their item's Notation (AddEditableWorkSectionItemNode
        ' names them that way), so this lookup searches the whole tree. If nothing is found, only
        ' the selection reset below happens.
        Dim tvNode As Node = tvSpec.FindNodeByName(objClassificationItem.Notation)
        If (tvNode IsNot Nothing) Then
            Dim tvParentNode As Node

            ' The tag is disposed and detached before the node is removed, so the removed node
            ' keeps no live LocalNodeTag.
            Dim objLocalNodeTag As LocalNodeTag = TryCast(tvNode.Tag, LocalNodeTag)
            If Not objLocalNodeTag Is Nothing Then
                objLocalNodeTag.Dispose()
            End If
            tvNode.Tag = Nothing

            ' The parent is captured before Remove so that the upward cleanup walk can start from
            ' it once the node is detached.
            tvParentNode = tvNode.Parent
            tvNode.Remove(eTreeAction.Code)

            'Cleanup tree if there are no other worksections
            While Not tvParentNode Is Nothing
                ' Each pass reads the next ancestor before this one might be removed. The walk
                ' stops at the first ancestor that has no LocalNodeTag or is the Specification
                ' node. For example, removing the last worksection under a sub group that is the
                ' only child of a group removes the sub group and then the group. An ancestor that
                ' still has children stays, and so do all ancestors above it, since they contain
                ' it.
                Dim node As Node = tvParentNode
                tvParentNode = node.Parent
                Dim objLocalParentNodeTag As LocalNodeTag = TryCast(node.Tag, LocalNodeTag)
                If objLocalParentNodeTag Is Nothing OrElse objLocalParentNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Specification Then
                    Exit While
                Else
                    If node.Nodes.Count = 0 Then
                        node.Remove(eTreeAction.Code)
                    End If
                End If
            End While
        End If

        '-- Force the selected node to nothing in the tree to ensure the 
        '-- mouse up event in the tree fires next time a node is clicked - if this is not done
        '-- the mouse up event may not fire and a treenodes selected event will not either as it is
        '-- still the selected node - then if a system is doubleclicked nothing happens!
        tvSpec.SelectNode(Nothing, eTreeAction.Mouse)

        ' Painting and the cursor are restored only here; the early exit at the top never changed
        ' them.
        tvSpec.SuspendPaint = False
        tvSpec.UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' Updates the tree and listview nodes to take account of the addition of a new worksection tht
    ''' is both editable and new.
    ''' </summary>
    ''' <param name="objClassificationItem"></param>
    ''' <remarks></remarks>
    Public Sub AddEditableWorkSectionItemNode(ByVal objClassificationItem As DorvaBex.ClassificationItem) Implements UI.IEditorToolbar.AddEditableWorkSectionItemNode

        ' Only editable worksections are handled. For any other item the tree, the cursor and the
        ' paint flag are all left untouched.
        If objClassificationItem.IsEditableWorksection Then

            tvSpec.UseWaitCursor = True
            tvSpec.SuspendPaint = True

            ' Node names are built by joining the CAWS levels with underscores. Group "A", sub
            ' group "1" and worksection "2" give "A", "A_1" and "A_1_2". The Find calls below
            ' match these strings against node Names, which are set from each item's Notation when
            ' this method creates a node.
            Dim sGroupNotation As String = objClassificationItem.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.Group)
            Dim sSubGroupNotation As String = String.Format("{0}_{1}", sGroupNotation, objClassificationItem.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.SubGroup))
            Dim sWorkSectionNotation As String = String.Format("{0}_{1}", sSubGroupNotation, objClassificationItem.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.WorkSection))
            Dim objNode As Node()

            Dim objGroup As DorvaBex.ClassificationItem = Nothing
            Dim objSubGroup As DorvaBex.ClassificationItem = Nothing
            Dim objWorkSection As DorvaBex.ClassificationItem = Nothing

            Dim tnParentNode As Node
            Dim tnSubGroupNode As Node
            Dim iInsertIndex As Integer

            '-- Find the group for the item
            objGroup = m_objUserSpecification.GetClassificationItemByNotation(sGroupNotation)

            '-- Find the group node
            objNode = tvSpec.Nodes.Find(sGroupNotation, False)
            ' Find with False searches only the direct children, so the group node is looked for
            ' only at the root. If it exists it is reused and no new group tag is made.
            If objNode.Length > 0 Then
                tnParentNode = objNode(0)
            Else
                ' A missing group node is built and named by the group's Notation. GetInsertIndex
                ' chooses its position among the root nodes.
                objGroup = m_objUserSpecification.GetClassificationItemByNotation(sGroupNotation)
                iInsertIndex = GetInsertIndex(sGroupNotation, tvSpec.Nodes)

                tnParentNode = New Node(String.Format("{0} {1}", objGroup.CAWSNotationShort, objGroup.Title), ElementStyleNormal)
                tnParentNode.Name = objGroup.Notation
                tnParentNode.Tag = LocalNodeTag.CreateGroupTag(objGroup)
                ' The group icon depends on whether the item being added is a prelim, not on the
                ' group item itself.
                If objClassificationItem.IsPrelim Then
                    tnParentNode.ImageKey = "project-management"
                Else
                    tnParentNode.ImageKey = "folder"
                End If
                tnParentNode.ExpandVisibility = eNodeExpandVisibility.Visible

                ' An index of -1, or one at or past the end, appends the node; any other index
                ' inserts it at that position.
                If iInsertIndex = -1 OrElse iInsertIndex >= tvSpec.Nodes.Count Then
                    tvSpec.Nodes.Add(tnParentNode, eTreeAction.Code)
                Else
                    tvSpec.Nodes.Insert(iInsertIndex, tnParentNode, eTreeAction.Code)
                End If

            End If
            ' The group and sub group are expanded so that the new worksection node is visible
            ' once painting resumes.
            tnParentNode.Expand()

            '-- Find the SubGroup node    
            objNode = tnParentNode.Nodes.Find(sSubGroupNotation, False)
            ' The sub group is searched only among the group node's direct children, using the
            ' combined "group_subgroup" name.
            If objNode.Length > 0 Then
                tnSubGroupNode = objNode(0)
            Else
                ' The sub group item is fetched from the group by its own level notation, not by
                ' the combined node name.
                objSubGroup = objGroup.GetSubGroup(objClassificationItem.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.SubGroup))
                iInsertIndex = GetInsertIndex(sSubGroupNotation, tnParentNode.Nodes)

                tnSubGroupNode = New Node(String.Format("{0} {1}", objSubGroup.CAWSNotationShort, objSubGroup.Title), ElementStyleNormal)
                tnSubGroupNode.Name = objSubGroup.Notation
                ' The sub group tag is built from the group node's tag, which chains tags down the
                ' hierarchy; worksection tags are built the same way from this one.
                tnSubGroupNode.Tag = LocalNodeTag.CreateSubGroupTag(tnParentNode.Tag, objSubGroup)
                tnSubGroupNode.ImageKey = "folder"
                tnSubGroupNode.ExpandVisibility = eNodeExpandVisibility.Visible

                If iInsertIndex = -1 OrElse iInsertIndex > tnParentNode.Nodes.Count Then
                    tnParentNode.Nodes.Add(tnSubGroupNode, eTreeAction.Code)
                Else
                    tnParentNode.Nodes.Insert(iInsertIndex, tnSubGroupNode, eTreeAction.Code)
                End If

            End If
            tnSubGroupNode.Expand()

            '-- Remove the existing worksection node if exists - otherwise clear shared edit will not bring the top level worksection into scope (it already exists)
            objNode = tnSubGroupNode.Nodes.Find(sWorkSectionNotation, False)
            ' An existing worksection node with the same name is removed and rebuilt below, so
            ' re-adding gives a fresh node and tag instead of a duplicate.
            If objNode.Length > 0 Then
                tnSubGroupNode.Nodes.Remove(objNode(0))
            End If

            '-- Find the worksection for the new treenode
            If (objGroup Is Nothing) Then
                ' objGroup was already fetched at the top, so this runs only if that lookup
                ' returned Nothing.
                objGroup = m_objUserSpecification.GetClassificationItemByNotation(sGroupNotation)
            End If
            If (objSubGroup Is Nothing) Then
                ' objSubGroup is set only when a new sub group node was created above. When an
                ' existing node was reused, the item is resolved here instead.
                objSubGroup = objGroup.GetSubGroup(objClassificationItem.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.SubGroup))
            End If
            objWorkSection = objSubGroup.GetWorkSection(objClassificationItem.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.WorkSection))

            ' The insert index is computed after any old worksection node has been removed, so the
            ' old node does not affect the position.
            iInsertIndex = GetInsertIndex(sWorkSectionNotation, tnSubGroupNode.Nodes)

            Dim tvSpecNode As New Node(String.Format("{0} {1}", objWorkSection.CAWSNotationShort, objWorkSection.Title), ElementStyleNormal)
            tvSpecNode.Name = objWorkSection.Notation
            tvSpecNode.Tag = LocalNodeTag.CreateWorkSectionTag(tnSubGroupNode.Tag, objWorkSection)
            ' ChangeSummary worksections get "PM-CS", while Standard and every other type get
            ' "PM-CC". These are base keys; the validate refresh later appends "-update" to them.
            Select Case objWorkSection.Type
                Case DorvaBex.ClassificationItem.ClassificationItemType.ChangeSummary
                    tvSpecNode.ImageKey = "PM-CS"
                Case DorvaBex.ClassificationItem.ClassificationItemType.Standard
                    tvSpecNode.ImageKey = "PM-CC"
                Case Else
                    tvSpecNode.ImageKey = "PM-CC"
            End Select

            If iInsertIndex = -1 OrElse iInsertIndex > tnSubGroupNode.Nodes.Count Then
                tnSubGroupNode.Nodes.Add(tvSpecNode, eTreeAction.Code)
            Else
                tnSubGroupNode.Nodes.Insert(iInsertIndex, tvSpecNode, eTreeAction.Code)
            End If

            ' Painting resumes inside the editable branch, which is the same branch that suspended
            ' it.
            tvSpec.SuspendPaint = False
            tvSpec.UseWaitCursor = False

        End If

    End Sub

    ''' <summary>
    ''' Refresh the validate files for the projects node and all child nodes and
    ''' listview.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshValidateFlags() Implements UI.IEditorToolbar.RefreshValidateFlags

        ' If there is no specification, or the user may not see notifications, the method returns
        ' and all existing flags and icons stay as they are.
        If m_objUserSpecification IsNot Nothing AndAlso ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(True) Then

            ' The list of system and prelim IDs with outstanding actions is built once and shared
            ' by the whole tree walk and the list view, instead of asking each system separately.
            Dim lstOutstandingIDs As List(Of Guid) = m_objUserSpecification.GetSystemOrPrelimIDsWithOutstandingValidateActions()

            '-- Treeview nodes
            Dim bHasOutstandingSchedules As Boolean = False
            ' bHasOutstandingSchedules is passed ByRef through every recursive call. Any Schedule
            ' node with outstanding actions sets it True, and nothing sets it back to False.
            For Each nodeTemp As Node In tvSpec.Nodes
                TreeViewRefreshValidateFlags(nodeTemp, lstOutstandingIDs, bHasOutstandingSchedules)
            Next

            ' The node named "Schedule" takes its icon from the combined result after the walk,
            ' which overrides whatever the walk set for it. Replace followed by Format keeps
            ' exactly one suffix: "X-update" becomes "X" and then "X-update" again.
            Dim nodeSchedule As Node = tvSpec.FindNodeByName("Schedule")
            If nodeSchedule IsNot Nothing Then
                If bHasOutstandingSchedules Then
                    nodeSchedule.ImageKey = String.Format("{0}-update", nodeSchedule.ImageKey.Replace("-update", ""))
                Else
                    nodeSchedule.ImageKey = nodeSchedule.ImageKey.Replace("-update", "")
                End If
            End If

            '-- Listview
            ListViewRefreshValidateFlags(lstOutstandingIDs)

        End If

    End Sub

    ''' <summary>
    ''' Refresh the validate flags for a tree node and all its children.
    ''' </summary>
    ''' <param name="tvParentNode"></param>
    ''' <remarks></remarks>
    Private Sub TreeViewRefreshValidateFlags(ByVal tvParentNode As Node, lstSystemOrPrelimIDsWithOutstandingActions As List(Of Guid), ByRef bHasOutstandingSchedules As Boolean)

        ' A node without a LocalNodeTag ends recursion on that branch, so its children are not
        ' visited and their icons keep their current state.
        If tvParentNode IsNot Nothing Then

            Dim objLocalNodeTag As LocalNodeTag = TryCast(tvParentNode.Tag, LocalNodeTag)
            If objLocalNodeTag IsNot Nothing Then

                Dim bNodeHasOutstandingActions As Boolean = False

                ' Group, SubGroup and WorkSection nodes ask their classification item, System
                ' nodes use the precomputed ID list, and Schedule nodes ask their schedule. Any
                ' other node type is treated as having no outstanding actions.
                Select Case objLocalNodeTag.NodeType
                    Case LocalNodeTag.LocalNodeTypes.Group
                        bNodeHasOutstandingActions = objLocalNodeTag.GroupClassificationItem.HasOutstandingValidateActions

                    Case LocalNodeTag.LocalNodeTypes.SubGroup
                        bNodeHasOutstandingActions = objLocalNodeTag.SubGroupClassificationItem.HasOutstandingValidateActions

                    Case LocalNodeTag.LocalNodeTypes.WorkSection
                        bNodeHasOutstandingActions = objLocalNodeTag.WorkSectionClassificationItem.HasOutstandingValidateActions

                    Case LocalNodeTag.LocalNodeTypes.System
                        '-- Special: Look up on list of outstanding in specification
                        '-- Setting from there supports both the case where validate
                        '-- exists in the QUAVOVEX file but do not apply to the original edited works section
                        bNodeHasOutstandingActions = lstSystemOrPrelimIDsWithOutstandingActions.Contains(objLocalNodeTag.Clause.EntityID)

                    ' Schedule is the only node type that feeds the shared flag used for the
                    ' "Schedule" node.
                    Case LocalNodeTag.LocalNodeTypes.Schedule
                        Dim objSchedule As DorvaBex.Schedule = objLocalNodeTag.Schedule
                        If (objSchedule IsNot Nothing) Then
                            bNodeHasOutstandingActions = objSchedule.HasOutstandingValidateActions
                            If (bNodeHasOutstandingActions) Then
                                bHasOutstandingSchedules = True
                            End If
                        End If

                End Select

                ' Recomputing the flag also lifts any suppression set earlier by
                ' SuppressValidateFlags.
                objLocalNodeTag.ValidateActionsOutstanding = bNodeHasOutstandingActions
                objLocalNodeTag.SuppressValidate = False

                If bNodeHasOutstandingActions Then

                    ' Contains("update") stops the suffix from being doubled: "folder" becomes
                    ' "folder-update" on the first pass and is left alone on the next. The Else
                    ' branch removes "-update" wherever it appears.
                    If Not tvParentNode.ImageKey.Contains("update") Then
                        tvParentNode.ImageKey = String.Format("{0}-update", tvParentNode.ImageKey)
                    End If

                Else

                    tvParentNode.ImageKey = tvParentNode.ImageKey.Replace("-update", "")

                End If

                ' Children are refreshed after their parent, depth first, and all of them share
                ' the same ID list and schedule flag.
                For Each nodeTemp As Node In tvParentNode.Nodes

                    TreeViewRefreshValidateFlags(nodeTemp, lstSystemOrPrelimIDsWithOutstandingActions, bHasOutstandingSchedules)

                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Recomputes each list item's flag the same way the tree walk does, but for the types held in
    ''' the list: Prelims, WorkSection, System and Schedule. Items without a LocalNodeTag are
    ''' skipped.
    ''' </summary>
    Private Sub ListViewRefreshValidateFlags(lstSystemOrPrelimIDsWithOutstandingActions As List(Of Guid))

        '-- Refresh flags in listview
        Dim bRemoveNotifications As Boolean = Not ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(True)

        For Each lvItem As System.Windows.Forms.ListViewItem In lvwSystems.Items

            Dim objLocalNodeTag As LocalNodeTag = TryCast(lvItem.Tag, LocalNodeTag)
            If objLocalNodeTag IsNot Nothing Then
                Dim bNodeHasOutstandingActions As Boolean = False

                ' Prelims items ask their clause directly with True as the argument. Group and
                ' SubGroup types are not handled in the list and stay False.
                Select Case objLocalNodeTag.NodeType
                    Case LocalNodeTag.LocalNodeTypes.Prelims
                        bNodeHasOutstandingActions = objLocalNodeTag?.Clause.HasOutstandingValidateActions(True)

                    Case LocalNodeTag.LocalNodeTypes.WorkSection
                        bNodeHasOutstandingActions = objLocalNodeTag.WorkSectionClassificationItem.HasOutstandingValidateActions()

                    Case LocalNodeTag.LocalNodeTypes.System
                        '-- Special: Look up on list of outstanding in specification
                        '-- Setting from there supports both the case where validate
                        '-- exists in the QUAVOVEX file but do not apply to the original edited works section
                        bNodeHasOutstandingActions = lstSystemOrPrelimIDsWithOutstandingActions.Contains(objLocalNodeTag.Clause.EntityID)

                    Case LocalNodeTag.LocalNodeTypes.Schedule
                        Dim objSchedule As DorvaBex.Schedule = objLocalNodeTag.Schedule
                        If (objSchedule IsNot Nothing) Then
                            bNodeHasOutstandingActions = objSchedule.HasOutstandingValidateActions
                        End If

                End Select

                objLocalNodeTag.ValidateActionsOutstanding = bNodeHasOutstandingActions
                objLocalNodeTag.SuppressValidate = False

                ' The suffix is stripped before AppendValidateIcon so that it works from the base
                ' key. An empty or null key is written back unchanged, but the tag's flags are
                ' still updated.
                Dim sImageKey As String = lvItem.ImageKey
                If Not String.IsNullOrEmpty(sImageKey) Then
                    sImageKey = sImageKey.Replace("-update", "")
                    AppendValidateIcon(bRemoveNotifications, objLocalNodeTag.ValidateActionsOutstanding, sImageKey)
                End If
                lvItem.ImageKey = sImageKey

            End If
        Next

    End Sub

    ''' <summary>
    ''' Suppress validate flags for a project -  used when someone opens a revision by setting all suppress flags to true.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SuppressValidateFlags() Implements UI.IEditorToolbar.SuppressValidateFlags

        ' Without a specification nothing is suppressed.
        If m_objUserSpecification IsNot Nothing Then

            For Each tvParentNode As Node In tvSpec.Nodes
                TreeviewSuppressValidateFlags(tvParentNode)
            Next

            ListViewSuppressValidateFlags()

        End If

    End Sub

    ''' <summary>
    ''' Suppress validate flags for treeview nodes when a revision is opened.
    ''' </summary>
    ''' <param name="tvParentNode"></param>
    ''' <remarks></remarks>
    Private Sub TreeviewSuppressValidateFlags(ByVal tvParentNode As Node)

        ' Sets SuppressValidate and strips the suffix on each tagged node, depth first.
        ' ValidateActionsOutstanding is left unchanged, so a later RefreshValidateFlags recomputes
        ' it and lifts the suppression. A node without a tag stops the descent.
        If tvParentNode IsNot Nothing Then

            Dim objLocalNodeTag As LocalNodeTag = TryCast(tvParentNode.Tag, LocalNodeTag)
            If objLocalNodeTag IsNot Nothing Then
                objLocalNodeTag.SuppressValidate = True
                tvParentNode.ImageKey = tvParentNode.ImageKey.Replace("-update", "")

                For Each nodeTemp As Node In tvParentNode.Nodes
                    TreeviewSuppressValidateFlags(nodeTemp)
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Suppress Validate Flags for listview items when a revision is opened.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ListViewSuppressValidateFlags()

        ' Unlike the tree version, the ImageKey is checked for null or empty before Replace is
        ' called.
        For Each objListViewItem As System.Windows.Forms.ListViewItem In lvwSystems.Items
            Dim objLocalNodeTag As LocalNodeTag = TryCast(objListViewItem.Tag, LocalNodeTag)
            If objLocalNodeTag IsNot Nothing Then
                objLocalNodeTag.SuppressValidate = True
                Dim sImageKey As String = objListViewItem.ImageKey
                If Not String.IsNullOrEmpty(sImageKey) Then
                    objListViewItem.ImageKey = sImageKey.Replace("-update", "")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' The event handler raised when a user accepts/rejjects an acton in the validate dialogue. Refresh the treeview,
    ''' listivew and properties if teh current.
    ''' </summary>
    ''' <param name="objSender"></param>
    ''' <param name="objUserInfo"></param>
    ''' <remarks></remarks>
    Public Sub HandleValidateAcceptRejectNotification(objSender As Object, objUserInfo As Hashtable) Implements UI.IEditorToolbar.HandleValidateAcceptRejectNotification
        ' The IDs to clear come from ValidateActionHelper.CurrentActionHelper and not from the
        ' notification's arguments.
        ClearValidateFlags(DorvaBex.ValidateActionHelper.CurrentActionHelper.ParentSystemOrPrelimIDs.ToArray)
    End Sub

    ''' <summary>
    ''' Clear actions outstanding flags from nodes when a message is received that validation
    ''' has been completed for one or more classification items.
    ''' </summary>
    ''' <param name="objGuids"></param>
    ''' <remarks></remarks>
    Private Sub ClearValidateFlags(ByVal objGuids() As Guid)

        ' lstCleared is not reset for each GUID, so ClearParentValidateFlags also re-walks the
        ' ancestors of nodes cleared for earlier GUIDs.
        Dim lstCleared As New List(Of Node)
        ' bFullRefresh starts True and turns False once any tree node matches any GUID, whether or
        ' not it was cleared. An empty GUID array, or GUIDs that match no tree node, end in a full
        ' RefreshValidateFlags.
        Dim bFullRefresh As Boolean = True

        For Each guidTemp As Guid In objGuids

            '-- Systems
            For Each tnTemp As Node In tvSpec.Nodes.Find(guidTemp.ToString, True)

                ' System nodes are named by their entity ID, and the deep search finds every copy
                ' in the tree. A node is cleared only when its entity reports no outstanding
                ' actions; otherwise it keeps its suffix.
                Dim objLocalNodeTag As LocalNodeTag = TryCast(tnTemp.Tag, LocalNodeTag)
                If objLocalNodeTag IsNot Nothing Then
                    Dim objEntity As DorvaBex.Entity = objLocalNodeTag.Clause
                    If objEntity IsNot Nothing Then
                        If Not objEntity.HasOutstandingValidateActions(True) Then
                            objLocalNodeTag.ValidateActionsOutstanding = False
                            Dim sImageKey As String = tnTemp.ImageKey
                            If Not String.IsNullOrEmpty(sImageKey) Then
                                tnTemp.ImageKey = sImageKey.Replace("-update", "")
                            End If
                            lstCleared.Add(tnTemp)
                        End If
                    End If
                End If

                ' This is set for every node whose name matches, even one without a tag or entity.
                bFullRefresh = False

            Next

            '-- Worksections - Note that a worksection in the tree may be a temporary top level copyitn from a classification item - hence the find node by 
            '-- classification item methodology here
            Dim objWorkSectionTreeNode As Node = Nothing
            ' For each root, a depth-first search returns the first node whose worksection item ID
            ' equals the GUID. The loop ends after the first root that gives a match, whether or
            ' not that node is then cleared.
            For Each nodeTemp In tvSpec.Nodes
                objWorkSectionTreeNode = FindNodeByClassificationItemID(nodeTemp, guidTemp)
                If Not objWorkSectionTreeNode Is Nothing Then

                    bFullRefresh = False

                    Dim objLocalNodeTag As LocalNodeTag = TryCast(objWorkSectionTreeNode.Tag, LocalNodeTag)
                    ' Exit For leaves the root loop, not only this branch.
                    If objLocalNodeTag Is Nothing Then Exit For

                    Dim objWorkSectionCI = objLocalNodeTag.WorkSectionClassificationItem

                    If (objWorkSectionCI Is Nothing OrElse objWorkSectionCI.HasOutstandingValidateActions()) Then Exit For

                    objLocalNodeTag.ValidateActionsOutstanding = False
                    Dim sImageKey As String = objWorkSectionTreeNode.ImageKey
                    If Not String.IsNullOrEmpty(sImageKey) Then
                        objWorkSectionTreeNode.ImageKey = sImageKey.Replace("-update", "")
                    End If
                    lstCleared.Add(objWorkSectionTreeNode)

                    Exit For
                End If
            Next

            '-- Remove from parent nodes
            ClearParentValidateFlags(lstCleared)

            '-- Listview 
            Dim lstItems As ListViewItem() = lvwSystems.Items.Find(guidTemp.ToString, False)

            ' Only the first list item with that name is considered.
            If (lstItems.Length > 0) Then

                Dim objListViewItem As ListViewItem = lstItems(0)

                Dim objLocalNodeTag As LocalNodeTag = TryCast(objListViewItem.Tag, LocalNodeTag)
                If Not objLocalNodeTag Is Nothing Then

                    ' An item with a Clause is a system or prelim and is asked with False. An item
                    ' without one is treated as a worksection and asks its classification item.
                    Dim objPrelimIDOrSystem As DorvaBex.Entity = objLocalNodeTag.Clause
                    If (objPrelimIDOrSystem IsNot Nothing) Then
                        '-- Listvew contains prelim ID or system
                        If Not objPrelimIDOrSystem.HasOutstandingValidateActions(False) Then  'Prelim ID or System
                            objLocalNodeTag.ValidateActionsOutstanding = False
                            Dim sImageKey As String = objListViewItem.ImageKey
                            If Not String.IsNullOrEmpty(sImageKey) Then
                                objListViewItem.ImageKey = sImageKey.Replace("-update", "")
                            End If
                        End If

                    Else

                        '-- Listvew contains worksection
                        Dim objWorkSection As DorvaBex.ClassificationItem = objLocalNodeTag.WorkSectionClassificationItem
                        If (objWorkSection IsNot Nothing) Then
                            If Not objWorkSection.HasOutstandingValidateActions() Then
                                objLocalNodeTag.ValidateActionsOutstanding = False
                                Dim sImageKey As String = objListViewItem.ImageKey
                                If Not String.IsNullOrEmpty(sImageKey) Then
                                    objListViewItem.ImageKey = sImageKey.Replace("-update", "")
                                End If
                            End If
                        End If

                    End If
                End If

            End If

        Next

        '-- Do a full refresh in the unlikely case there are no cleared nodes in the treeview
        '-- e.g. last action applies to a top level worksection.
        If (bFullRefresh) Then
            ' Runs only when no tree node matched, for example when the last action belongs to a
            ' top level worksection.
            RefreshValidateFlags()
        End If

    End Sub

    ''' <summary>
    ''' Update parent nodes (group, sub group, worksection) if all validate actions for
    ''' the child node have been cleared.
    ''' </summary>
    ''' <param name="lstClearedNodes"></param>
    ''' <remarks></remarks>
    Private Sub ClearParentValidateFlags(lstClearedNodes As List(Of Node))
        ' Starts an upward walk from each cleared node's parent. A Nothing or empty list does
        ' nothing.
        If Not lstClearedNodes Is Nothing AndAlso lstClearedNodes.Count > 0 Then
            For Each nodeTemp As Node In lstClearedNodes
                ClearParentValidateFlag(nodeTemp.Parent)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Update parent treenode (group, sub group, worksection) if all child validate actions
    ''' for that classification item have been cleared.
    ''' </summary>
    ''' <param name="objParentNode"></param>
    ''' <remarks></remarks>
    Private Sub ClearParentValidateFlag(objParentNode As Node)

        ' Each ancestor asks its own classification item, so a parent can clear even if an
        ' intermediate node still has actions. The walk always continues to the root, and untagged
        ' or other-type nodes are skipped without stopping it.
        If objParentNode IsNot Nothing Then
            Dim objLocalNodeTag As LocalNodeTag = TryCast(objParentNode.Tag, LocalNodeTag)
            If objLocalNodeTag IsNot Nothing Then

                Dim objCI As DorvaBex.ClassificationItem = Nothing
                Select Case objLocalNodeTag.NodeType
                    Case LocalNodeTag.LocalNodeTypes.WorkSection
                        objCI = objLocalNodeTag.WorkSectionClassificationItem
                    Case LocalNodeTag.LocalNodeTypes.SubGroup
                        objCI = objLocalNodeTag.SubGroupClassificationItem
                    Case LocalNodeTag.LocalNodeTypes.Group
                        objCI = objLocalNodeTag.GroupClassificationItem
                End Select
                If objCI IsNot Nothing AndAlso Not objCI.HasOutstandingValidateActions Then
                    objLocalNodeTag.ValidateActionsOutstanding = False
                    ' Unlike the list view paths, this assumes the tree node's ImageKey is not
                    ' null.
                    objParentNode.ImageKey = objParentNode.ImageKey.Replace("-update", "")
                End If

            End If
            ClearParentValidateFlag(objParentNode.Parent)
        End If
    End Sub

    ''' <summary>
    ''' Depth-first, pre-order search that returns the first node whose tag's worksection item has
    ''' this ClassificationItemID, whatever its NodeType. It returns Nothing for a Nothing start
    ''' node or when nothing matches.
    ''' </summary>
    Private Function FindNodeByClassificationItemID(ByVal tnParentNode As Node, objFindGuid As Guid) As Node
        If Not tnParentNode Is Nothing Then

            Dim objLocalNodeTag As LocalNodeTag = TryCast(tnParentNode.Tag, LocalNodeTag)
            If Not objLocalNodeTag Is Nothing Then

                Dim objCI As DorvaBex.ClassificationItem = objLocalNodeTag.WorkSectionClassificationItem
                If (Not objCI Is Nothing AndAlso objCI.ClassificationItemID = objFindGuid) Then
                    Return tnParentNode
                End If

            End If

            For Each tvChildNode As Node In tnParentNode.Nodes
                Dim objTargetNode As Node = FindNodeByClassificationItemID(tvChildNode, objFindGuid)
                If Not objTargetNode Is Nothing Then
                    Return objTargetNode
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Refresh tree and listview if entity classificaiton items or review details have been changed while the system /
    ''' prelim ID is open in edit - this requires the full tree to be refreshed.
    ''' </summary>
    ''' <param name="objEntity"></param>
    ''' <param name="objUserInfo"></param>
    ''' <remarks></remarks>
    Public Sub HandleAcceptClauseChange(ByVal objEntity As Object, ByVal objUserInfo As Hashtable) Implements UI.IEditorToolbar.HandleAcceptClauseChange

        ' When "SystemReclassified" is True, the tree and list are rebuilt from scratch; otherwise
        ' the matching nodes are patched in place. Comparing the Hashtable's Object value with
        ' True relies on late-bound conversion.
        If objUserInfo.ContainsKey("SystemReclassified") AndAlso objUserInfo.Item("SystemReclassified") = True Then
            InitialiseProjectTreeView(False)
            InitialiseListView()
        Else
            ' objEntity must be a DorvaBex.Entity, or CType throws before either view changes.
            TreeViewAcceptClauseChange(CType(objEntity, DorvaBex.Entity), objUserInfo)
            ListViewAcceptClauseChange(CType(objEntity, DorvaBex.Entity), objUserInfo)
        End If

    End Sub

    ''' <summary>
    ''' Every tree node named with the entity ID gets the new title, because the same entity may
    ''' appear in several places. Each matched node is expected to carry a LocalNodeTag, whose
    ''' Clause is replaced with the new entity object.
    ''' </summary>
    Private Sub TreeViewAcceptClauseChange(ByVal objEntity As DorvaBex.Entity, ByVal objUserInfo As Hashtable)

        tvSpec.UseWaitCursor = True
        tvSpec.SuspendPaint = True

        tvSpec.SelectedNodes.Clear()

        Dim selectedNodes As Node() = tvSpec.Nodes.Find(objEntity.EntityID.ToString, True)
        Dim tnNode As Node

        For i As Integer = 0 To selectedNodes.Length - 1
            tnNode = selectedNodes(i)
            Dim objLocalNodeTag As LocalNodeTag = TryCast(tnNode.Tag, LocalNodeTag)

            tnNode.Text = String.Format("{0}", objEntity.Title)

            ' Only system entities update the "CAWS" cell. Suffix "b" with notation "X" gives "b
            ' (X)", and with no suffix it gives "(X)".
            If TypeOf objEntity Is DorvaBex.SystemEntity Then
                Dim sCellText As String
                If String.IsNullOrEmpty(objEntity.DisplaySuffix) Then
                    sCellText = String.Format("({0})", objEntity.CAWSNotation)
                Else
                    sCellText = String.Format("{1} ({0})", objEntity.CAWSNotation, objEntity.DisplaySuffix)
                End If
                Dim tnNodeCAWS As Cell = tnNode.Cells("CAWS")
                If (tnNodeCAWS IsNot Nothing) Then
                    tnNodeCAWS.Text = sCellText
                End If
            End If

            objLocalNodeTag.Clause = objEntity

        Next

        ' Resets the selection the same way RemoveClassificationItemNode does, so that clicking a
        ' node again raises the selection events.
        tvSpec.SelectNode(Nothing, eTreeAction.Mouse)

        tvSpec.SuspendPaint = False
        tvSpec.UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' Only the first list item with the entity ID is updated. Columns 1 to 3 show the suffix (or
    ''' "-" when empty), the clause-level notation and the full worksection notation, so the item
    ''' needs at least four subitems.
    ''' </summary>
    Private Sub ListViewAcceptClauseChange(ByVal objEntity As DorvaBex.Entity, ByVal objUserInfo As Hashtable)
        Dim lstItems As ListViewItem() = lvwSystems.Items.Find(objEntity.EntityID.ToString, False)

        If lstItems.Length > 0 Then

            Dim objListViewItem As ListViewItem = lstItems(0)

            Dim objLocalNodeTag As LocalNodeTag = TryCast(objListViewItem.Tag, LocalNodeTag)
            If objLocalNodeTag Is Nothing Then Exit Sub

            objListViewItem.Text = String.Format("{0}", objEntity.Title)
            Dim sPrelimIDDisplaySuffix As String = objEntity.DisplaySuffix
            If String.IsNullOrEmpty(sPrelimIDDisplaySuffix) Then
                sPrelimIDDisplaySuffix = "-"
            End If
            objListViewItem.SubItems(1).Text = sPrelimIDDisplaySuffix
            objListViewItem.SubItems(2).Text = objEntity.PrimaryClassificationItem.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.Clause)
            objListViewItem.SubItems(3).Text = objEntity.PrimaryClassificationItem.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.FullWorkSection)

            objLocalNodeTag.Clause = objEntity

        End If


    End Sub

    ''' <summary>
    ''' HAndles an update when the seelctions in a system have been renumbered. The only way this is likely to happen is when the 
    ''' system has been revised and the revision  re-opeend fromthe whats new node.
    ''' </summary>
    ''' <param name="objSpecification"></param>
    ''' <param name="objUserInfo"></param>
    ''' <remarks></remarks>
    Public Sub HandleRenumberClause(ByVal objSpecification As Object, ByVal objUserInfo As Hashtable) Implements UI.IEditorToolbar.HandleRenumberClause

        ' Any exception, including a failed cast of "ClausesUpdated", is caught and dropped, which
        ' leaves both views as they were.
        Try
            If objUserInfo.ContainsKey("ClausesUpdated") AndAlso objUserInfo("ClausesUpdated") IsNot Nothing Then
                Dim lstUpdatedEntities As List(Of DorvaBex.Entity) = CType(objUserInfo("ClausesUpdated"), List(Of DorvaBex.Entity))
                ' The views are rebuilt only if at least one updated entity is a system; updates
                ' made only to other entity types change nothing.
                If lstUpdatedEntities.Where(Function(e) e.Type = DorvaBex.Entity.enumEntityType.System_Entity).Any() Then
                    ' If any updated entities were systems then we need to refresh the project view. Clauses may have been renumbered.
                    InitialiseProjectTreeView(False)
                    InitialiseListView()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Updates the tree first and then the list, each locating the entity by its ID string.
    ''' </summary>
    Public Sub HandleSwitchToUser(objEntity As Object) Implements UI.IEditorToolbar.HandleSwitchToUser
        TreeViewSwitchToUser(objEntity)
        ListViewSwitchToUser(objEntity)
    End Sub

    ''' <summary>
    ''' objEntity is typed As Object, so EntityID is resolved by late binding. This uses BeginUpdate
    ''' and EndUpdate instead of the SuspendPaint pattern used elsewhere.
    ''' </summary>
    Private Sub TreeViewSwitchToUser(objEntity As Object)

        tvSpec.BeginUpdate()

        Dim selectedNodes As Node() = tvSpec.Nodes.Find(objEntity.EntityID.ToString, True)
        Dim tnNode As Node

        For i As Integer = 0 To selectedNodes.Length - 1
            tnNode = selectedNodes(i)
            Dim objLocalNodeTag As LocalNodeTag = TryCast(tnNode.Tag, LocalNodeTag)

            ' The "-OM" suffix is stripped even from nodes without a tag, and tagged nodes get
            ' ServiceLevel None and the new entity as their Clause.
            tnNode.ImageKey = tnNode.ImageKey.Replace("-OM", "")

            If Not objLocalNodeTag Is Nothing Then
                objLocalNodeTag.ServiceLevel = UI.enumDocumentContentsServiceLevel.None
                objLocalNodeTag.Clause = CType(objEntity, DorvaBex.Entity)
            End If

        Next

        tvSpec.EndUpdate()

    End Sub

    ''' <summary>
    ''' Only the first list item with that ID is changed. BeginUpdate and EndUpdate run even when no
    ''' item matches.
    ''' </summary>
    Private Sub ListViewSwitchToUser(objEntity As Object)
        Dim lstItems As ListViewItem() = lvwSystems.Items.Find(objEntity.EntityID.ToString, False)

        lvwSystems.BeginUpdate()

        If lstItems.Length > 0 Then

            Dim objListViewItem As ListViewItem = lstItems(0)

            Dim objLocalNodeTag As LocalNodeTag = TryCast(objListViewItem.Tag, LocalNodeTag)

            objListViewItem.ImageKey = objListViewItem.ImageKey.Replace("-OM", "")

            If Not objLocalNodeTag Is Nothing Then
                objLocalNodeTag.ServiceLevel = UI.enumDocumentContentsServiceLevel.None
                ' The Object is assigned to Clause without an explicit cast, relying on implicit
                ' conversion at run time.
                objLocalNodeTag.Clause = objEntity
            End If

        End If

        lvwSystems.EndUpdate()

    End Sub


    ''' <summary>
    ''' Requires exactly one selected node and throws otherwise. System nodes raise RemoveSystem;
    ''' Group, SubGroup and WorkSection nodes raise RemoveClassificationItem with their matching
    ''' item; any other type raises nothing.
    ''' </summary>
    Private Sub TreeViewProjectRemoveFromMyProject(sender As Object, e As EventArgs)
        If tvSpec.SelectedNodes.Count = 1 Then
            Dim objLocalNodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
            If Not objLocalNodeTag Is Nothing Then
                If objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.System Then
                    RaiseEvent RemoveSystem(CType(objLocalNodeTag.Clause, DorvaBex.SystemEntity))
                ElseIf objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Group Then
                    RaiseEvent RemoveClassificationItem(objLocalNodeTag.GroupClassificationItem)
                ElseIf objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.SubGroup Then
                    RaiseEvent RemoveClassificationItem(objLocalNodeTag.SubGroupClassificationItem)
                ElseIf objLocalNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.WorkSection Then
                    RaiseEvent RemoveClassificationItem(objLocalNodeTag.WorkSectionClassificationItem)
                End If
            End If
        Else
            Throw New Exception("Job contents multi select error")
        End If

        ' Command availability is refreshed after the event, which lets it reflect any changes the
        ' handlers made.
        TreeViewUpdateCommandAvilability()
    End Sub


    ''' <summary>
    ''' Assumes a node is selected; SelectedNode is used without a Nothing check.
    ''' </summary>
    Private Sub TreeViewProjectExpandCurrentNode(sender As Object, e As EventArgs)
        tvSpec.SelectedNode.Expand()
        TreeViewUpdateCommandAvilability()
    End Sub

    Private Sub TreeViewProjectExpandAllNodes(sender As Object, e As EventArgs)
        ' Expands every node and then refreshes command availability, as each menu handler here
        ' does.
        tvSpec.ExpandAll()
        TreeViewUpdateCommandAvilability()
    End Sub

    Private Sub TreeViewProjectCollapseCurrentNode(sender As Object, e As EventArgs)
        ' Like the expand handler, this assumes a node is selected.
        tvSpec.SelectedNode.Collapse()
        TreeViewUpdateCommandAvilability()
    End Sub

    Private Sub TreeViewProjectCollapseAllNodes(sender As Object, e As EventArgs)
        tvSpec.CollapseAll()
        TreeViewUpdateCommandAvilability()
    End Sub


    ''' <summary>
    ''' Starts in-place editing of the selected node's text; nothing happens when no node is
    ''' selected.
    ''' </summary>
    Private Sub TreeViewProjectEditTitle(sender As Object, e As EventArgs)

        If tvSpec.SelectedNode IsNot Nothing Then
            tvSpec.SelectedNode.BeginEdit()
        End If

    End Sub

    Private Sub TreeViewProjectDuplicateSystem(sender As Object, e As EventArgs)

        ' Assumes a node is selected, and that its tag's Clause can be cast to SystemEntity before
        ' the event is raised with False as the second argument.
        Dim objLocalNodeTag As LocalNodeTag = TryCast(tvSpec.SelectedNode.Tag, LocalNodeTag)
        If Not objLocalNodeTag Is Nothing Then

            RaiseEvent DuplicateSystemEntity(CType(objLocalNodeTag.Clause, DorvaBex.SystemEntity), False)

        End If

        TreeViewUpdateCommandAvilability()

    End Sub

#End Region

#Region "Private functions"


#End Region

End Class
