' Handles the completion callbacks of asynchronous service calls that fill a tree of
' classification items one level at a time. Each handler first passes e.Error to IsInErrorState,
' takes the parent node from e.UserState, builds one Node per item in e.Result, and hands the
' array to PopulateTreeView under that parent. Every handler detaches itself from the client's
' completed event on both the error path and the success path. Expandable nodes get a single
' "Loading..." child. Outside CAWSBrowser mode, data from OfficeMasterCache.SharedManager is
' merged into each node's tag and adds suffixes to its image key.
' GetEntityClassificationItemFromOfficeMasterItem turns a cached office master into the same item
' type that the service returns.
Imports DorvaBex.Entity
Imports DorvaBex.ResourceQueries
Imports DevComponents.AdvTree
Imports ElteNex.QUAVOVEXOnlineService
Imports SyvoNo

Partial Public Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl

#Region "Event Handlers"

    'Event Handlers for the OnlineService

    Private Sub Service_GetSubGroupsCompleted(ByVal sender As Object, ByVal e As GetSubGroupsCompletedEventArgs)

        ' On error PopulateTreeView is not called, so the parent node's children are left exactly
        ' as they were before the call.
        If IsInErrorState(e.[Error]) Then
            ' The handler is detached here as well as after success, so a later completion raised
            ' by the same client never reaches this method again.
            RemoveHandler CType(sender, CAWSServiceClient).GetSubGroupsCompleted, AddressOf Service_GetSubGroupsCompleted
            Return
        End If

        Dim nodeList As New List(Of Node)()
        ' UserState carries the node the request was made for. If it is not a Node, TryCast gives
        ' Nothing, and that Nothing is passed on to the tag factory and to PopulateTreeView.
        Dim parentNode = TryCast(e.UserState, Node)
        For Each ScItem As SubGroupClassificationItem In e.Result
            'Create the node
            Dim nodSubGroup As New Node(ScItem.FriendlyNotationShort + " " + ScItem.Title, ElementStyle1)
            ' Later steps read ServiceLevel, Group and SubGroup from this tag and write merged
            ' values back into it, so it must be set before any of them run.
            nodSubGroup.Tag = QUAVOVEXNavigatorNodeTag.CreateSubGroupTag(parentNode, ScItem)
            nodSubGroup.ImageKey = "folder"

            ' This is a bitmask test. An item with the Folder bit and Type 1 gets
            ' "project-management-folder". The Folder bit with Type 2 leaves the key as "folder".
            If ((ScItem.ClauseTypes And Entity.enumClauseTypes.Folder) = Entity.enumClauseTypes.Folder) Then
                If (ScItem.Type = 1) Then nodSubGroup.ImageKey = "project-management-folder"
            End If

            ' The products icon overrides the earlier choice only when the Specwrite bit is clear
            ' and the Contract or Products bit is set. For example, Folder + Contract with Type 1
            ' ends as "productsFolder".
            If ((ScItem.ClauseTypes And Entity.enumClauseTypes.Specwrite) <> Entity.enumClauseTypes.Specwrite) Then
                If (((ScItem.ClauseTypes And Entity.enumClauseTypes.Contract) = Entity.enumClauseTypes.Contract)) OrElse ((ScItem.ClauseTypes And Entity.enumClauseTypes.Products) = Entity.enumClauseTypes.Products) Then
                    nodSubGroup.ImageKey = "productsFolder"
                End If
            End If


            'Set the Security
            Dim style As DevComponents.DotNetBar.ElementStyle = ElementStyle1
            ' The node is still added when the licence's technical content lacks its service
            ' level. It is only given the NoServiceLevelAccess style.
            If Not NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, CInt(nodSubGroup.Tag.ServiceLevel), True) Then style = NoServiceLevelAccess
            nodSubGroup.Style = style

            ' CAWSBrowser mode keeps only items that pass IsCorrectClauseType and drops the rest
            ' from the list entirely. The other mode adds every item and may mark it hidden
            ' instead.
            If _browserMode = enumMode.CAWSBrowser Then
                If Not NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, CInt(nodSubGroup.Tag.ServiceLevel), True) Then
                    'do nothing, not supported by user
                End If
                ' The "Loading..." child makes the node show as expandable before its own children
                ' have been fetched.
                If IsCorrectClauseType(ScItem.ClauseTypes) Then
                    Dim node As New Node("Loading...", ElementStyle2)
                    nodSubGroup.Nodes.Add(node)
                    nodeList.Add(nodSubGroup)
                End If
            Else
                ' Any nonzero ClauseTypes value takes this branch. Zero falls through to the
                ' office-master check below.
                If ScItem.ClauseTypes > 0 Then 'Test if Schedule
                    If Not NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, CInt(nodSubGroup.Tag.ServiceLevel), True) Then
                        nodSubGroup.ImageKey = nodSubGroup.ImageKey + "-hidden"
                    End If

                    'Test for office masters in this subgroup
                    Dim intOMgroupSL As Integer = OfficeMasterCache.SharedManager.GetOMServiceLevelsForClassificationItem(ScItem.FriendlyNotation)
                    If intOMgroupSL > 0 Then
                        ScItem.ServiceLevels = ScItem.ServiceLevels Or intOMgroupSL
                        nodSubGroup.Tag.ServiceLevel = nodSubGroup.Tag.ServiceLevel Or intOMgroupSL
                    End If

                    ' Records in the tag which office-master types and clause types the cache
                    ' holds for this notation, so expansion and filtering can use them without
                    ' another lookup.
                    Dim intOMsInItem As Integer = OfficeMasterCache.SharedManager.GetClassificationItemOfficeMasterTypes(ScItem.FriendlyNotation)
                    nodSubGroup.Tag.ChildItemOMContent = intOMsInItem
                    Dim intClauseTypes As Integer = OfficeMasterCache.SharedManager.GetClassificationItemClauseTypes(ScItem.FriendlyNotation)
                    nodSubGroup.Tag.OMClauseTypes = intClauseTypes

                    ' For group "00", a new client makes a synchronous GetWorkSections call inside
                    ' this callback and blocks until it returns. WS.First throws
                    ' InvalidOperationException if the result is empty.
                    If nodSubGroup.Tag.Group = "00" Then
                        Dim wsClient As New CAWSServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
                        Dim WS = wsClient.GetWorkSections(nodSubGroup.Tag.Group, nodSubGroup.Tag.SubGroup)
                        wsClient.Close()
                        ' Only the first work section's Type counts. Type 2 or 3 adds
                        ' ContractCommon, Type 1 adds ContractSpecific, and any other type adds
                        ' nothing to PrelimChildItemsTypes.
                        Select Case WS.First.Type
                            Case 2, 3 'case for MCRT preliminaries typical
                                nodSubGroup.Tag.PrelimChildItemsTypes += QUAVOVEXNavigatorNodeTag.PrelimChildItemsType.ContractCommon

                        End Select
                        Select Case WS.First.Type
                            Case 1 'CS type documents
                                nodSubGroup.Tag.PrelimChildItemsTypes += QUAVOVEXNavigatorNodeTag.PrelimChildItemsType.ContractSpecific
                        End Select
                    End If

                    If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(ScItem.FriendlyNotation) Then
                        nodSubGroup.ImageKey = nodSubGroup.ImageKey & "-update"
                    End If

                    Dim loadingNode As New Node("Loading...", ElementStyle2)
                    nodSubGroup.Nodes.Add(loadingNode)
                    nodeList.Add(nodSubGroup)

                Else
                    'test if the subgroup contains office masters.
                    Dim OMcountInSG As Boolean = OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMasters(ScItem.FriendlyNotation)
                    If OMcountInSG Then
                        If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(ScItem.FriendlyNotation) Then
                            nodSubGroup.ImageKey = nodSubGroup.ImageKey & "-update"
                        End If


                        Dim intOMsInItem As Integer = OfficeMasterCache.SharedManager.GetClassificationItemOfficeMasterTypes(ScItem.FriendlyNotation)
                        nodSubGroup.Tag.ChildItemOMContent = intOMsInItem
                        Dim intClauseTypes As Integer = OfficeMasterCache.SharedManager.GetClassificationItemClauseTypes(ScItem.FriendlyNotation)
                        nodSubGroup.Tag.OMClauseTypes = intClauseTypes

                        Dim hideNode As New Node("Loading...", ElementStyle2)
                        nodSubGroup.Nodes.Add(hideNode)
                        nodeList.Add(nodSubGroup)
                    Else
                        ' With no clause types and no office masters, the node is added anyway but
                        ' hidden, with Visible False and the ElementStyleNotVisible style. It
                        ' stays in the tree and can be found there.
                        Dim hideNode As New Node("Loading...", ElementStyle2)
                        nodSubGroup.Nodes.Add(hideNode)
                        nodSubGroup.Visible = False
                        nodSubGroup.Style = ElementStyleNotVisible
                        nodeList.Add(nodSubGroup)
                    End If
                End If
            End If

        Next


        ' This call also runs with an empty array when no item produced a node. False is passed
        ' for every handler in this file.
        PopulateTreeView(parentNode, nodeList.ToArray, False)

        'tidy up event handler
        RemoveHandler CType(sender, CAWSServiceClient).GetSubGroupsCompleted, AddressOf Service_GetSubGroupsCompleted

    End Sub

    ''' <summary>
    ''' This handler mirrors the subgroup handler one level down. Here the style is chosen before
    ''' the node is created, and the base image depends on the item's Type.
    ''' </summary>
    Private Sub Service_GetWorkSectionsCompleted(ByVal sender As Object, ByVal e As GetWorkSectionsCompletedEventArgs)

        If IsInErrorState(e.[Error]) Then
            RemoveHandler CType(sender, CAWSServiceClient).GetWorkSectionsCompleted, AddressOf Service_GetWorkSectionsCompleted
            Return
        End If


        Dim nodeList As New List(Of Node)()
        Dim parentNode = TryCast(e.UserState, Node)
        For Each ScItem As WorkSectionClassificationItem In e.Result
            'Create the node
            Dim tag = QUAVOVEXNavigatorNodeTag.CreateWorkSectionTag(parentNode, ScItem)

            'Set the Security
            Dim style As DevComponents.DotNetBar.ElementStyle = ElementStyle1
            If Not NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, tag.ServiceLevel, True) Then style = NoServiceLevelAccess

            Dim nodWorkSection As New Node(ScItem.FriendlyNotationShort + " " + ScItem.Title, style)
            nodWorkSection.Tag = tag
            ' Type 2 or 3 gives "PM-CC", Type 1 gives "project-management-folder", and anything
            ' else gives "folder". The clause-type test below can still replace this with
            ' "productsFolder".
            If (ScItem.Type = 2 OrElse ScItem.Type = 3) Then nodWorkSection.ImageKey = "PM-CC" Else If ScItem.Type = 1 Then nodWorkSection.ImageKey = "project-management-folder" Else nodWorkSection.ImageKey = "folder"

            If ((ScItem.ClauseTypes And Entity.enumClauseTypes.Specwrite) <> Entity.enumClauseTypes.Specwrite) Then
                If (((ScItem.ClauseTypes And Entity.enumClauseTypes.Contract) = Entity.enumClauseTypes.Contract)) OrElse ((ScItem.ClauseTypes And Entity.enumClauseTypes.Products) = Entity.enumClauseTypes.Products) Then
                    nodWorkSection.ImageKey = "productsFolder"
                End If
            End If


            If _browserMode = enumMode.CAWSBrowser Then
                If Not NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, CInt(nodWorkSection.Tag.ServiceLevel), True) Then
                    'do nothing, not supported by user
                End If
                If IsCorrectClauseType(ScItem.ClauseTypes) Then
                    Dim subNode As New Node("Loading...", ElementStyle2)
                    nodWorkSection.Nodes.Add(subNode)
                    nodeList.Add(nodWorkSection)
                End If
            Else
                ' Unlike the subgroup handler, there is no group "00" work-section lookup here.
                ' Only service levels, office-master data and the update suffix are applied.
                If ScItem.ClauseTypes > 0 Then 'Test if Schedule
                    If Not NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, CInt(nodWorkSection.Tag.ServiceLevel), True) Then
                        nodWorkSection.ImageKey = nodWorkSection.ImageKey + "-hidden"
                    End If

                    'Test for office masters in this subgroup
                    Dim intOMgroupSL As Integer = OfficeMasterCache.SharedManager.GetOMServiceLevelsForClassificationItem(ScItem.FriendlyNotation)
                    If intOMgroupSL > 0 Then
                        ScItem.ServiceLevels = ScItem.ServiceLevels Or intOMgroupSL
                        nodWorkSection.Tag.ServiceLevel = nodWorkSection.Tag.ServiceLevel Or intOMgroupSL
                    End If

                    Dim intOMsInItem As Integer = OfficeMasterCache.SharedManager.GetClassificationItemOfficeMasterTypes(ScItem.FriendlyNotation)
                    nodWorkSection.Tag.ChildItemOMContent = intOMsInItem
                    Dim intClauseTypes As Integer = OfficeMasterCache.SharedManager.GetClassificationItemClauseTypes(ScItem.FriendlyNotation)
                    nodWorkSection.Tag.OMClauseTypes = intClauseTypes

                    If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(ScItem.FriendlyNotation) Then
                        nodWorkSection.ImageKey = nodWorkSection.ImageKey & "-update"
                    End If

                    Dim hideNode As New Node("Loading...", ElementStyle2)
                    nodWorkSection.Nodes.Add(hideNode)
                    nodeList.Add(nodWorkSection)
                ElseIf (ScItem.Type = 1 Or ScItem.Type = 2 Or ScItem.Type = 3) AndAlso ScItem.ClauseTypes > 0 Then

                    Dim intOMsInItem As Integer = OfficeMasterCache.SharedManager.GetClassificationItemOfficeMasterTypes(ScItem.FriendlyNotation)
                    nodWorkSection.Tag.ChildItemOMContent = intOMsInItem
                    Dim intClauseTypes As Integer = OfficeMasterCache.SharedManager.GetClassificationItemClauseTypes(ScItem.FriendlyNotation)
                    nodWorkSection.Tag.OMClauseTypes = intClauseTypes

                    Dim subNode As New Node("Loading...", ElementStyle2)
                    nodWorkSection.Nodes.Add(subNode)
                    nodeList.Add(nodWorkSection)
                Else
                    'test if the subgroup contains office masters.
                    Dim OMcountInWS As Boolean = OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMasters(ScItem.FriendlyNotation)
                    If OMcountInWS Then
                        If OfficeMasterCache.SharedManager.ClassificationItemContainsOfficeMastersNeedingUpdate(ScItem.FriendlyNotation) Then
                            nodWorkSection.ImageKey = nodWorkSection.ImageKey & "-update"
                        End If

                        Dim intOMsInItem As Integer = OfficeMasterCache.SharedManager.GetClassificationItemOfficeMasterTypes(ScItem.FriendlyNotation)
                        nodWorkSection.Tag.ChildItemOMContent = intOMsInItem
                        Dim intClauseTypes As Integer = OfficeMasterCache.SharedManager.GetClassificationItemClauseTypes(ScItem.FriendlyNotation)
                        nodWorkSection.Tag.OMClauseTypes = intClauseTypes

                        Dim hideNode As New Node("Loading...", ElementStyle2)
                        nodWorkSection.Nodes.Add(hideNode)
                        nodeList.Add(nodWorkSection)
                    Else
                        Dim hideNode As New Node("Loading...", ElementStyle2)
                        nodWorkSection.Nodes.Add(hideNode)
                        nodWorkSection.Visible = False
                        nodWorkSection.Style = ElementStyleNotVisible
                        nodeList.Add(nodWorkSection)
                    End If

                End If
            End If

        Next


        PopulateTreeView(parentNode, nodeList.ToArray, False)

        'tidy up event handler
        RemoveHandler CType(sender, CAWSServiceClient).GetWorkSectionsCompleted, AddressOf Service_GetWorkSectionsCompleted

    End Sub

    ''' <summary>
    ''' Node building is delegated to GetClauseNode with the fixed image key "system". Items for
    ''' which it returns Nothing are left out.
    ''' </summary>
    Private Sub Service_GetSystemsCompleted(ByVal sender As Object, ByVal e As GetSystemsCompletedEventArgs)

        If IsInErrorState(e.[Error]) Then
            RemoveHandler CType(sender, CAWSServiceClient).GetSystemsCompleted, AddressOf Service_GetSystemsCompleted
            Return
        End If

        Dim nodeList As New List(Of Node)()
        Dim parentNode = TryCast(e.UserState, Node)
        For Each ECItem As EntityClassificationItem In e.Result
            Dim node As Node = GetClauseNode(ECItem, parentNode, "system")
            If node IsNot Nothing Then
                nodeList.Add(node)
            End If
        Next

        PopulateTreeView(parentNode, nodeList.ToArray, False)

        'tidy up event handler
        RemoveHandler CType(sender, CAWSServiceClient).GetSystemsCompleted, AddressOf Service_GetSystemsCompleted

    End Sub

    Private Sub Service_GetClauses3Completed(ByVal sender As Object, ByVal e As GetClauses3CompletedEventArgs)

        If IsInErrorState(e.[Error]) Then
            RemoveHandler CType(sender, CAWSServiceClient).GetClauses3Completed, AddressOf Service_GetClauses3Completed
            Return
        End If

        Dim nodeList As New List(Of Node)()
        Dim parentNode = TryCast(e.UserState, Node)
        For Each ECItem As EntityClassificationItem In e.Result
            ' The image key comes from the item's Type value cast to enumEntityType, so each
            ' entity type can map to its own icon through GetImageKey.
            Dim imageKey As String = GetImageKey(CType(ECItem.Type.Value, enumEntityType))
            Dim node As Node = GetClauseNode(ECItem, parentNode, imageKey)
            If node IsNot Nothing Then
                nodeList.Add(node)
            End If
        Next

        PopulateTreeView(parentNode, nodeList.ToArray, False)

        'tidy up event handler
        RemoveHandler CType(sender, CAWSServiceClient).GetClauses3Completed, AddressOf Service_GetClauses3Completed


    End Sub

    ''' <summary>
    ''' Contracts come from SuggestedValuesClient rather than CAWSServiceClient, so both the error
    ''' path and the success path detach from that client's event.
    ''' </summary>
    Private Sub Service_ReturnContractListCompleted(ByVal sender As Object, ByVal e As ReturnContractListCompletedEventArgs)

        If IsInErrorState(e.[Error]) Then
            RemoveHandler CType(sender, SuggestedValuesClient).ReturnContractListCompleted, AddressOf Service_ReturnContractListCompleted
            Return
        End If

        Dim nodeList As New List(Of Node)()
        Dim parentNode = TryCast(e.UserState, Node)
        For Each queryItem As SuggestedContract In e.Result
            Dim contractNode As New Node(queryItem.ContractName, ElementStyle1)
            ' Every contract gets the "PM-CS" image and the ElementStyle1 style. No service-level
            ' check is made at this level.
            contractNode.Tag = QUAVOVEXNavigatorNodeTag.CreateContractTag(parentNode, queryItem)
            contractNode.ImageKey = "PM-CS"

            If contractNode IsNot Nothing Then
                nodeList.Add(contractNode)
            End If
            ' The placeholder is added after the node was put in the list. Because the list holds
            ' the same Node object, the child still appears when the array is passed to
            ' PopulateTreeView.
            Dim subNode As New Node("Loading...", ElementStyle2)
            contractNode.Nodes.Add(subNode)
        Next

        PopulateTreeView(parentNode, nodeList.ToArray, False)

        'tidy up event handler
        RemoveHandler CType(sender, SuggestedValuesClient).ReturnContractListCompleted, AddressOf Service_ReturnContractListCompleted

    End Sub

    ''' <summary>
    ''' Only EndpointNotFoundException and CommunicationException trigger the fail-safe. FaultException
    ''' derives from CommunicationException and is included; TimeoutException is not. Any other error
    ''' is logged and also gives True. A null exception gives False, so the caller goes on to read
    ''' the result.
    ''' </summary>
    Private Function IsInErrorState(ByVal ex As System.Exception) As Boolean
        'Deal with any server communication issues
        If ex IsNot Nothing AndAlso (TypeOf ex Is System.ServiceModel.EndpointNotFoundException Or TypeOf ex Is System.ServiceModel.CommunicationException) Then
            ' Returns True after the fail-safe runs, so the caller skips reading e.Result, which
            ' would not be usable after a failed call.
            LostConnectionFailSafe()
            Return True
        End If
        If ex IsNot Nothing Then
            ' Only ex.Message is written, so the stack trace and any inner exception do not appear
            ' in the log entry.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Headings and clauses in a contract-specific section are told apart only by IsHeading, which
    ''' gives "PM-CS-h" or "PM-CS-c". GetClauseNode does the rest.
    ''' </summary>
    Private Sub Service_GetClausesInContractSpecificSection2Completed(ByVal sender As Object, ByVal e As GetClausesInContractSpecificSection2CompletedEventArgs)

        If IsInErrorState(e.[Error]) Then
            RemoveHandler CType(sender, CAWSServiceClient).GetClausesInContractSpecificSection2Completed, AddressOf Service_GetClausesInContractSpecificSection2Completed
            Return
        End If

        Dim nodeList As New List(Of Node)()
        Dim parentNode = TryCast(e.UserState, Node)
        For Each ECItem As EntityClassificationItem In e.Result
            Dim imageKey As String
            If ECItem.IsHeading = True Then imageKey = "PM-CS-h" Else imageKey = "PM-CS-c"
            Dim node As Node = GetClauseNode(ECItem, parentNode, imageKey)
            If node IsNot Nothing Then
                nodeList.Add(node)
            End If
        Next

        PopulateTreeView(parentNode, nodeList.ToArray, False)

        'tidy up event handler
        RemoveHandler CType(sender, CAWSServiceClient).GetClausesInContractSpecificSection2Completed, AddressOf Service_GetClausesInContractSpecificSection2Completed

    End Sub

    ''' <summary>
    ''' Classification is sliced at fixed positions 0, 3 and 6, two characters each, so it must be
    ''' at least 8 characters long. For "12-34-56" with clause "100", Group is "12", SubGroup "34",
    ''' WorkSection "56", FriendlyNotation "12-34-56/100" and Notation "12_34_56_100". A shorter or
    ''' null Classification throws, and the catch block logs the error and returns Nothing.
    ''' </summary>
    Private Function GetEntityClassificationItemFromOfficeMasterItem(ByVal objOMI As OMCacheItem) As EntityClassificationItem
        Try

            'turn office master item into an entity/classification item
            Dim ECItem As New EntityClassificationItem()
            With ECItem
                .ClauseID = objOMI.OfficeMaster_ID
                .ClauseNumber = objOMI.Clause_Number
                .FriendlyNotation = String.Format("{0}/{1}", objOMI.Classification, objOMI.Clause_Number)
                .FriendlyNotationShort = objOMI.Clause_Number
                .Group = objOMI.Classification.Substring(0, 2)
                ' GuidanceID starts as the notation form, such as "12_34_56_100", and gains "_USR"
                ' for user-created masters.
                .GuidanceID = String.Format("{0}_{1}", objOMI.Classification.Replace("-", "_"), objOMI.Clause_Number)
                If objOMI.IsUserCreated Then .GuidanceID &= "_USR"
                ' A non-empty GuidanceNotation replaces the built GuidanceID outright, including
                ' any "_USR" suffix.
                If Not String.IsNullOrEmpty(objOMI.GuidanceNotation) Then .GuidanceID = objOMI.GuidanceNotation
                ' These flags mark the item as an office master rather than a schedule, so it can
                ' be told apart from items returned by the service.
                .IsOfficeMaster = True
                .IsSchedule = False
                .LastModified = objOMI.LastModifiedDate
                .Notation = String.Format("{0}_{1}", objOMI.Classification.Replace("-", "_"), objOMI.Clause_Number)
                .SubGroup = objOMI.Classification.Substring(3, 2)
                .Title = objOMI.Title
                .WorkSection = objOMI.Classification.Substring(6, 2)
                .EntitySortOrder = 0
                .ClauseNumber = objOMI.Clause_Number
                .Type = objOMI.Entity_Type
            End With

            Return ECItem
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Return Nothing
        End Try
    End Function


#End Region
End Class
