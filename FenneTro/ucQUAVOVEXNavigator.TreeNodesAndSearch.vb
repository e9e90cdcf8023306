' Builds the navigator's tree nodes and fills its search result list. Clause nodes get an image
' key from the parent's key, the heading flag and the licence service level. Office master nodes
' come from the shared cache for the parent's Group-SubGroup-WorkSection key, are filtered by
' browser mode and display settings, and take their classification fields from the parent tag.
' PopulateTreeView swaps in a parent's children or the root nodes, adds cached office masters
' under work section and contract nodes, sorts, filters and can expand. The search helpers call
' the online services with a licence token, filter results against the active display filters, and
' InitialiseListView rebuilds lvwSystems groups and items in a fixed order.
Imports System.Text.RegularExpressions
Imports ElteNex
Imports DorvaBex.ClassificationItem
Imports ElteNex.QUAVOVEXOnlineService
Imports DorvaBex

Imports DorvaBex.Entity
Imports FenneTro.SearchService
Imports NorleZo
Imports ElteNex.UI
Imports System.Windows.Forms.VisualStyles
Imports System.Threading
Imports FenneTro.GeneralTermsService
Imports DevComponents.Editors
Imports DevComponents.DotNetBar
Imports Microsoft.ApplicationInsights
Imports Microsoft.ApplicationInsights.DataContracts
Imports SyvoNo
Imports QUAVOVEXLogging

Partial Public Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Builds the tree node for one clause under objParentNode. The image key passed in is kept
    ''' unless the parent is a "PM-CS" or "PM-CC" node. Any exception is logged and Nothing is
    ''' returned, so callers get no node rather than an error.
    ''' </summary>
    Private Function GetClauseNode(objClause As ElteNex.QUAVOVEXOnlineService.EntityClassificationItem, objParentNode As DevComponents.AdvTree.Node, strImageKey As String) As DevComponents.AdvTree.Node

        Try

            ' The tag is created first because its ServiceLevel decides the hidden style and image
            ' suffix below.
            Dim objClauseTag As QUAVOVEXNavigatorNodeTag = QUAVOVEXNavigatorNodeTag.CreateEntityTag(objClause, objParentNode)


            ' Example: parent "PM-CS" with IsHeading True gives "PM-CS-h"; IsHeading False or
            ' unset gives "PM-CS-c". Any other parent key leaves strImageKey as passed.
            If objParentNode.ImageKey = "PM-CS" Then
                strImageKey = "PM-CS-c"
                If objClause.IsHeading.HasValue Then
                    If objClause.IsHeading = True Then
                        strImageKey = "PM-CS-h"
                    End If
                End If

            ElseIf objParentNode.ImageKey = "PM-CC" Then
                strImageKey = "PM-CC-c"
                If objClause.IsHeading.HasValue Then
                    If objClause.IsHeading = True Then
                        strImageKey = "PM-CC-h"
                    End If
                End If
            End If


            Dim _TextStyle As ElementStyle = ElementStyle1

            ' Without the service level needed for the licence's technical content, the node gets
            ' the NoServiceLevelAccess style and a "-hidden" image. The suffix is added after the
            ' heading choice, so it builds on either key, e.g. "PM-CC-h-hidden".
            If ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objClauseTag.ServiceLevel, True) = False Then
                _TextStyle = NoServiceLevelAccess
                strImageKey = strImageKey & "-hidden"
            End If

            ' Every ASCII letter is removed from the notation, so "A10/120" becomes "10/120" and
            ' the node text reads "Title (10/120)".
            Dim strNumeric As String = objClause.FriendlyNotation
            strNumeric = Regex.Replace(strNumeric, "[A-Za-z]", String.Empty)

            Return New DevComponents.AdvTree.Node(String.Format("{0} ({1})", objClause.Title, strNumeric), _TextStyle) With {
                    .Tag = objClauseTag,
                    .ImageKey = strImageKey
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Return Nothing
        End Try

    End Function



    ''' <summary>
    ''' Builds office master nodes for a parent tag from OfficeMasterCache, using a key like
    ''' "20-10-30" made from Group, SubGroup and WorkSection. Each cached item passes the visibility
    ''' rules of the current browser mode. Kept items become nodes whose tags copy the parent's
    ''' classification fields.
    ''' </summary>
    Private Function GetOfficeMasterNodesFromCache(objParentNodeTag As QUAVOVEXNavigatorNodeTag) As DevComponents.AdvTree.Node()
        Dim objOMNodes As New List(Of DevComponents.AdvTree.Node)
        Dim strClassification As String = String.Format("{0}-{1}-{2}", objParentNodeTag.Group, objParentNodeTag.SubGroup, objParentNodeTag.WorkSection)
        ' Bitwise mask of the entity types the display settings allow, read once for the whole
        ' loop.
        Dim filters = Settings.DisplaySettings.GetEntityTypeBitwise
        For Each officeMaster As OMCacheItem In OfficeMasterCache.SharedManager.GetOMByClassification(strClassification)
            Dim bAddToTree As Boolean = True
            ' CAWS mode keeps only types in m_objCawsBrowserClauseType. The resource check then
            ' replaces that result with the contract resource settings. The draft check comes
            ' last, so drafts are dropped here whatever the earlier checks said.
            If _browserMode = enumMode.CAWSBrowser Then
                'QUAVOVEX CAWS browsing
                If Not m_objCawsBrowserClauseType.Contains(CType(officeMaster.Entity_Type, enumEntityType)) Then bAddToTree = False
                If officeMaster.Entity_Type = enumEntityType.Resource Then
                    bAddToTree = (Settings.DisplaySettings.ShowResourcesContractCommon Or Settings.DisplaySettings.ShowResourcesContractSpecific)
                End If
                If officeMaster.IsDraft = True Then bAddToTree = False
            ElseIf _browserMode = enumMode.Normal Then
                'Normal browsing
                If (Settings.DisplaySettings.EntityTypeEnumToBitwise(officeMaster.Entity_Type) And filters) <= 0 Then
                    bAddToTree = False
                End If
                If officeMaster.Entity_Type = enumEntityType.Resource Then
                    ' Resources whose classification starts with "05" follow ShowOfficeMasters.
                    ' Other resources follow the two contract resource settings.
                    If officeMaster.Classification.StartsWith("05") Then
                        bAddToTree = Settings.DisplaySettings.ShowOfficeMasters
                    Else
                        bAddToTree = (Settings.DisplaySettings.ShowResourcesContractCommon Or Settings.DisplaySettings.ShowResourcesContractSpecific)
                    End If
                End If
                'If not in Tender Detail Manager can we view OM`s?
                If Not Settings.DisplaySettings.ShowOfficeMasters Then bAddToTree = False

                ' Under group "00", an item with PMContract is dropped when its Contract value
                ' differs from the parent's ContractCode. When the parent has no ContractCode, an
                ' item whose Contract value is -1 is added back after that mismatch.
                If objParentNodeTag.Group = "00" Then
                    If officeMaster.PMContract IsNot Nothing Then


                        If objParentNodeTag.ContractCode <> Nothing Or officeMaster.PMContract.Element("Contract").Value <> Nothing Then
                            If objParentNodeTag.ContractCode <> officeMaster.PMContract.Element("Contract").Value Then
                                bAddToTree = False
                            End If
                            If objParentNodeTag.ContractCode Is Nothing Then
                                If officeMaster.PMContract.Element("Contract").Value = -1 Then
                                    bAddToTree = True
                                End If
                            End If

                        End If

                    End If

                End If

            End If
            If bAddToTree Then

                ' The item is converted to an EntityClassificationItem so the same tag factory as
                ' online clauses can be used. IsOfficeMaster is set before the tag is made from
                ' it.
                Dim objEcItem As ElteNex.QUAVOVEXOnlineService.EntityClassificationItem = GetEntityClassificationItemFromOfficeMasterItem(officeMaster)
                objEcItem.IsOfficeMaster = True

                Dim objClauseTag As QUAVOVEXNavigatorNodeTag = QUAVOVEXNavigatorNodeTag.CreateEntityTagForEntityClassificationItem(objEcItem)
                ' Cached office masters hold no tree position, so the group, sub group and work
                ' section codes, names, guidance IDs and classification item IDs are all copied
                ' from the parent tag.
                Dim parentTag As QUAVOVEXNavigatorNodeTag = objParentNodeTag
                objClauseTag.Group = parentTag.Group
                objClauseTag.GroupName = parentTag.GroupName
                objClauseTag.GroupGuidanceID = parentTag.GroupGuidanceID
                objClauseTag.GroupClassificationItemID = parentTag.GroupClassificationItemID
                objClauseTag.SubGroup = parentTag.SubGroup
                objClauseTag.SubGroupName = parentTag.SubGroupName
                objClauseTag.SubGroupGuidanceID = parentTag.SubGroupGuidanceID
                objClauseTag.SubGroupClassificationItemID = parentTag.SubGroupClassificationItemID
                objClauseTag.WorkSection = parentTag.WorkSection
                objClauseTag.WorkSectionName = parentTag.WorkSectionName
                objClauseTag.WorkSectionGuidanceID = parentTag.WorkSectionGuidanceID
                objClauseTag.WorkSectionClassificationItemID = parentTag.WorkSectionClassificationItemID

                ' The cache's bitwise service level overwrites the one the factory set. It drives
                ' the text style here and the "-hidden" image suffix further down.
                objClauseTag.ServiceLevel = officeMaster.ServiceLevelBitwise
                Dim _TextStyle As ElementStyle = ElementStyle1

                If ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, objClauseTag.ServiceLevel, True) = False Then
                    _TextStyle = NoServiceLevelAccess
                End If

                Dim strText As String = String.Empty

                ' With a clause number the text is "Title (classification/number)"; otherwise it
                ' is "Title (classification)".
                If Not String.IsNullOrWhiteSpace(officeMaster.Clause_Number) Then
                    strText = String.Format("{0} ({1}/{2})", officeMaster.Title, officeMaster.Classification, officeMaster.Clause_Number)
                Else
                    strText = String.Format("{0}", officeMaster.Title)
                    strText &= String.Format(" ({0})", officeMaster.Classification)
                End If

                'Adding the Tags to the Text so it makes sense to the user
                Dim _sTags As String
                ' Tags are shown in bold inside the node text, which the tree renders as markup.
                ' Two tags give " - a; b;" between the bold markers, and the tag list is also
                ' stored on the node tag.
                If officeMaster.Tags.Any Then
                    objClauseTag.OfficeMasterTags = officeMaster.Tags.Values.ToList
                    strText = strText & "<b> -"
                    For Each _sTags In objClauseTag.OfficeMasterTags
                        strText = strText & " " & _sTags & ";"
                    Next
                    strText = strText & "</b>"
                End If

                If Not officeMaster.QuickTags Is Nothing Then
                    strText = strText & "<b> " & officeMaster.QuickTags & "</b>"
                End If





                ' Both branches build the node the same way. Only the NeedsValidate flag on the
                ' tag differs.
                Dim newNode As DevComponents.AdvTree.Node = Nothing

                If officeMaster.NeedsValidate Then
                    newNode = New DevComponents.AdvTree.Node(strText, _TextStyle)
                    objClauseTag.OfficeMasterNeedsValidate = True
                Else
                    newNode = New DevComponents.AdvTree.Node(strText, _TextStyle)
                End If

                newNode.Tag = objClauseTag

                ' Every type maps to a draft-style key ending in "OMd", e.g. Execution gives
                ' "execution-OMd". Unknown types fall back to "clause-OMd".
                Select Case objEcItem.Type
                    Case enumOfficeMasterType.SystemOffice_Master
                        newNode.ImageKey = "system-OMd"
                    Case enumOfficeMasterType.Execution
                        newNode.ImageKey = "execution-OMd"
                    Case enumOfficeMasterType.Custom_Made
                        newNode.ImageKey = "customMade-OMd"
                    Case enumOfficeMasterType.Performance_Level
                        newNode.ImageKey = "performance-OMd"
                    Case enumOfficeMasterType.Completion_Requirements
                        newNode.ImageKey = "completion-OMd"
                    Case enumOfficeMasterType.Product_Data_Sheet
                        newNode.ImageKey = "product-OMd"
                    Case Else
                        newNode.ImageKey = "clause-OMd"
                End Select

                'Create the NODE layout 1-2-3, 3 must have the correct looking image, this node is for a Published Office Master
                If Not officeMaster.IsDraft Then
                    ' Published items drop the trailing "d", so "execution-OMd" becomes
                    ' "execution-OM".
                    newNode.ImageKey = newNode.ImageKey.Replace("OMd", "OM")
                    objClauseTag.IsPublishedOfficeMaster = True
                Else
                    objClauseTag.IsPublishedOfficeMaster = False
                End If


                ' The Contains check stops "-update" being added twice. The Replace in the other
                ' branch removes any earlier suffix.
                If officeMaster.NeedsValidate Then
                    'This is an unpublished office Master...needs validation...
                    If newNode.ImageKey.Contains("update") = False Then newNode.ImageKey &= "-update"
                Else
                    'These have NO validtion flag
                    newNode.ImageKey = newNode.ImageKey.Replace("-update", "")
                End If

                ' This compares the style instance set above, so the "-hidden" suffix matches the
                ' service level check. A full key can read "execution-OMd-update-hidden".
                If newNode.Style Is NoServiceLevelAccess Then
                    'Lite, not allowed to edit, view only
                    If newNode.ImageKey.Contains("hidden") = False Then newNode.ImageKey &= "-hidden"
                Else
                    newNode.ImageKey = newNode.ImageKey.Replace("-hidden", "")
                End If

                objClauseTag.IsOfficeMaster = True


                objOMNodes.Add(newNode)

            End If
        Next

        ' Empty when the cache has nothing for the classification or every item was filtered out.
        Return objOMNodes.ToArray
    End Function

    ''' <summary>
    ''' Replaces the children of objParentNode, or the whole tree when it is Nothing, with
    ''' objChildNodes. Painting is paused and the cursor changed during the work. Finally restores
    ''' both even when adding fails, and errors are logged, not raised.
    ''' </summary>
    Private Sub PopulateTreeView(objParentNode As DevComponents.AdvTree.Node, objChildNodes() As DevComponents.AdvTree.Node, Optional bExpandParent As Boolean = False)

        Try
            tvQUAVOVEX.SuspendPaint = True
            tvQUAVOVEX.Cursor = Cursors.AppStarting

            If objParentNode IsNot Nothing Then
                'Repopulate the parent node with the new child(ren) nodes
                objParentNode.Nodes.Clear()

                ' Inside frmPickClause, a node whose ClauseId equals m_ClauseToDisable stays
                ' visible but cannot be enabled or selected. When m_ClauseToDisable has no value,
                ' GetValueOrDefault compares against the empty Guid.
                If Me.ParentForm.Name = "frmPickClause" Then
                    For Each mnode In objChildNodes
                        If mnode.Tag IsNot Nothing Then
                            If m_ClauseToDisable.GetValueOrDefault = CType(mnode.Tag.ClauseId, Guid) Then
                                mnode.Enabled = False
                                mnode.Selectable = False
                            End If
                        End If
                    Next

                End If

                ' Clause children are added before office masters so the sort below can mix both
                ' kinds in one order.
                objParentNode.Nodes.AddRange(objChildNodes)

                ' Office masters are added only under contract nodes and under work section nodes
                ' that are not clause items. They get the same disable rule, then
                ' clsWSNodeComparer sorts the merged list.
                If objParentNode.Tag IsNot Nothing AndAlso ((objParentNode.Tag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection And Not objParentNode.Tag.ClassificationItemType = ClassificationItemType.Clause) Or objParentNode.Tag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Contract) Then
                    Dim omNodes = GetOfficeMasterNodesFromCache(objParentNode.Tag)


                    If Me.ParentForm.Name = "frmPickClause" Then
                        For Each mnode In omNodes
                            If mnode.Tag IsNot Nothing Then
                                If m_ClauseToDisable.GetValueOrDefault = CType(mnode.Tag.ClauseId, Guid) Then
                                    mnode.Enabled = False
                                    mnode.Selectable = False
                                End If
                            End If
                        Next
                    End If


                    objParentNode.Nodes.AddRange(omNodes)

                    objParentNode.Nodes.Sort(New clsWSNodeComparer)
                End If


                'Filter nodes
                If _browserMode <> enumMode.CAWSBrowser Then ApplyViewFilterRecursive(objParentNode.Nodes)

                ' Expansion happens after filtering, so only the filtered children are shown.
                If bExpandParent = True Then objParentNode.Expand()
            Else
                'No Parent Node, Top level root item - parent is the Treeview Root
                lblLoading.Visible = False
                ' The root path also hides the loading label, since the first top-level fill ends
                ' the initial load.
                tvQUAVOVEX.Nodes.Clear()
                tvQUAVOVEX.Nodes.AddRange(objChildNodes)
                'Filter nodes
                If _browserMode <> enumMode.CAWSBrowser Then ApplyViewFilterRecursive(tvQUAVOVEX.Nodes)
            End If



        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        Finally
            tvQUAVOVEX.SuspendPaint = False
            tvQUAVOVEX.Cursor = Cursors.Default
        End Try


    End Sub

    Private Sub txtSearch_ButtonCustomClick(sender As Object, e As System.EventArgs) Handles txtSearch.ButtonCustomClick
        Search()
    End Sub

    ''' <summary>
    ''' Keeps office masters whose Type is set and is among the active display filters, ordered by
    ''' _Title. An empty input gives an empty array.
    ''' </summary>
    Private Function GetFilteredOfficeMasterResults(officeMasterSearchResults As List(Of ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite)) As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite()

        Dim filters = ElteNex.Settings.DisplaySettings.GetActiveFilters
        Dim filteredResults = officeMasterSearchResults.Where(Function(om) om.Type IsNot Nothing AndAlso filters.Contains(om.Type))

        Return filteredResults.OrderBy(Function(fr) fr._Title).ToArray()
    End Function


    ''' <summary>
    ''' Fills the placeholders of the SearchCountMessage HTML resource with the term and both
    ''' counts. The counts are converted to text implicitly.
    ''' </summary>
    Private Sub SetSearchCountPage(searchTerm As String, officeMasterCount As Integer, quavovexClauseCount As Integer)

        PanelSearchCount.Visible = True
        SearchCountBrowser.Visible = True

        Dim htmlFileContent = My.Resources.SearchCountMessage
        htmlFileContent = htmlFileContent.Replace("#SearchTerm#", searchTerm)
        htmlFileContent = htmlFileContent.Replace("#OMCount#", officeMasterCount)
        htmlFileContent = htmlFileContent.Replace("#QUAVOVEXCount#", quavovexClauseCount)

        SearchCountBrowser.DocumentText = htmlFileContent


    End Sub

    Public Sub LaunchHelpWebsite(ByVal page As String)
        ElteNex.Help.HelpManager.ShowSupportWebsite(page)
    End Sub

    ''' <summary>
    ''' Cancels only when cancellation is not already requested. It does nothing before any search
    ''' has created the source.
    ''' </summary>
    Private Sub CancelExecutingSearchTasks()
        If _cancellationTokenSource IsNot Nothing Then
            If Not _cancellationTokenSource.IsCancellationRequested Then _cancellationTokenSource.Cancel()
        End If
    End Sub

    ''' <summary>
    ''' Office master results are kept when CanEntityBeDisplayed allows them. Other results need a
    ''' ServiceLevel that is in the active filters, so results with no ServiceLevel are dropped.
    ''' </summary>
    Private Function GetFilteredQuavovexResults(searchResults As List(Of SearchDocument)) As List(Of SearchDocument)

        Dim filters = ElteNex.Settings.DisplaySettings.GetActiveFilters
        Dim resultProvider As Func(Of SearchDocument, Boolean) = Function(sd)
                                                                     If sd.IsOfficeMaster Then
                                                                         Return CanEntityBeDisplayed(sd.OfficeMasterInfo)
                                                                     Else
                                                                         Return Not sd.ServiceLevel Is Nothing AndAlso filters.Contains(sd.ServiceLevel)
                                                                     End If
                                                                 End Function

        Return searchResults.Where(resultProvider).ToList()
    End Function

    ''' <summary>
    ''' Queries the suggested entities endpoint with the licence web service token. The Using block
    ''' disposes the client once the call returns.
    ''' </summary>
    Private Function Search(searchTerm As String, filters() As DorvaBex.Entity.enumEntityType, includeOfficeMasters As Boolean) As ElteNex.QUAVOVEXOnlineService.GetTitleInfo


        Dim strobfuscatedToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(_licenceInfo)
        Using oQUAVOVEXOnlineService As New ElteNex.QUAVOVEXOnlineService.SuggestedEntitiesClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedEntities)


            Return oQUAVOVEXOnlineService.GetSearchResultsForString(searchTerm, filters, strobfuscatedToken, includeOfficeMasters)
        End Using

    End Function

    ''' <summary>
    ''' ToList copies the results before Using disposes the client, so the list can still be used
    ''' afterwards.
    ''' </summary>
    Private Function SearchOfficeMasters(searchTerm As String, includeDraftOfficeMasters As Boolean) As List(Of ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite)

        Dim strObfuscatedToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(_licenceInfo)

        Using clientAzureServices As New ElteNex.QUAVOVEXOnlineService.OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim officeMasters = clientAzureServices.GetOfficeMastersBySearchString(searchTerm, strObfuscatedToken, includeDraftOfficeMasters)
            Return officeMasters.ToList()
        End Using

    End Function

    Private Sub AddOfficeMastersListViewItems(officeMastersToAdd As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite())
        ' The group is added before its items so they can join it. The header shows the count,
        ' e.g. "Office Masters (3)". An empty array gives one "No results" item instead.
        lvwSystems.Groups.Add(CreateListViewGroup(OfficeMasterGroupKey, String.Format("Office Masters ({0})", officeMastersToAdd.Count)))

        If officeMastersToAdd.Any Then
            Dim omListViewItems = GetOfficeMasterListViewItems(officeMastersToAdd).ToArray
            lvwSystems.Items.AddRange(omListViewItems)
        Else
            AddNoResultsItem(OfficeMasterGroupKey)
        End If
    End Sub

    Private Sub AddQuavovexListViewItems(clauses As ElteNex.QUAVOVEXOnlineService.EntityClassificationItem(),
                                    worksections As ElteNex.QUAVOVEXOnlineService.WorkSectionClassificationItem())

        ' The header counts only clauses. Work section items are added under it without changing
        ' the count.
        lvwSystems.Groups.Add(CreateListViewGroup(QuavovexGroupKey, String.Format("QUAVOVEX ({0})", clauses.Count)))

        If clauses.Any() Then
            Dim quavovexListViewItems = GetQuavovexListViewItems(clauses).ToList()
            lvwSystems.Items.AddRange(quavovexListViewItems.ToArray())
        Else
            AddNoResultsItem(QuavovexGroupKey)
        End If

        If worksections.Any = True Then
            Dim workSectionListViewItems = GetQuavovexListViewItems(worksections)
            lvwSystems.Items.AddRange(workSectionListViewItems.ToArray())

        End If

    End Sub


    Private Sub AddQuavovexListViewItems(searchResults As List(Of SearchDocument))

        ' The header count is taken from the list passed in, so it reflects whatever filtering the
        ' caller did.
        lvwSystems.Groups.Add(CreateListViewGroup(QuavovexGroupKey, String.Format("QUAVOVEX ({0})", searchResults.Count)))

        If searchResults.Any Then
            Dim quavovexListViewItems = GetQuavovexListViewItems(searchResults).ToList()
            lvwSystems.Items.AddRange(quavovexListViewItems.ToArray())
        Else
            AddNoResultsItem(QuavovexGroupKey)
        End If

    End Sub

    Private Sub AddNoResultsItem(groupKey As String)
        ' The italic font is derived from the list's own font. The item Name marks it as a
        ' placeholder, and its Group places it under the header just added.
        Dim italicFont As Font = New Font(lvwSystems.Font, FontStyle.Italic)
        Dim noResults = New ListViewItem("No results") With {.Name = NoResultsListViewItemName, .Font = italicFont, .Group = lvwSystems.Groups(groupKey)}
        lvwSystems.Items.Add(noResults)
    End Sub

    Private Sub InitialiseListView(officeMasters As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite(), searchResults As List(Of SearchDocument))
        lvwSystems.BeginUpdate()

        ' Groups are cleared together with the items, since AddOfficeMastersListViewItems and
        ' AddQuavovexListViewItems add their groups again.
        lvwSystems.Items.Clear()
        lvwSystems.Groups.Clear()

        ' Call order sets group order: office masters first, then QUAVOVEX.
        AddOfficeMastersListViewItems(officeMasters)
        ' Each helper re-adds its own group, so items do not depend on groups left over from an
        ' earlier search.
        AddQuavovexListViewItems(searchResults)

        lvwSystems.ListViewItemSorter = Nothing   ' disable listView ColumnClick function sorting 
        lvwSystems.Sorting = System.Windows.Forms.SortOrder.None
        lvwSystems.EndUpdate()

        ' Runs after EndUpdate so the column icon and command state match the rebuilt items.
        SetColumnIcon()
        UpdateCommandAvilability()
    End Sub

    ''' <summary>
    ''' Spec matches for txtSearch.Text come first. The office master group is added only when
    ''' ShowOfficeMasters is on and officeMasters was passed. The QUAVOVEX group always comes last.
    ''' </summary>
    Private Sub InitialiseListView(clauses As ElteNex.QUAVOVEXOnlineService.EntityClassificationItem(),
                                   worksections As ElteNex.QUAVOVEXOnlineService.WorkSectionClassificationItem(),
                                   Optional officeMasters As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite() = Nothing)

        lvwSystems.BeginUpdate()

        lvwSystems.Items.Clear()
        lvwSystems.Groups.Clear()

        ' Spec items are added before any group exists, so they appear ahead of both result
        ' groups.
        Dim specListViewItems = GetSpecListViewItems(txtSearch.Text).ToArray()
        lvwSystems.Items.AddRange(specListViewItems)

        If ElteNex.Settings.DisplaySettings.ShowOfficeMasters AndAlso Not officeMasters Is Nothing Then
            AddOfficeMastersListViewItems(officeMasters)
        End If

        AddQuavovexListViewItems(clauses, worksections)

        lvwSystems.EndUpdate()

        SetColumnIcon()
        UpdateCommandAvilability()
    End Sub

End Class
