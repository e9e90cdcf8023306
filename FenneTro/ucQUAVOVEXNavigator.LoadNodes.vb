' Fills the navigator tree lazily, one level per expansion. LoadQuavovexChildNodes dispatches on
' the type in a node's tag. Online catalogue nodes (Group, SubGroup, WorkSection, Contract) start
' asynchronous web service calls and pass the parent node as user state, so the completion handler
' knows where to attach the results. Spec nodes are built at once from the open _specification's
' classification items. Each expandable child gets a "Loading..." placeholder so it shows an
' expander and can trigger the next load. The groups completion handler builds the top level and,
' in CAWS browser mode, appends a node holding the specification's own groups.
Imports DorvaBex
Imports DorvaBex.Entity.enumEntityType
Imports NorleZo
Imports ElteNex
Imports System.Threading.Tasks
Imports QUAVOVEXLogging
Imports DevComponents.AdvTree
Imports SyvoNo
Imports SelmeLia
Imports JalriVik.Insights
Imports QUAVOVEXSpecificationUtil

Partial Public Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl

#Region "Populate treeview"

#Region "QUAVOVEX Nodes - Load Nodes"

    ''' <summary>
    ''' Load QUAVOVEX CAWS heirarchy for the parent node (Clauses nodes will be included )
    ''' </summary>
    ''' <param name="objParentNode">Parent node. Must be either Group, Subgroup or Workseciton node.</param>
    Private Sub LoadQuavovexChildNodes(ByVal objParentNode As Node)
        ' A new client is created on every expansion, so each AddHandler below is attached to a
        ' client that serves exactly one request.
        Dim objService = New QUAVOVEXOnlineService.CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
        ' Nodes without a QUAVOVEXNavigatorNodeTag fall through with no call and no cursor change.
        ' This covers placeholders and the untagged "This job" node.
        Dim objTag As QUAVOVEXNavigatorNodeTag = TryCast(objParentNode.Tag, QUAVOVEXNavigatorNodeTag)
        If objTag IsNot Nothing Then
            ' The busy cursor is set before dispatch. The three Spec loaders reset it in their
            ' Finally blocks.
            tvQUAVOVEX.Cursor = System.Windows.Forms.Cursors.AppStarting
            Select Case objTag.NodeType
                Case QUAVOVEXNavigatorNodeTag.NodeTypes.Group
                    AddHandler objService.GetSubGroupsCompleted, AddressOf Service_GetSubGroupsCompleted
                    objService.GetSubGroupsAsync(objTag.Group, objParentNode)

                Case QUAVOVEXNavigatorNodeTag.NodeTypes.SubGroup
                    AddHandler objService.GetWorkSectionsCompleted, AddressOf Service_GetWorkSectionsCompleted
                    objService.GetWorkSectionsAsync(objTag.Group, objTag.SubGroup, objParentNode)
                Case QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection
                    ' In CAWS browser mode a work section always loads clauses filtered by
                    ' m_objCawsBrowserClauseType, whatever its ClassificationItemType.
                    If _browserMode = enumMode.CAWSBrowser Then
                        AddHandler objService.GetClauses3Completed, AddressOf Service_GetClauses3Completed
                        objService.GetClauses3Async(objTag.Group, objTag.SubGroup, objTag.WorkSection, m_objCawsBrowserClauseType, objParentNode)
                    ElseIf objTag.ClassificationItemType = ClassificationItem.ClassificationItemType.ContractSpecific Then
                        ' Contract-specific work sections list contracts instead of clauses,
                        ' through a separate SuggestedValues client. Only the parent node, passed
                        ' last as user state, varies between calls.
                        Dim osrv = New QUAVOVEXOnlineService.SuggestedValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedValues)
                        AddHandler osrv.ReturnContractListCompleted, AddressOf Service_ReturnContractListCompleted
                        osrv.ReturnContractListAsync("", "", "", "", "", "", "", "", "", objParentNode)
                    Else
                        AddHandler objService.GetClauses3Completed, AddressOf Service_GetClauses3Completed
                        objService.GetClauses3Async(objTag.Group, objTag.SubGroup, objTag.WorkSection, m_objCawsBrowserClauseType, objParentNode)
                    End If

                Case QUAVOVEXNavigatorNodeTag.NodeTypes.Contract
                    AddHandler objService.GetClausesInContractSpecificSection2Completed, AddressOf Service_GetClausesInContractSpecificSection2Completed
                    ' The tag carries group, subgroup, work section and contract code, so the
                    ' clause query is scoped to that one contract.
                    objService.GetClausesInContractSpecificSection2Async(objTag.Group, objTag.SubGroup, objTag.WorkSection, objTag.ContractCode, objParentNode)

                Case QUAVOVEXNavigatorNodeTag.NodeTypes.SpecGroup
                    ' The Spec cases run synchronously on the UI thread, using the classification
                    ' item IDs stored in the tag rather than catalogue codes.
                    GetSpecSubGroups(objParentNode, objTag.GroupClassificationItemID)

                Case QUAVOVEXNavigatorNodeTag.NodeTypes.SpecSubGroup
                    GetSpecWorksections(objParentNode, objTag.SubGroupClassificationItemID)

                Case QUAVOVEXNavigatorNodeTag.NodeTypes.SpecWorkSection
                    GetSpecClauses(objParentNode, objTag.WorkSectionClassificationItemID)

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Looks up the group by ID and builds one node per entry from GetSubGroups(True), each tagged
    ''' with a link back to its parent. If the ID is not found or there are no subgroups, the tree
    ''' is not touched and the parent keeps its "Loading..." placeholder.
    ''' </summary>
    Private Sub GetSpecSubGroups(ByVal objParentNode As Node, ByVal objGroupID As Guid)

        Try

            ' Get classification item
            Dim objItem As ClassificationItem = _specification.GetClassificationItemByID(objGroupID)
            If objItem IsNot Nothing Then

                Dim lstNode As New List(Of Node)
                For Each objSubItem In objItem.GetSubGroups(True)
                    Dim objNode As New Node(objSubItem.CAWSNotationShort & " " & objSubItem.Title, ElementStyle1)
                    objNode.Tag = QUAVOVEXNavigatorNodeTag.CreateSpecSubGroupTag(objParentNode, objSubItem)
                    objNode.ImageKey = "folder"

                    ' The placeholder gives the subgroup an expander, so expanding it reaches the
                    ' SpecSubGroup case of LoadQuavovexChildNodes.
                    Dim objLoadingNode As New Node("Loading...", ElementStyle2)
                    objNode.Nodes.Add(objLoadingNode)

                    lstNode.Add(objNode)
                Next

                If lstNode.Count > 0 Then
                    PopulateTreeView(objParentNode, lstNode.ToArray, False)
                End If

            End If

        Catch ex As Exception
            ' Only the exception message is logged. Any nodes built before the failure are
            ' discarded, because PopulateTreeView is never reached.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        Finally
            ' Runs whether the load succeeded, found nothing or threw, so the busy cursor never
            ' sticks.
            tvQUAVOVEX.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same pattern as GetSpecSubGroups for work sections. Each node's style also
    ''' reflects whether the licence covers the work section's service level.
    ''' </summary>
    Private Sub GetSpecWorksections(ByVal objParentNode As Node, ByVal objSubGroupID As Guid)

        Try

            ' Get classification item
            Dim objItem As ClassificationItem = _specification.GetClassificationItemByID(objSubGroupID)
            If objItem IsNot Nothing Then

                Dim lstNode As New List(Of Node)
                For Each objSubItem In objItem.GetWorkSections(True)

                    Dim objNavData As QUAVOVEXNavigatorNodeTag = QUAVOVEXNavigatorNodeTag.CreateSpecWorkSectionTag(objParentNode, objSubItem)

                    Dim objNodeStyle As DevComponents.DotNetBar.ElementStyle = ElementStyle1
                    ' Unlicensed work sections are still listed, drawn in the NoServiceLevelAccess
                    ' style. They keep their placeholder and can still be expanded.
                    If Not ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objNavData.ServiceLevel, True) Then
                        objNodeStyle = NoServiceLevelAccess
                    End If

                    Dim objNode As New Node(objSubItem.CAWSNotationShort & " " & objSubItem.Title, objNodeStyle)
                    objNode.Tag = objNavData
                    objNode.ImageKey = "folder"

                    Dim objLoadingNode As New Node("Loading...", ElementStyle2)
                    objNode.Nodes.Add(objLoadingNode)

                    lstNode.Add(objNode)
                Next

                If lstNode.Count > 0 Then
                    PopulateTreeView(objParentNode, lstNode.ToArray, False)
                End If

            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        Finally
            tvQUAVOVEX.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Builds leaf clause nodes for a work section; they get no placeholder, so expansion stops
    ''' here. Unlike the other two Spec loaders, an empty result shows a message instead of leaving
    ''' the placeholder.
    ''' </summary>
    Private Sub GetSpecClauses(ByVal objParentNode As Node, ByVal objWorksectionID As Guid)

        Try

            ' Get classification item
            Dim objItem As ClassificationItem = _specification.GetClassificationItemByID(objWorksectionID)

            If objItem IsNot Nothing Then

                Dim lstNode As New List(Of Node)
                ' Keeps entities that are not excluded and whose type is in the browser's
                ' clause-type filter, in the order GetEntitiesByNotation returns them.
                Dim lstClauses = From objEntity In objItem.GetEntitiesByNotation() Where objEntity.IsExcluded = False And m_objCawsBrowserClauseType.Contains(objEntity.Type)
                For Each objClause In lstClauses

                    ' System-type entities are dropped even when the type filter contains them.
                    If objClause.Type <> Entity.enumEntityType.System Then

                        Dim objNavData As QUAVOVEXNavigatorNodeTag = QUAVOVEXNavigatorNodeTag.CreateSpecClauseTag(objClause)
                        Dim objNodeStyle As DevComponents.DotNetBar.ElementStyle = ElementStyle1
                        If Not ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objNavData.ServiceLevel, True) Then
                            objNodeStyle = NoServiceLevelAccess
                        End If
                        ' Text is the title, then the optional suffix, then the notation in
                        ' brackets. Title "Walls" with notation "A10/100" gives "Walls (A10/100)";
                        ' with suffix "X" it gives "Walls X (A10/100)".
                        Dim strNodeText As String = String.Format("{0}", objClause.Title)
                        If String.IsNullOrEmpty(objClause.DisplaySuffix) Then
                            strNodeText &= String.Format(" ({0})", objClause.CAWSNotation)
                        Else
                            strNodeText &= String.Format(" {1} ({0})", objClause.CAWSNotation, objClause.DisplaySuffix)
                        End If

                        Dim objNode As New Node(strNodeText, objNodeStyle)
                        objNode.Tag = objNavData

                        Dim strNodeImageKey As String = Nothing
                        ' Each known entity type has its own image key; any other type falls back
                        ' to "clause".
                        Select Case objClause.Type
                            Case Entity.enumEntityType.System : strNodeImageKey = "system"
                            Case Entity.enumEntityType.Execution : strNodeImageKey = "execution"
                            Case Entity.enumEntityType.CustomMade : strNodeImageKey = "customMade"
                            Case Entity.enumEntityType.Performance : strNodeImageKey = "performance"
                            Case Entity.enumEntityType.Completion : strNodeImageKey = "completion"
                            Case Entity.enumEntityType.Product : strNodeImageKey = "product"
                            Case Entity.enumEntityType.FacilitysManagement : strNodeImageKey = "fm"
                            Case Else : strNodeImageKey = "clause"
                        End Select

                        objNode.ImageKey = strNodeImageKey

                        lstNode.Add(objNode)

                    End If

                Next

                If lstNode.Count > 0 Then
                    PopulateTreeView(objParentNode, lstNode.ToArray, False)
                Else
                    ' Clearing first removes the "Loading..." placeholder. The non-selectable "No
                    ' clauses found" row then replaces it, so an empty work section does not look
                    ' like it is still loading.
                    objParentNode.Nodes.Clear()
                    Dim emptyNode As New Node("No clauses found", NoServiceLevelAccess)
                    emptyNode.Selectable = False
                    objParentNode.Nodes.Add(emptyNode)
                End If

            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        Finally
            tvQUAVOVEX.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

#Region "CAWSServiceClient"

    ''' <summary>
    ''' Web service call CAWSServiceClient.GetGroups completed
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Service_GetGroupsCompleted(ByVal sender As Object, ByVal e As QUAVOVEXOnlineService.GetGroupsCompletedEventArgs)

        ' Builds top-level group nodes from e.Result. In CAWS browser mode, groups are filtered
        ' out entirely by licence and clause type. Otherwise nearly every group is kept and marked
        ' with image-key suffixes and office master data.
        Dim lstNode As New List(Of Node)
        ' On an error the tree and the loading label are left unchanged.
        If Not IsInErrorState(e.Error) Then

            ' Load groups into treeview
            For Each objItem In e.Result

                ' Node
                Dim objGroupNode As New Node(objItem.FriendlyNotationShort & " " & objItem.Title, Me.ElementStyle1)
                ' Tag is typed Object, so the later objGroupNode.Tag.ServiceLevel, Group and
                ' similar accesses are late-bound calls on this QUAVOVEXNavigatorNodeTag.
                objGroupNode.Tag = QUAVOVEXNavigatorNodeTag.CreateGroupTag(objItem)
                ' prelims should be assigned .ImageKey = "project-management"
                If objItem.Group = "00" Then
                    objGroupNode.ImageKey = "project-management"
                Else
                    objGroupNode.ImageKey = "folder"
                End If

                ' Group contains product or FM - use the products folder icon
                If (objItem.ClauseTypes And 1) <> 1 Then
                    If (objItem.ClauseTypes And 4) = 4 OrElse (objItem.ClauseTypes And 8) = 8 Then
                        Dim strIconKey As String = "productsFolder"
                        objGroupNode.ImageKey = strIconKey
                    End If
                End If

                If Me._browserMode = enumMode.CAWSBrowser Then

                    ' Do we need to show this for the user's service levels?
                    If ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objGroupNode.Tag.ServiceLevel, True) AndAlso IsCorrectClauseType(objItem.ClauseTypes) Then

                        ' Create dummy node
                        Dim objDummyNode As New Node("Loading...", Me.ElementStyle2)
                        objGroupNode.Nodes.Add(objDummyNode)

                        lstNode.Add(objGroupNode)

                    End If

                Else
                    ' Add group

                    If objItem.ClauseTypes > 0 Then

                        ' Do we need to show this for the user's service levels?
                        If Not ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objGroupNode.Tag.ServiceLevel, True) Then
                            ' The suffixes stack on the base key. For example, "folder" can become
                            ' "folder-hidden-update", so each combination needs its own image.
                            objGroupNode.ImageKey &= "-hidden"
                        End If

                        If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(objItem.FriendlyNotation) Then
                            objGroupNode.ImageKey &= "-update"
                        End If

                        ' Office master levels are OR-merged only after the "-hidden" check above.
                        ' That check therefore reflects catalogue service levels alone. For
                        ' example, a ServiceLevel of 2 with office master levels 4 becomes 6.
                        Dim intOMServiceLevels As Integer = OfficeMasterCache.SharedManager.GetOMServiceLevelsForClassificationItem(objItem.FriendlyNotation)

                        ' Check if OMServiceLevels > 0.  If it is, we're on cloudXP and have Office Masters which belong to a Classification Item.
                        If intOMServiceLevels > 0 Then
                            objItem.ServiceLevels = objItem.ServiceLevels Or intOMServiceLevels
                            objGroupNode.Tag.ServiceLevel = objGroupNode.Tag.ServiceLevel Or intOMServiceLevels
                        End If

                        Dim intchildIOMTypes As Integer = OfficeMasterCache.SharedManager.GetClassificationItemOfficeMasterTypes(objItem.FriendlyNotation)
                        objGroupNode.Tag.ChildItemOMContent = intchildIOMTypes

                        Dim intChildIOMClauseTypes As Integer = OfficeMasterCache.SharedManager.GetClassificationItemClauseTypes(objItem.FriendlyNotation)
                        objGroupNode.Tag.OMClauseTypes = intChildIOMClauseTypes

                        ' The prelims group "00" is marked as having both kinds of prelim
                        ' children.
                        If objGroupNode.Tag.Group = "00" Then
                            objGroupNode.Tag.PrelimChildItemsTypes = QUAVOVEXNavigatorNodeTag.PrelimChildItemsType.both
                        End If

                        ' Create dummy node
                        Dim objDummyNode As New Node("Loading...", Me.ElementStyle2)
                        objGroupNode.Nodes.Add(objDummyNode)

                        lstNode.Add(objGroupNode)

                    ElseIf OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMasters(objItem.FriendlyNotation) Then

                        If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(objItem.FriendlyNotation) Then
                            objGroupNode.ImageKey &= "-update"
                        End If

                        Dim intchildIOMTypes As Integer = OfficeMasterCache.SharedManager.GetClassificationItemOfficeMasterTypes(objItem.FriendlyNotation)
                        objGroupNode.Tag.ChildItemOMContent = intchildIOMTypes

                        Dim intChildIOMClauseTypes As Integer = OfficeMasterCache.SharedManager.GetClassificationItemClauseTypes(objItem.FriendlyNotation)
                        objGroupNode.Tag.OMClauseTypes = intChildIOMClauseTypes

                        ' Create dummy node
                        Dim objDummyNode As New Node("Loading...", Me.ElementStyle2)
                        objGroupNode.Nodes.Add(objDummyNode)

                        lstNode.Add(objGroupNode)

                    Else
                        Dim objDummyNode As New Node("Loading...", Me.ElementStyle2)
                        objGroupNode.Nodes.Add(objDummyNode)

                        ' Make node not visible so that the user can't see them.
                        objGroupNode.Visible = False
                        objGroupNode.Style = ElementStyleNotVisible

                        If Not objItem.FriendlyNotationShort.Contains("_") Then
                            lstNode.Add(objGroupNode)
                        End If

                    End If

                End If

            Next

            ' The caller of GetGroupsAsync must pass a Boolean as the user state. When it is True,
            ' the tree is cleared and a new "QUAVOVEX" root is created. Otherwise objParent stays
            ' Nothing and the existing nodes are kept.
            Dim insertFirst As Boolean = e.UserState

            Dim objParent As Node = Nothing
            If insertFirst Then
                objParent = New Node(QuavovexGroupKey, Me.ElementStyle1)
                tvQUAVOVEX.Nodes.Clear()
                tvQUAVOVEX.Nodes.Add(objParent)
            End If

            PopulateTreeView(objParent, lstNode.ToArray, False)

            'add spec groups after
            If _browserMode = enumMode.CAWSBrowser And Not _specification Is Nothing Then
                Dim lstSpecGroupNodes As New List(Of Node)

                For Each objItem In _specification.GetGroups()
                    If Not objItem.IsPrelimOrEditableWorksection AndAlso Not objItem.Excluded Then
                        If objItem.HasClauses(m_objCawsBrowserClauseType) Then
                            Dim objNode As New Node(objItem.CAWSNotationShort & " " & objItem.Title, ElementStyle1)
                            objNode.Tag = QUAVOVEXNavigatorNodeTag.CreateSpecGroupTag(objItem)
                            objNode.ImageKey = "folder"

                            Dim objLoadingNode As New Node("Loading...", ElementStyle2)
                            objNode.Nodes.Add(objLoadingNode)

                            lstSpecGroupNodes.Add(objNode)
                        End If
                    End If
                Next

                ' The project node is untagged, so LoadQuavovexChildNodes ignores it. Its children
                ' are supplied here at once instead of through a placeholder.
                If lstSpecGroupNodes.Count > 0 Then
                    Dim strProjectNodeText As String = "This job"
                    If Not _specification Is Nothing AndAlso _specification.IsOfficeMasterEditor Then
                        strProjectNodeText = "This Office Master"
                    End If

                    Dim objProjectNode As New Node(strProjectNodeText, ElementStyle1)
                    tvQUAVOVEX.Nodes.Add(objProjectNode)
                    PopulateTreeView(objProjectNode, lstSpecGroupNodes.ToArray, False)
                End If
            End If

            ' The loading label is hidden only on this success path.
            lblLoading.Visible = False

            ' The office master cache refresh runs on a thread-pool task and is not awaited, so
            ' this handler returns straight away.
            Task.Run(Sub() OfficeMasterCache.SharedManager.UpdateCache(True, False))

        End If
        ' Detached on both the error and success paths, so the handler runs at most once per
        ' client.
        RemoveHandler CType(sender, QUAVOVEXOnlineService.CAWSServiceClient).GetGroupsCompleted, AddressOf Service_GetGroupsCompleted

    End Sub

#End Region

#End Region


#End Region

End Class
