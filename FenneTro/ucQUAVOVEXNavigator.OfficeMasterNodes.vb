Imports DorvaBex
Imports ElteNex.Settings.DisplaySettings
Imports ElteNex
Imports QUAVOVEXSpecificationUtil
Imports DevComponents
Imports SyvoNo

Partial Public Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl
    '#### NOTE ####'
    'This is a "partial class" definition. This allows a class to be composed of several smaller files.
    'This method was used for this component - ucQUAVOVEXNavigator.vb - to make the code more modular.
    'When searching for any code within this component remember to search in all files with the "ucQUAVOVEXNavigator*.vb" pattern.'

#Region "Variables"


#End Region

    Public Sub OfficeMasterNodeCreated(ByVal objEntity As Entity)

        ' BeginUpdate suppresses repainting until EndUpdate. There is no Try/Finally, so an
        ' exception in between leaves the tree suspended.
        tvQUAVOVEX.BeginUpdate()

        Dim nodeTag As QUAVOVEXNavigatorNodeTag = QUAVOVEXNavigatorNodeTag.CreateSpecClauseTag(objEntity)


        Dim elementStyle As DevComponents.DotNetBar.ElementStyle = ElementStyle1
        ' A clause above the licensed technical-content level is still added, but greyed with
        ' NoServiceLevelAccess.
        If Not NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, nodeTag.ServiceLevel, True) Then
            elementStyle = NoServiceLevelAccess
        End If
        Dim nodeText = String.Format("{0}", objEntity.Title)
        If String.IsNullOrEmpty(objEntity.DisplaySuffix) Then
            nodeText = nodeText + String.Format(" ({0})", objEntity.CAWSNotation)
        Else
            ' Note the argument order in this format. Title "Wall", notation "F10", suffix "v2"
            ' gives "Wall v2 (F10)". With no suffix it gives "Wall (F10)".
            nodeText = nodeText + String.Format(" {1} ({0})", objEntity.CAWSNotation, objEntity.DisplaySuffix)

        End If

        Dim myNode As New DevComponents.AdvTree.Node(nodeText, elementStyle)
        myNode.Tag = nodeTag

        Select Case objEntity.Type

            Case DorvaBex.Entity.enumEntityType.System
                ' The "-OMd" keys mark office-master icons. The refresh methods append "-update"
                ' to the key, so matching icon keys must exist.
                myNode.ImageKey = "system-OMd"
            Case DorvaBex.Entity.enumEntityType.Execution
                myNode.ImageKey = "execution-OMd"
            Case DorvaBex.Entity.enumEntityType.CustomMade
                myNode.ImageKey = "customMade-OMd"
            Case DorvaBex.Entity.enumEntityType.Performance
                myNode.ImageKey = "performance-OMd"
            Case DorvaBex.Entity.enumEntityType.Completion
                myNode.ImageKey = "completion-OMd"
            Case DorvaBex.Entity.enumEntityType.Products
                myNode.ImageKey = "product-OMd"
            Case Else
                myNode.ImageKey = "clause-OMd"

        End Select

        ' Get parent node
        Dim parentTitle As String
        ' PrimaryClassificationItem and its ParentClassificationItem must both be set, or this
        ' throws while the tree is still in update mode.
        Dim parentClassification = objEntity.PrimaryClassificationItem.ParentClassificationItem
        ' The parent node is found by rebuilding its display text: the third "_"-separated part of
        ' the parent notation, a space, then the parent title. For a notation "x_y_Z10" titled
        ' "Walls" the text is "Z10 Walls". A notation with fewer than three parts throws here,
        ' after BeginUpdate, so EndUpdate is never reached.
        parentTitle = parentClassification.Notation.Split("_")(2) + " " + parentClassification.Title
        parentClassification = Nothing

        Dim parentNode As DevComponents.AdvTree.Node = Nothing
        ' FindNodeByText matches on display text, so the match must be exact. If no node matches,
        ' the new clause is added at root level rather than being dropped.
        parentNode = tvQUAVOVEX.FindNodeByText(parentTitle)
        If parentNode IsNot Nothing Then
            parentNode.Nodes.Add(myNode)
        Else
            tvQUAVOVEX.Nodes.Add(myNode)
        End If


        tvQUAVOVEX.EndUpdate()

    End Sub

    Public Sub UpdateOfficeMastersInTreeView()

        ' AppStarting shows a busy cursor while the top-level sections are refreshed.
        Cursor.Current = Cursors.AppStarting

        tvQUAVOVEX.BeginUpdate()
        Try

        For Each nsParentNode As DevComponents.AdvTree.Node In tvQUAVOVEX.Nodes

            ' Expanded sections get a full recursive refresh. Collapsed ones only get their tag
            ' data, visibility and update icon recalculated.
            If nsParentNode.Expanded Then
                ' If the node has been expanded we just need to re-run the ApplicationSettings filter for each of the child nodes including its own OMs
                UpdateOfficeMastersInNode(nsParentNode)
            Else

                'Check to see if classification item contains any office masters
                Dim nodeTag As QUAVOVEXNavigatorNodeTag = TryCast(nsParentNode.Tag, QUAVOVEXNavigatorNodeTag)
                ' The top-level notation is the group followed by "-", for example group "F" gives
                ' "F-". Every top-level node must carry a QUAVOVEXNavigatorNodeTag, or this line
                ' throws.
                Dim nsCINotation As String = String.Format("{0}-", nodeTag.Group)


                'Check to see if parent node contains office masters.
                Dim ciOfficeMasterTypes As Integer = OfficeMasterCache.SharedManager.GetClassificationItemOfficeMasterTypes(nsParentNode.Tag.Group)
                ' These values are stored on the tag because the visibility check below reads
                ' ChildItemOMContent. Tag is accessed late-bound here.
                nsParentNode.Tag.ChildItemOMContent = ciOfficeMasterTypes
                Dim ciClauseTypes As Integer = OfficeMasterCache.SharedManager.GetClassificationItemClauseTypes(nsParentNode.Tag.Group)
                nsParentNode.Tag.OMClauseTypes = ciClauseTypes


                ' A hidden section is revealed only when it has office-master content and
                ' ShowOfficeMasters is on.
                If nsParentNode.Style Is ElementStyleNotVisible OrElse nsParentNode.Visible = False Then
                    'If the set contains no relevant office masters then set the facade to null
                    If nsParentNode.Tag.ChildItemOMContent IsNot Nothing AndAlso _
                        nsParentNode.Tag.ChildItemOMContent <> QUAVOVEXNavigatorNodeTag.ChildItemOM.NoOMContent AndAlso _
                        ElteNex.Settings.DisplaySettings.ShowOfficeMasters Then
                        nsParentNode.Visible = True

                    End If

                    ' The Contains check stops "-update" from being appended again on repeated
                    ' refreshes.
                    If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) AndAlso Not nsParentNode.ImageKey.Contains("update") Then
                        If Not nsParentNode.ImageKey.Contains("update") Then
                            nsParentNode.ImageKey = nsParentNode.ImageKey + "-update"
                        End If
                    End If

                Else
                    If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) Then
                        If Not nsParentNode.ImageKey.Contains("update") Then
                            nsParentNode.ImageKey = nsParentNode.ImageKey + "-update"
                        End If
                    End If
                End If

            End If
        Next
        Finally
            tvQUAVOVEX.EndUpdate()
            Cursor.Current = Cursors.Default
        End Try
        ' Pending messages are pumped so the tree repaints and the cursor resets now. Any queued
        ' UI events also run before the caller continues.
        Application.DoEvents()

    End Sub


    Public Sub UpdateOfficeMastersInNode(ByVal objRoot As DevComponents.AdvTree.Node)
        ' Nothing is done while the tree holds only the single "Loading..." placeholder node.
        If tvQUAVOVEX.Nodes.Count <> 1 OrElse tvQUAVOVEX.Nodes(0).Text <> "Loading..." Then


            For Each n As DevComponents.AdvTree.Node In objRoot.Nodes
                ' Only expanded or hidden children are processed. A collapsed visible child keeps
                ' its current style, icon and office-master children.
                If n.Expanded OrElse n.Visible = False Then
                    Dim nodeTag As QUAVOVEXNavigatorNodeTag = TryCast(n.Tag, QUAVOVEXNavigatorNodeTag)

                    If nodeTag IsNot Nothing Then
                        If nodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Contract Then
                            'Contact Node - 1st level
                            'Check to see if the office master contract already exists
                            If n.Style Is ElementStyleNotVisible OrElse n.Visible = False Then
                                Dim nsCINotation As String = String.Format("{0}-{1}-{2}", nodeTag.Group, nodeTag.SubGroup, nodeTag.WorkSection)
                                ' The mask is the bitwise clause-type value with bit 256 added.
                                ' For example, a value of 3 gives 259, so bits 1, 2 and 256 are
                                ' tested.
                                Dim contractClauseType As Integer = GetClauseTypeWithinClassificationItemBitwise + 256

                                'Check 1: Does Office Master Group contain any Office Master Types selected by the User?
                                If nodeTag.ChildItemOMContent <> 0 Then

                                    ' Worked example: OMClauseTypes 260 And mask 259 gives 256,
                                    ' which is above 0, so the node is revealed. OMClauseTypes 8
                                    ' gives 0, so it stays hidden.
                                    If ((nodeTag.OMClauseTypes) And contractClauseType) > 0 AndAlso _
                                        ElteNex.Settings.DisplaySettings.ShowOfficeMasters Then
                                        'Set the node facade to visible if it contains a matching OfficeMaster to display

                                        n.Style = ElementStyle1
                                        n.Visible = True

                                        'Check if there is an updated OfficeMaster in this node
                                        If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) AndAlso Not n.ImageKey.Contains("update") Then
                                            n.ImageKey = n.ImageKey + "-update"
                                        End If

                                    End If
                                End If


                            Else
                                'Check if Update has an office master that needs updating.
                                Dim nsCINotation As String = String.Format("{0}-{1}-{2}", nodeTag.Group, nodeTag.SubGroup, nodeTag.WorkSection)
                                If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) Then
                                    If Not n.ImageKey.Contains("update") Then
                                        n.ImageKey = n.ImageKey + "-update"
                                    End If
                                Else
                                    ' This clears a stale update marker once nothing in the
                                    ' section needs updating any more.
                                    n.ImageKey = n.ImageKey.Replace("-update", "")
                                End If

                                'Get a subset of nearby nodes that includes only office master nodes
                                Dim omNodes As New List(Of DevComponents.AdvTree.Node)
                                ' Only children whose tag reports IsOfficeMaster are collected.
                                ' Ordinary clause children stay in place across refreshes.
                                For Each child As DevComponents.AdvTree.Node In n.Nodes
                                    If child.Tag IsNot Nothing AndAlso child.Tag.IsOfficeMaster = True Then
                                        omNodes.Add(child)
                                    End If
                                Next
                                'Remove previous office master nodes as they will be added again when updated
                                For Each childNode In omNodes
                                    ' Removals happen from a separate list because removing from
                                    ' n.Nodes while enumerating it would break the For Each.
                                    n.Nodes.Remove(childNode)
                                Next


                                'Add and Sort updated office master nodes
                                Dim newNodesToAdd = GetOfficeMasterNodesFromCache(nodeTag)
                                ' The fresh cache nodes are added only after the old office-master
                                ' nodes are removed, so each office master appears once.
                                n.Nodes.AddRange(newNodesToAdd)
                                If n.Tag IsNot Nothing AndAlso n.Tag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Contract Then
                                    n.Nodes.Sort(New clsWSNodeComparer)
                                Else
                                    n.Nodes.Sort()
                                End If
                            End If

                        Else

                            If nodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection Then

                                ' LeadIn work sections are handled like subgroups. They are keyed
                                ' on Group-SubGroup only, not on the work section.
                                If nodeTag.ClassificationItemType = ClassificationItem.ClassificationItemType.LeadIn Then
                                    'SubGroup Node
                                    'Check to see if the office master contract already exists
                                    If n.Style Is ElementStyleNotVisible Then
                                        'Check to see if classification item contains an office master
                                        Dim nsCINotation As String = String.Format("{0}-{1}", nodeTag.Group, nodeTag.SubGroup)
                                        ' The result is used as a Boolean, so any true or non-zero
                                        ' value reveals the node.
                                        Dim omCount = OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMasters(nsCINotation)
                                        If omCount Then

                                            n.Style = ElementStyle1
                                            n.Visible = True

                                            'Check if there is an updated OfficeMaster in this node
                                            If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) Then
                                                If Not n.ImageKey.Contains("update") Then
                                                    n.ImageKey = n.ImageKey + "-update"
                                                End If
                                            End If

                                        End If


                                    Else
                                        'Function below updates the update icons for whole branch
                                        'Check if Update has an office master that needs updating.
                                        Dim nsCINotation As String = String.Format("{0}-{1}", nodeTag.Group, nodeTag.SubGroup)

                                        If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) Then
                                            If Not n.ImageKey.Contains("update") Then
                                                n.ImageKey = n.ImageKey + "-update"
                                            End If

                                        Else
                                            n.ImageKey = n.ImageKey.Replace("-update", "")
                                        End If


                                        ' Recursion happens only for visible nodes. The children
                                        ' of a node that stays hidden are not refreshed.
                                        UpdateOfficeMastersInNode(n)
                                    End If

                                Else
                                    'SystemClause, SystemProduct, SystemExecution, SystemCustomMade... Nodes

                                    'WorkSection Node
                                    'Check to see if the office master contract already exists
                                    If n.Style Is ElementStyleNotVisible OrElse n.Visible = False Then
                                        'Check Work Section Office Master. Note we are still using work section to determine colour. (HardCoded -)

                                        Dim nsCINotation As String = String.Format("{0}-{1}-{2}", nodeTag.Group, nodeTag.SubGroup, nodeTag.WorkSection)
                                        ' This uses the same mask rule as contract nodes: the
                                        ' bitwise value plus 256.
                                        Dim workSectionClauseType As Integer = GetClauseTypeWithinClassificationItemBitwise + 256

                                        'Check 1: Does Office Master Group contain any Office Master Types selected by the User?
                                        If nodeTag.ChildItemOMContent <> 0 Then

                                            If ((nodeTag.OMClauseTypes) And workSectionClauseType) > 0 AndAlso _
                                                ElteNex.Settings.DisplaySettings.ShowOfficeMasters Then
                                                'Set the node facade to visible if it contains a matching OfficeMaster to display

                                                n.Style = ElementStyle1
                                                n.Visible = True

                                                'Check if there is an updated OfficeMaster in this node
                                                If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) AndAlso Not n.ImageKey.Contains("update") Then
                                                    n.ImageKey = n.ImageKey + "-update"
                                                End If

                                            End If
                                        End If


                                    Else
                                        'Check if Update has an office master that needs updating.
                                        Dim nsCINotation As String = String.Format("{0}-{1}-{2}", nodeTag.Group, nodeTag.SubGroup, nodeTag.WorkSection)
                                        If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) Then
                                            If Not n.ImageKey.Contains("update") Then
                                                n.ImageKey = n.ImageKey + "-update"
                                            End If
                                        Else
                                            n.ImageKey = n.ImageKey.Replace("-update", "")
                                        End If

                                        'Get a subset of nearby nodes that includes only office master nodes
                                        Dim omNodes As New List(Of DevComponents.AdvTree.Node)
                                        For Each child As DevComponents.AdvTree.Node In n.Nodes
                                            If child.Tag IsNot Nothing AndAlso child.Tag.IsOfficeMaster = True Then
                                                omNodes.Add(child)
                                            End If
                                        Next
                                        'Remove previous office master nodes as they will be added again when updated
                                        For Each childNode In omNodes
                                            n.Nodes.Remove(childNode)
                                        Next


                                        'Add and Sort updated office master nodes
                                        Dim newNodesToAdd = GetOfficeMasterNodesFromCache(nodeTag)
                                        n.Nodes.AddRange(newNodesToAdd)
                                        If n.Tag IsNot Nothing AndAlso n.Tag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection Then
                                            n.Nodes.Sort(New clsWSNodeComparer)
                                        Else
                                            n.Nodes.Sort()
                                        End If

                                    End If

                                End If

                            ElseIf nodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.SubGroup Then
                                'SubGroup Node

                                'Check to see if the office master contract already exists
                                If n.Style Is ElementStyleNotVisible Then
                                    'Check to see if classification item contains an office master
                                    Dim nsCINotation As String = String.Format("{0}-{1}", nodeTag.Group, nodeTag.SubGroup)
                                    Dim omCount = OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMasters(nsCINotation)
                                    If omCount Then

                                        n.Style = ElementStyle1
                                        n.Visible = True

                                        'Check if there is an updated OfficeMaster in this node
                                        If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) Then
                                            If Not n.ImageKey.Contains("update") Then
                                                n.ImageKey = n.ImageKey + "-update"
                                            End If
                                        End If

                                    End If


                                Else
                                    'Function below updates the update icons for whole branch
                                    'Check if Update has an office master that needs updating.
                                    Dim nsCINotation As String = String.Format("{0}-{1}", nodeTag.Group, nodeTag.SubGroup)

                                    If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) Then
                                        If Not n.ImageKey.Contains("update") Then
                                            n.ImageKey = n.ImageKey + "-update"
                                        End If

                                    Else
                                        n.ImageKey = n.ImageKey.Replace("-update", "")
                                    End If


                                    UpdateOfficeMastersInNode(n)
                                End If

                            ElseIf nodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Group Then
                                'Group Node
                                If n.Style Is ElementStyleNotVisible Then

                                    Dim nsCINotation As String = String.Format("{0}-", nodeTag.Group)
                                    Dim omCount = OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMasters(nsCINotation)
                                    If omCount Then

                                        n.Style = ElementStyle1
                                        n.Visible = True

                                        'Check if there is an updated OfficeMaster in this node
                                        If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) Then
                                            If Not n.ImageKey.Contains("update") Then
                                                n.ImageKey = n.ImageKey + "-update"
                                            End If
                                        End If

                                    End If
                                Else
                                    ' Children are refreshed before this group's own update icon
                                    ' is set.
                                    UpdateOfficeMastersInNode(n)

                                    'Function below updates the update icons for whole branch
                                    'Check if Update has an office master that needs updating.
                                    Dim nsCINotation As String = String.Format("{0}-", nodeTag.Group)
                                    If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(nsCINotation) Then
                                        If Not n.ImageKey.Contains("update") Then
                                            n.ImageKey = n.ImageKey + "-update"
                                        End If

                                    Else
                                        n.ImageKey = n.ImageKey.Replace("-update", "")
                                    End If

                                End If
                            Else
                                ' Node types not handled above are not restyled themselves, but
                                ' their children still get processed.
                                UpdateOfficeMastersInNode(n)
                            End If

                        End If
                    End If
                End If
            Next

        End If

    End Sub

    Public Sub SetSearchFocus()

        txtSearch.Focus()

    End Sub

    Public Sub SetClauseToDisable(notation As Guid?)

        ' Passing Nothing clears any previously set clause.
        m_ClauseToDisable = notation

    End Sub

    Public Sub ApplyViewFilter()
        Try

            If tvQUAVOVEX.Visible Then
                ' The view filter applies only in Tree mode, but office masters are refreshed
                ' whenever the tree is visible.
                If _browserMode = ucQUAVOVEXNavigator.enumMode.Normal Then

                    ' The view filter runs first so that the office-master pass below can re-show
                    ' sections the filter hid.
                    ApplyViewFilterRecursive(tvQUAVOVEX.Nodes)

                End If

                ' Update office masters.

                UpdateOfficeMastersInTreeView()

            ElseIf lvwSystems.Visible Then
                ' Apply System Search

                Search()

            End If

        Catch ex As Exception
            ' Exceptions are logged and swallowed. UpdateOfficeMastersInTreeView ends its own
            ' BeginUpdate before a failure reaches this point.
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Return

        End Try

    End Sub

    Private Sub ApplyViewFilterRecursive(ByVal tvNodeCollection As DevComponents.AdvTree.NodeCollection)

        For Each tvNode As DevComponents.AdvTree.Node In tvNodeCollection

            ' Determine if sufficient license
            Dim isLicenceOK As Boolean = True
            Dim nodeTag As QUAVOVEXNavigatorNodeTag = Nothing

            nodeTag = TryCast(tvNode.Tag, QUAVOVEXNavigatorNodeTag)
            ' Nodes without a QUAVOVEXNavigatorNodeTag are skipped together with their whole
            ' subtree.
            If nodeTag IsNot Nothing Then
                ' Guidance groups with GroupGuidanceID "00" are always treated as licensed.
                If nodeTag.GroupGuidanceID = "00" AndAlso nodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Group Then
                    ' #### Handle Guidance Guidance items!

                    isLicenceOK = True

                ElseIf nodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System OrElse nodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Clause Then
                    isLicenceOK = NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, nodeTag.ServiceLevel, True)
                Else
                    isLicenceOK = NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, nodeTag.ServiceLevel, True)
                End If

                ' Check QUAVOVEXNavigatorNodeTag, and determine if the element shall be visible.
                Dim isVisible As Boolean = ShowResource(nodeTag)
                ' ShowResource decides visibility from the tag, before licensing is considered.
                tvNode.Visible = isVisible

                ' Check if the node shall be visible.
                If Not tvNode.Style Is ElementStyleNotVisible Then
                    If isVisible Then
                        If isLicenceOK Then
                            tvNode.Style = ElementStyle1
                        Else
                            ' A visible but unlicensed node stays shown, greyed with
                            ' NoServiceLevelAccess, and gets a "-hidden" icon variant.
                            tvNode.Style = NoServiceLevelAccess
                            ' The guard stops the suffix from stacking. This method never removes
                            ' the suffix.
                            If Not tvNode.ImageKey.Contains("hidden") Then
                                tvNode.ImageKey = tvNode.ImageKey + "-hidden"
                            End If
                        End If
                    End If
                Else
                    tvNode.Visible = False
                End If

                ' Recursive: iterate through all children
                If tvNode.Expanded AndAlso tvNode.HasChildNodes Then

                    ApplyViewFilterRecursive(tvNode.Nodes)

                End If

            End If
        Next

    End Sub


End Class
