' Keeps the specification tree view (tvSpec) in step with changes to systems, entities and
' schedules without rebuilding it. Each system sits under a group, sub group and work section
' node; missing ancestors are created on demand and placed in notation order via GetInsertIndex,
' while the system node itself is positioned from its work section's system list. Each node's Name
' is its lookup key (a notation, an entity ID string, a schedule title or "Schedule"), and its Tag
' holds a LocalNodeTag; RemoveSystemNode and RemoveScheduleNode dispose the tag of each node they
' remove before detaching it. Most public methods set UseWaitCursor and SuspendPaint on tvSpec at
' the start and clear them at the end, so the tree repaints once per batch. Schedules live under
' one root node named "Schedule", created the first time AddScheduleToTreeView runs and removed by
' RemoveScheduleNode once it is empty.
Imports DevComponents.AdvTree
Imports ElteNex.UI
Imports DevComponents.DotNetBar

Imports QUAVOVEXLogging.Logging
Imports ElteNex.Enumerations
Imports DorvaBex
Imports Microsoft.ApplicationInsights

Partial Public Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl
    Implements IEditorToolbar


#Region "Add entities to TreeView"

    ''' <summary>
    ''' Adds one node per system, creating any missing group, sub group and work section ancestors
    ''' first, and selects the first system of the batch. Nodes are matched by Name, so calling
    ''' again with the same system reuses its node instead of adding a duplicate. Classification
    ''' items are fetched lazily: each level loads its item only when that level's node is missing,
    ''' and a deeper missing level first loads any shallower item it needs.
    ''' </summary>
    Public Sub AddSystemsToTreeView(objSystems() As SystemEntity)
        Dim aryNodes() As Node
        Dim strGroupNodeName, strSubGroupNodeName, strWorkSectionNodeName As String
        Dim objGroup, objSubGroup As ClassificationItem
        Dim objWorkSection As ClassificationItem = Nothing
        Dim intIndex As Integer

        Dim systemsOfWorkSection() As SystemEntity = Nothing

        Dim blnFirstSelected As Boolean = False


        Me.tvSpec.UseWaitCursor = True
        Me.tvSpec.SuspendPaint = True

        For Each objSystem As SystemEntity In objSystems

            ' Resetting per iteration matters: an item left over from the previous system could
            ' belong to a different classification path.
            objGroup = Nothing
            objSubGroup = Nothing
            objWorkSection = Nothing
            systemsOfWorkSection = Nothing

            ' Search keys join the levels with underscores, so a sub group key includes its
            ' group's notation and equal short notations under different parents stay distinct.
            ' Existing nodes are found by these keys, so they must equal the Notation written into
            ' each new node's Name, or a new node would be created on every call.
            strGroupNodeName = objSystem.CAWSNotation(ClassificationItem.enumCawsLevel.Group)
            strSubGroupNodeName = String.Concat(strGroupNodeName, "_", objSystem.CAWSNotation(ClassificationItem.enumCawsLevel.SubGroup))
            strWorkSectionNodeName = String.Concat(strSubGroupNodeName, "_", objSystem.CAWSNotation(ClassificationItem.enumCawsLevel.WorkSection))

            Dim objNode As Node
            Dim objSubGroupNode As Node
            Dim objWorkSectionNode As Node
            Dim objSystemNode As Node = Nothing

            ' Does group node exist?
            ' -------------------------------------------------------------------------------------------------------------------------
            aryNodes = tvSpec.Nodes.Find(strGroupNodeName, False)
            If aryNodes.Length > 0 Then
                ' Group node does exist
                objNode = aryNodes(0)
            Else

                objGroup = m_objUserSpecification.GetClassificationItemByNotation(strGroupNodeName)

                ' Create Group node
                intIndex = GetInsertIndex(strGroupNodeName, tvSpec.Nodes)
                ' Group nodes are added at the tree root; the text is the short notation plus
                ' title, and ExpandVisibility keeps the expand button shown.
                objNode = New Node(String.Concat(objGroup.CAWSNotationShort, " ", objGroup.Title), Me.ElementStyleNormal)
                objNode.Name = objGroup.Notation
                objNode.Tag = LocalNodeTag.CreateGroupTag(objGroup)
                objNode.ImageKey = "folder"
                objNode.ExpandVisibility = eNodeExpandVisibility.Visible

                ' A -1 from GetInsertIndex, or an index at or past the end, appends the node
                ' instead of inserting it.
                If intIndex = -1 OrElse intIndex >= tvSpec.Nodes.Count Then
                    tvSpec.Nodes.Add(objNode, eTreeAction.Application)
                Else
                    tvSpec.Nodes.Insert(intIndex, objNode, eTreeAction.Application)
                End If
            End If
            ' Each level is expanded while the path is walked, so the system node at the bottom
            ' ends up reachable.
            objNode.Expand()


            ' Does sub group node exist?
            ' -------------------------------------------------------------------------------------------------------------------------
            aryNodes = objNode.Nodes.Find(strSubGroupNodeName, False)
            If aryNodes.Length > 0 Then
                ' Sub Group node does exist
                objSubGroupNode = aryNodes(0)
            Else
                If objGroup Is Nothing Then objGroup = m_objUserSpecification.GetClassificationItemByNotation(strGroupNodeName)

                ' GetSubGroup gets only the sub group's own notation, not the joined key, since it
                ' searches within objGroup.
                objSubGroup = objGroup.GetSubGroup(objSystem.CAWSNotation(ClassificationItem.enumCawsLevel.SubGroup))

                ' Create Sub Group node
                intIndex = GetInsertIndex(strSubGroupNodeName, objNode.Nodes)
                objSubGroupNode = New Node(String.Concat(objSubGroup.CAWSNotationShort, " ", objSubGroup.Title), Me.ElementStyleNormal)
                objSubGroupNode.Name = objSubGroup.Notation
                ' Child tags are built from the parent node's tag, so the parent must already
                ' carry a LocalNodeTag.
                objSubGroupNode.Tag = LocalNodeTag.CreateSubGroupTag(CType(objNode.Tag, LocalNodeTag), objSubGroup)
                objSubGroupNode.ImageKey = "folder"
                objSubGroupNode.ExpandVisibility = eNodeExpandVisibility.Visible


                If intIndex = -1 OrElse intIndex > objNode.Nodes.Count Then
                    objNode.Nodes.Add(objSubGroupNode, eTreeAction.Application)
                Else
                    objNode.Nodes.Insert(intIndex, objSubGroupNode, eTreeAction.Application)
                End If
            End If

            objSubGroupNode.Expand()


            ' Does work section node exist?
            ' -------------------------------------------------------------------------------------------------------------------------
            aryNodes = objSubGroupNode.Nodes.Find(strWorkSectionNodeName, False)
            If aryNodes.Length > 0 Then
                objWorkSectionNode = aryNodes(0)
            Else
                ' objGroup and objSubGroup are loaded here only when the earlier levels found
                ' existing nodes and so skipped loading them.
                If objGroup Is Nothing Then objGroup = m_objUserSpecification.GetClassificationItemByNotation(strGroupNodeName)
                If objSubGroup Is Nothing Then objSubGroup = objGroup.GetSubGroup(objSystem.CAWSNotation(ClassificationItem.enumCawsLevel.SubGroup))
                objWorkSection = objSubGroup.GetWorkSection(objSystem.CAWSNotation(ClassificationItem.enumCawsLevel.WorkSection))

                ' Create Work Section node
                intIndex = GetInsertIndex(strWorkSectionNodeName, objSubGroupNode.Nodes)
                objWorkSectionNode = New Node(String.Concat(objWorkSection.CAWSNotationShort, " ", objWorkSection.Title), Me.ElementStyleNormal)
                objWorkSectionNode.Name = objWorkSection.Notation
                objWorkSectionNode.Tag = LocalNodeTag.CreateWorkSectionTag(CType(objSubGroupNode.Tag, LocalNodeTag), objWorkSection)
                objWorkSectionNode.ImageKey = "folder"
                objWorkSectionNode.ExpandVisibility = eNodeExpandVisibility.Visible

                If intIndex = -1 OrElse intIndex > objSubGroupNode.Nodes.Count Then
                    objSubGroupNode.Nodes.Add(objWorkSectionNode, eTreeAction.Application)
                Else
                    objSubGroupNode.Nodes.Insert(intIndex, objWorkSectionNode, eTreeAction.Application)
                End If
            End If

            objWorkSectionNode.Expand()


            ' Does system node exist? (should do due to cascade insert of the parent classification items)
            ' -------------------------------------------------------------------------------------------------------------------------
            Dim blnHasPermissionToSeeNotifications = Not LorneRen.ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(True)

            ' System nodes are keyed by their EntityID string, not by notation, and are searched
            ' only among this work section's children.
            aryNodes = objWorkSectionNode.Nodes.Find(objSystem.EntityID.ToString, False)
            If aryNodes.Length > 0 Then
                objSystemNode = aryNodes(0)
            Else
                If objGroup Is Nothing Then objGroup = m_objUserSpecification.GetClassificationItemByNotation(strGroupNodeName)
                If objSubGroup Is Nothing Then objSubGroup = objGroup.GetSubGroup(objSystem.CAWSNotation(ClassificationItem.enumCawsLevel.SubGroup))
                If objWorkSection Is Nothing Then objWorkSection = objSubGroup.GetWorkSection(objSystem.CAWSNotation(ClassificationItem.enumCawsLevel.WorkSection))

                ' GetSystems(True) gives the list the new node's position is taken from; because
                ' it is reset per system, it is loaded at most once for each system.
                If systemsOfWorkSection Is Nothing Then
                    systemsOfWorkSection = objWorkSection.GetSystems(True)
                End If

                ' Picks the last system in the work section list that either has a greater
                ' clause-level CAWS notation, or has the same one and a lower Identifier. The new node
                ' goes directly after that system's node when that node is already in the tree.
                Dim strSystemNodeNameAbove As String = systemsOfWorkSection.Where(Function(f As SystemEntity)
                                                                                      Dim hasGreaterClauseNotation = f.CAWSNotation(ClassificationItem.enumCawsLevel.Clause) > objSystem.CAWSNotation(ClassificationItem.enumCawsLevel.Clause)
                                                                                      Dim hasSameClauseNotationAndLowerIdentifier = (f.CAWSNotation(ClassificationItem.enumCawsLevel.Clause) = objSystem.CAWSNotation(ClassificationItem.enumCawsLevel.Clause)) AndAlso (f.IdentifierTextValue < objSystem.IdentifierTextValue)
                                                                                      Return hasGreaterClauseNotation OrElse hasSameClauseNotationAndLowerIdentifier
                                                                                  End Function).Select(Function(f) f.EntityID.ToString()).LastOrDefault()

                ' Example: if systems A and B match and B is the last, and B's node is at index 1
                ' among the work section's children, the new node goes to index 2. If B has no
                ' node yet, the system's own position in systemsOfWorkSection is used, and -1 (not
                ' in that list) appends it.
                Dim objSystemNodeAbove As Node = objWorkSectionNode.Nodes.Find(strSystemNodeNameAbove, False).FirstOrDefault()

                If objSystemNodeAbove IsNot Nothing Then
                    intIndex = objSystemNodeAbove.Index + 1
                Else
                    intIndex = Array.IndexOf(systemsOfWorkSection, objSystem)
                End If

                ' Create system node
                Dim strTitle As String = String.Format("{0}", objSystem.ClauseTitleFull)
                Dim strCaws As String = String.Format("({0})", objSystem.CAWSNotation)

                objSystemNode = New Node(strTitle, Me.ElementStyleNormal)
                objSystemNode.Name = objSystem.EntityID.ToString
                Dim objSystemTag As LocalNodeTag = LocalNodeTag.CreateSystemEntityTag(CType(objWorkSectionNode.Tag, LocalNodeTag), objSystem)
                objSystemNode.Tag = objSystemTag

                Dim image As String = "system"

                AppendOfficeMasterIcon(objSystem, image)
                AppendValidateIcon(blnHasPermissionToSeeNotifications, objSystemTag.ValidateActionsOutstanding, image)

                objSystemNode.ImageKey = image

                Dim objCell2 As New Cell(strCaws, Me.ElementStyleNormal)
                objCell2.Name = "CAWS"
                objSystemNode.Cells.Add(objCell2)
                objSystemNode.ExpandVisibility = eNodeExpandVisibility.Visible
                If intIndex = -1 OrElse intIndex > objWorkSectionNode.Nodes.Count Then
                    objWorkSectionNode.Nodes.Add(objSystemNode, eTreeAction.Application)
                Else
                    objWorkSectionNode.Nodes.Insert(intIndex, objSystemNode, eTreeAction.Application)
                End If

            End If

            ' Only the first system of the batch is scrolled into view and selected, whether its
            ' node was just created or already existed.
            If blnFirstSelected = False Then
                objSystemNode.EnsureVisible()
                Me.tvSpec.SelectedNode = objSystemNode
                blnFirstSelected = True
            End If

        Next

        ' Painting resumes only after the whole batch is placed, and focus returns to the tree.
        Me.tvSpec.SuspendPaint = False
        Me.tvSpec.Focus()
        Me.tvSpec.UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' Returns the position in objNodeCollection before which a node with the given notation
    ''' belongs, by comparing the last two characters of each notation as integers. Children are
    ''' taken to be in ascending order: the scan stops at the first child with a greater value, and
    ''' if none has one, the result is the count, which callers append at. Example: a key ending
    ''' "25" among children ending "10", "20", "30" steps past two and returns 2. Any exception,
    ''' such as a key shorter than two characters or a non-digit ending, is logged as critical and
    ''' returns -1.
    ''' </summary>
    Private Function GetInsertIndex(strCawsNotation As String, objNodeCollection As NodeCollection) As Integer

        Dim intCompareResult As Integer

        Try

            Dim intCawsNotationInsertionValue As Integer = Convert.ToInt32(strCawsNotation.Substring(strCawsNotation.Length - 2))
            Dim intIndex = 0
            For Each objNode As Node In objNodeCollection
                ' A child without a LocalNodeTag raises an exception here or on the next line,
                ' which lands in the catch and gives -1.
                Dim objNodeTag As LocalNodeTag = objNode.Tag
                ' Get sub notation
                Dim strSubNotation As String
                Select Case objNodeTag.NodeType
                    Case LocalNodeTag.LocalNodeTypes.Group
                        strSubNotation = objNodeTag.GroupClassificationItem.Notation

                    Case LocalNodeTag.LocalNodeTypes.SubGroup
                        strSubNotation = objNodeTag.SubGroupClassificationItem.Notation

                    Case LocalNodeTag.LocalNodeTypes.WorkSection
                        strSubNotation = objNodeTag.WorkSectionClassificationItem.Notation

                    Case LocalNodeTag.LocalNodeTypes.System, LocalNodeTag.LocalNodeTypes.Clause
                        strSubNotation = objNodeTag.ClauseClassificationItem.Notation

                    ' The Schedules root counts as value 99. An insertion value of 99 stops just
                    ' before it, and any lower value stops there too on the comparison below, so
                    ' classification nodes always go before the root that AddScheduleToTreeView
                    ' appends at the end.
                    Case LocalNodeTag.LocalNodeTypes.Schedule_Root
                        strSubNotation = "99"
                        If intCawsNotationInsertionValue = 99 Then
                            intCompareResult = intIndex
                            Exit For
                        End If

                    ' Node types without a notation are stepped over: they count toward the index
                    ' but never stop the scan.
                    Case Else
                        intIndex += 1
                        Continue For
                End Select

                Dim intCawsNotationValue As Integer = Convert.ToInt32(strSubNotation.Substring(strSubNotation.Length - 2))
                If intCawsNotationInsertionValue.CompareTo(intCawsNotationValue) < 0 Then
                    intCompareResult = intIndex
                    Exit For
                Else
                    intIndex += 1
                End If
            Next

            ' After the loop intIndex already holds the stopping position or the child count, so
            ' this one assignment serves both the early exit and the full scan.
            intCompareResult = intIndex

        Catch ex As Exception
            WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Critical, ex.Message)
            intCompareResult = -1
        End Try

        Return intCompareResult

    End Function

    ''' <summary>
    ''' Refreshes a system's node text and CAWS cell from the entity, and, when the node is
    ''' expanded, the matching clause child beneath it. Nothing happens when no node is named with
    ''' the system's EntityID. The tag's Clause is replaced only when the visible text changed, so
    ''' an unchanged node keeps its tag content.
    ''' </summary>
    Public Sub UpdateSystemNode(ByVal objSystem As SystemEntity) Implements IEditorToolbar.UpdateSystemNode

        Dim objNode As Node = Me.tvSpec.FindNodeByName(objSystem.EntityID.ToString)
        If objNode Is Nothing = False Then

            Dim strTitle As String = String.Format("{0}", objSystem.ClauseTitleFull)
            Dim strCaws As String = String.Format("({0})", objSystem.CAWSNotation)
            If objNode.Text <> strTitle OrElse objNode.Cells("CAWS").Text <> strCaws Then
                objNode.Text = strTitle
                objNode.Cells("CAWS").Text = strCaws
                CType(objNode.Tag, LocalNodeTag).Clause = objSystem
            End If

            If objNode.Expanded = True Then
                ' The clause child carries the same EntityID as its Name, so the recursive search
                ' finds it among the descendants; unlike its parent, its text holds the notation
                ' and title in one string without parentheses.
                Dim aryNodes() As Node = objNode.Nodes.Find(objSystem.EntityID.ToString, True)
                If aryNodes.Length > 0 Then

                    Dim objClauseNode As Node = aryNodes(0)
                    strTitle = String.Format("{0} {1}", objSystem.CAWSNotation, objSystem.ClauseTitleFull)
                    If objClauseNode.Text <> strTitle Then
                        objClauseNode.Text = strTitle
                        CType(objClauseNode.Tag, LocalNodeTag).Clause = objSystem
                    End If

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes each given system's node and then prunes its ancestors: walking up from the parent,
    ''' each ancestor left with no children is removed, stopping at the first one that still has
    ''' children or at the root. Systems without a node are skipped. The selection is cleared before
    ''' and set to nothing after, so no removed node stays selected.
    ''' </summary>
    Public Sub RemoveSystemNode(objSystems() As SystemEntity) Implements IEditorToolbar.RemoveSystemNode

        Me.tvSpec.UseWaitCursor = True
        Me.tvSpec.SuspendPaint = True

        Me.tvSpec.SelectedNodes.Clear()

        Dim objNode As Node
        Dim objNodeTag As LocalNodeTag
        Dim objParentNode As Node

        For Each objSystem As SystemEntity In objSystems
            objNode = Me.tvSpec.FindNodeByName(objSystem.EntityID.ToString)

            If objNode Is Nothing = False Then
                objNodeTag = TryCast(objNode.Tag, LocalNodeTag)
                ' TryCast means a tag of another type, or no tag, simply skips disposal.
                If objNodeTag IsNot Nothing Then objNodeTag.Dispose()
                objNode.Tag = Nothing

                ' The parent is read before Remove so the upward walk starts from the node's
                ' former parent.
                objParentNode = objNode.Parent

                objNode.Remove(eTreeAction.Application)

                Do Until objParentNode Is Nothing

                    If objParentNode.Nodes.Count = 0 Then

                        Dim objRemoveNode As Node = objParentNode
                        ' The next ancestor is read before the empty one is detached; a top-level
                        ' node has no parent, which ends the loop.
                        objParentNode = objParentNode.Parent
                        objNodeTag = TryCast(objRemoveNode.Tag, LocalNodeTag)
                        If objNodeTag IsNot Nothing Then objNodeTag.Dispose()
                        objRemoveNode.Tag = Nothing
                        objRemoveNode.Remove()
                    Else
                        objParentNode = Nothing
                    End If

                Loop

            End If
        Next

        Me.tvSpec.SelectNode(Nothing, Enumerations.eTreeAction.Code)
        Me.tvSpec.SuspendPaint = False
        Me.tvSpec.UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' Rebuilds the children of each named node through LoadChildNodes while keeping which nodes
    ''' were expanded. Expanded nodes are collected before each reload and re-expanded afterwards,
    ''' looked up again only by their Name.
    ''' </summary>
    Public Sub RefreshSystemNodes(nodeNames As String())

        Me.tvSpec.SuspendPaint = True

        Dim expandedorExtendedNodes As New List(Of Node)

        For Each name As String In nodeNames
            Dim target As Node = Me.tvSpec.FindNodeByName(name)

            If Not target Is Nothing Then
                GetExpandedNodes(target, expandedorExtendedNodes)
                LoadChildNodes(target)
            End If
        Next

        For Each node As Node In expandedorExtendedNodes
            ' A name found once in the whole tree is expanded; a name found several times has only
            ' the copies whose parent is already expanded opened; names no longer present are
            ' ignored.
            Select Case tvSpec.Nodes.Find(node.Name, True).Count
                Case 1
                    tvSpec.Nodes.Find(node.Name, True)(0).Expand()
                Case Is > 1
                    For Each newNode As Node In tvSpec.Nodes.Find(node.Name, True)
                        If newNode.Parent.Expanded Then
                            newNode.Expand()
                        End If
                    Next
            End Select
        Next

        Me.tvSpec.SuspendPaint = False
    End Sub

    ''' <summary>
    ''' Adds objNode and each expanded descendant to expandedNodes, depth first with children listed
    ''' before their parent. Collapsed nodes are still searched, so expanded nodes beneath a
    ''' collapsed one are kept too.
    ''' </summary>
    Private Sub GetExpandedNodes(objNode As Node, ByRef expandedNodes As List(Of Node))
        If objNode.HasChildNodes Then
            For Each childNode In objNode.Nodes
                GetExpandedNodes(childNode, expandedNodes)
            Next
        End If

        If objNode.Expanded Then
            expandedNodes.Add(objNode)
        End If
    End Sub

    ''' <summary>
    ''' Clears the child nodes of the first node found for each parent system ID so they can be
    ''' built again, keeping its expanded state. A node that was expanded is collapsed, emptied and
    ''' expanded again; one that was collapsed keeps a visible expand button although it now has no
    ''' children. Nodes with no children, and IDs with no node, are left unchanged.
    ''' </summary>
    Public Sub AddEntitiesToTreeView(objParentSystems() As System.Guid) Implements IEditorToolbar.AddEntitiesToTreeView
        Me.tvSpec.UseWaitCursor = True
        Me.tvSpec.SuspendPaint = True

        Dim aryNodes() As Node

        For Each objParentSystem As System.Guid In objParentSystems
            Dim objSystemNode As Node
            Dim blnWasExpanded As Boolean = False

            aryNodes = tvSpec.Nodes.Find(objParentSystem.ToString, True)
            If aryNodes.Length >= 1 Then
                objSystemNode = aryNodes(0)
                blnWasExpanded = objSystemNode.Expanded
                If objSystemNode.Nodes.Count > 0 Then
                    objSystemNode.Collapse(eTreeAction.Application)
                    objSystemNode.Nodes.Clear()

                    If blnWasExpanded = True Then
                        objSystemNode.Expand(eTreeAction.Application)
                    Else
                        objSystemNode.ExpandVisibility = eNodeExpandVisibility.Visible
                    End If

                End If
            End If

        Next

        Me.tvSpec.SuspendPaint = False
        Me.tvSpec.Focus()
        Me.tvSpec.UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' Removes each node, anywhere in the tree, named by any of the entity IDs, except clause nodes
    ''' kept for a schedule link. A Nothing array does nothing. After each removal the immediate
    ''' parent is removed too if left empty; unlike RemoveSystemNode, pruning goes only one level
    ''' up.
    ''' </summary>
    Public Sub RemoveEntityNodes(entityIds() As System.Guid) Implements IEditorToolbar.RemoveEntityNodes

        If entityIds Is Nothing = False Then
            Me.tvSpec.UseWaitCursor = True
            Me.tvSpec.SuspendPaint = True

            Dim aryNodes() As Node
            Dim objNode As Node

            For Each strEntityId As System.Guid In entityIds

                aryNodes = tvSpec.Nodes.Find(strEntityId.ToString, True)
                ' The entity is looked up once per ID; when it is not found, the schedule-link
                ' check is skipped and all of its nodes are removed.
                Dim objEntity As DorvaBex.Entity = Entity.GetEntityByID(m_objUserSpecification, strEntityId)

                ' Loop through them backwards if there are more than one. 
                ' This is required because the enurator likes the object being present.
                For intIndex As Integer = aryNodes.Length - 1 To 0 Step -1

                    objNode = aryNodes.ElementAt(intIndex)

                    Dim objNodeTag As LocalNodeTag = TryCast(objNode.Tag, LocalNodeTag)

                    ' Check if a schedule entity is linked to a system, we don't want to remove it then
                    If objEntity IsNot Nothing Then
                        Dim parentSystemIDs = objEntity.GetParentSystemIDsSpidered()
                        If parentSystemIDs.Any AndAlso objNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Clause AndAlso objNode.Parent IsNot Nothing AndAlso objNode.Parent.Parent IsNot Nothing Then
                            Dim objNodeParentTag As LocalNodeTag = TryCast(objNode.Parent.Parent.Tag, LocalNodeTag)
                            If objNodeParentTag.NodeType = LocalNodeTag.LocalNodeTypes.System AndAlso parentSystemIDs.Contains(objNodeParentTag.Clause.EntityID) Then
                                Continue For
                            End If
                        End If
                    End If

                    ' In case the Tag has not been removed...clear it
                    If objNodeTag IsNot Nothing Then objNodeTag.Dispose()
                    objNode.Tag = Nothing

                    ' Remove the node.
                    Dim removedNode = objNode.Parent
                    objNode.Remove(eTreeAction.Application)

                    ' The parent node has to be dealt with separately. 
                    ' Make sure that it will still be needed
                    If removedNode IsNot Nothing AndAlso Not removedNode.HasChildNodes Then
                        removedNode.Remove(eTreeAction.Application)
                    End If

                    If Me.tvSpec.SelectedNodes.Contains(objNode) Then
                        Me.tvSpec.SelectedNodes.Remove(objNode)
                    End If
                Next
            Next

            Me.tvSpec.SuspendPaint = False
            Me.tvSpec.UseWaitCursor = False
        End If

    End Sub

    ''' <summary>
    ''' Renames each node carrying the entity's ID to its title and updates the tag's Clause when
    ''' the text changed; the tag is used right after TryCast, so every matching node must carry a
    ''' LocalNodeTag. The selection is cleared first and set to nothing at the end.
    ''' </summary>
    Public Sub UpdateEntity(objEntity As DorvaBex.Entity)
        Me.tvSpec.UseWaitCursor = True
        Me.tvSpec.SuspendPaint = True

        Me.tvSpec.SelectedNodes.Clear()

        Dim aryNodes() As Node
        Dim objNode As Node
        aryNodes = Me.tvSpec.Nodes.Find(objEntity.EntityID.ToString, True)
        For intIndex As Integer = 0 To aryNodes.Length - 1
            objNode = aryNodes(intIndex)
            Dim objNodeTag As LocalNodeTag = TryCast(objNode.Tag, LocalNodeTag)

            Dim strTitle As String = String.Format("{0}", objEntity.Title)

            If objNode.Text <> strTitle Then
                objNode.Text = strTitle
                objNodeTag.Clause = objEntity
            End If

        Next

        Me.tvSpec.SelectNode(Nothing, Enumerations.eTreeAction.Code)
        Me.tvSpec.SuspendPaint = False
        Me.tvSpec.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Switches the linked entity's nodes between scheduled and unscheduled display according to
    ''' objSLI.IsExcluded, changing the tag's NodeType and Schedule and the node's image key.
    ''' BeginUpdate and EndUpdate wrap the changes in addition to SuspendPaint. For a System node
    ''' the change goes to its first child, and only when it has children.
    ''' </summary>
    Public Sub UpdateEntityAsSchedule(objSLI As DorvaBex.ScheduleLinkInfo)
        Me.tvSpec.UseWaitCursor = True
        Me.tvSpec.SuspendPaint = True

        Me.tvSpec.BeginUpdate()

        Me.tvSpec.SelectedNodes.Clear()


        Dim aryNodes() As Node
        Dim objNode As Node

        Dim objEntity = objSLI.EntityLink

        aryNodes = Me.tvSpec.Nodes.Find(objSLI.EntityID.ToString, True)
        For intIndex As Integer = 0 To aryNodes.Length - 1
            objNode = aryNodes(intIndex)
            Dim objNodeTag As LocalNodeTag = TryCast(objNode.Tag, LocalNodeTag)
            ' Not excluded: a System node's first child becomes a ClauseScheduleLink with the
            ' fixed image "systemOutline-scheduled"; any other node keeps its image and gets
            ' "-scheduled" appended, e.g. "clause" becomes "clause-scheduled".
            If objSLI.IsExcluded = False Then
                If objNodeTag.NodeType = FenneTro.LocalNodeTag.LocalNodeTypes.System Then
                    If objNode.HasChildNodes Then
                        objNode = objNode.Nodes(0)
                        objNodeTag = TryCast(objNode.Tag, LocalNodeTag)
                        objNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.ClauseScheduleLink
                        objNodeTag.Schedule = objSLI.ScheduleLink
                        objNode.ImageKey = "systemOutline-scheduled"
                    End If
                Else
                    objNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.ClauseScheduleLink
                    objNodeTag.Schedule = objSLI.ScheduleLink
                    objNode.ImageKey &= "-scheduled"
                End If
            Else
                ' Excluded: a ClauseScheduleLink node reverts by the entity's type, a Heading
                ' taking the fixed "systemOutline" image and anything else becoming a Clause with
                ' "-scheduled" stripped, e.g. "clause-scheduled" back to "clause". For other node
                ' types the first child is reset to a Heading instead.
                If objNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.ClauseScheduleLink Then
                    Select Case objEntity.Type
                        Case Entity.enumEntityType.Heading
                            objNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Heading
                            objNode.ImageKey = "systemOutline"

                        Case Else
                            objNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Clause
                            If objNode.ImageKey.Contains("-scheduled") Then
                                objNode.ImageKey = objNode.ImageKey.Replace("-scheduled", "")
                            End If
                    End Select

                    objNodeTag.Schedule = Nothing
                Else
                    If objNode.HasChildNodes Then
                        objNode = objNode.Nodes(0)
                        objNodeTag = TryCast(objNode.Tag, LocalNodeTag)
                        objNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Heading
                        objNode.ImageKey = "systemOutline"
                        objNodeTag.Schedule = Nothing
                    End If
                End If
            End If

        Next

        Me.tvSpec.SelectNode(Nothing, Enumerations.eTreeAction.Code)
        Me.tvSpec.EndUpdate()
        Me.tvSpec.SuspendPaint = False
        Me.tvSpec.UseWaitCursor = False
    End Sub

#End Region

#Region "Add and remove schedules to treeview"

    ''' <summary>
    ''' Shows a schedule under the Schedules root, creating that root at the end of the top level
    ''' when no node named "Schedule" exists yet. The child is added only when the schedule is not
    ''' excluded and at least one of its links is not excluded, so the root can exist with no
    ''' children. Child nodes are named by schedule title, which RemoveScheduleNode searches by.
    ''' </summary>
    Public Sub AddScheduleToTreeView(ByVal objSchedule As DorvaBex.Schedule) Implements ElteNex.UI.IEditorToolbar.AddScheduleToTreeView
        Me.tvSpec.UseWaitCursor = True
        Me.tvSpec.SuspendPaint = True

        Dim objNode As Node
        Dim aryNodes As Node()
        Dim changesactionsoutstanding = False

        aryNodes = Me.tvSpec.Nodes.Find("Schedule", True)
        If aryNodes.Any = False Then
            ' Add parent (Schedules) to the treeview
            objNode = New Node("Schedules", Me.ElementStyleNormal)
            objNode.Name = "Schedule"
            objNode.Tag = LocalNodeTag.CreateTag(LocalNodeTag.LocalNodeTypes.Schedule_Root)
            objNode.ImageKey = "schedule"
            Me.tvSpec.Nodes.Add(objNode, eTreeAction.Mouse)
        Else
            ' Use existing (Schedules) parent node
            objNode = aryNodes(0)
        End If

        Dim objChildNode As DevComponents.AdvTree.Node

        If objSchedule.IsExcluded = False Then

            'add after checking if any ScheduleLinkInfo's are not set to IsExcluded == True

            If objSchedule.GetScheduleLinks.Any(Function(l) l.IsExcluded = False) Then
                Dim objChildTag As LocalNodeTag = LocalNodeTag.CreateScheduleTag(objSchedule)
                objChildNode = New Node(objSchedule.Title, Me.ElementStyleNormal)

                objChildNode.Name = objSchedule.Title
                objChildNode.Tag = objChildTag

                ' The image key depends on instance type and outstanding validate actions: a
                ' System schedule with pending actions gets "systemOutline-scheduled-update", an
                ' Entity one "clause-scheduled-update"; other instance types get no image key.
                Select Case objSchedule.GetScheduleInstanceType
                    Case Schedule.ScheduleTypes.System
                        If objChildTag.ValidateActionsOutstanding Then
                            changesactionsoutstanding = True
                            objChildNode.ImageKey = "systemOutline-scheduled-update"
                        Else
                            objChildNode.ImageKey = "systemOutline-scheduled"
                        End If
                    Case Schedule.ScheduleTypes.Entity
                        If objChildTag.ValidateActionsOutstanding Then
                            changesactionsoutstanding = True
                            objChildNode.ImageKey = "clause-scheduled-update"
                        Else
                            objChildNode.ImageKey = "clause-scheduled"
                        End If
                End Select

                objNode.Nodes.Add(objChildNode)

                ' The root's key gains "-update" once, e.g. "schedule" to "schedule-update"; the
                ' EndsWith check stops a second pending schedule from producing
                ' "schedule-update-update". Nothing here resets the root's key when pending
                ' actions clear.
                If objNode IsNot Nothing AndAlso changesactionsoutstanding AndAlso Not objNode.ImageKey.EndsWith("-update") Then
                    objNode.ImageKey &= "-update"
                End If

            End If
        End If

        Me.tvSpec.SuspendPaint = False
        Me.tvSpec.Focus()
        Me.tvSpec.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Removes the nodes for a schedule, then the Schedules root if it has no children left. Nodes
    ''' are found by title but removed only when they are Schedule nodes with the same ScheduleID,
    ''' so another schedule with an equal title stays.
    ''' </summary>
    Public Sub RemoveScheduleNode(ByVal objSchedule As DorvaBex.Schedule) Implements ElteNex.UI.IEditorToolbar.RemoveScheduleNode
        Me.tvSpec.UseWaitCursor = True
        Me.tvSpec.SuspendPaint = True

        Dim aryNodes() As Node
        aryNodes = Me.tvSpec.Nodes.Find(objSchedule.Title, True)

        Dim objNodeTag As LocalNodeTag

        For Each objNode As Node In aryNodes
            objNodeTag = TryCast(objNode.Tag, LocalNodeTag)
            If objNodeTag.NodeType = LocalNodeTag.LocalNodeTypes.Schedule AndAlso objNodeTag.Schedule.ScheduleID = objSchedule.ScheduleID Then
                objNodeTag.Dispose()
                objNode.Tag = Nothing
                objNode.Remove(eTreeAction.Application)
            End If
        Next

        ' Find the Schedules parent node
        aryNodes = Me.tvSpec.Nodes.Find("Schedule", True)
        ' Remove it only if it hasn't got any schedules as children.
        If aryNodes.Count > 0 Then
            Dim objParentNode As Node = aryNodes(0)
            If objParentNode.HasChildNodes = False Then
                ' Tag is typed Object, so Dispose is called by late binding on whatever tag the
                ' root carries.
                objParentNode.Tag.Dispose()
                objParentNode.Tag = Nothing
                objParentNode.Remove(eTreeAction.Application)
            End If
        End If

        Me.tvSpec.SuspendPaint = False
        Me.tvSpec.Focus()
        Me.tvSpec.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Renames the schedule's node under the Schedules root. Only the direct children of the first
    ''' "Schedule" node are searched, and only the first whose tag's Schedule equals objSchedule is
    ''' handled; if its text already matches the title, the scan stops without changes.
    ''' </summary>
    Public Sub UpdateScheduleNode(ByVal objSchedule As DorvaBex.Schedule) Implements ElteNex.UI.IEditorToolbar.UpdateScheduleNode
        Me.tvSpec.UseWaitCursor = True
        Me.tvSpec.SuspendPaint = True

        Me.tvSpec.SelectedNodes.Clear()

        Dim aryNodes() As Node
        aryNodes = Me.tvSpec.Nodes.Find("Schedule", True)

        If aryNodes.Any Then
            For Each objNode As Node In aryNodes(0).Nodes
                Dim objNodeTag = TryCast(objNode.Tag, LocalNodeTag)

                If objNodeTag.Schedule.Equals(objSchedule) Then

                    Dim strTitle As String = String.Format("{0}", objSchedule.Title)

                    ' Check if there is anything to update on the node, for otherwise we skip the rest.
                    If objNode.Text = strTitle Then Exit For

                    objNode.Text = strTitle
                    ' Name must follow the title because RemoveScheduleNode finds schedule nodes
                    ' by title.
                    objNode.Name = objSchedule.Title
                    objNodeTag.Schedule = objSchedule

                    Exit For
                End If
            Next
        End If

        Me.tvSpec.SelectNode(Nothing, Enumerations.eTreeAction.Code)
        Me.tvSpec.SuspendPaint = False
        Me.tvSpec.UseWaitCursor = False
    End Sub

#End Region


End Class
