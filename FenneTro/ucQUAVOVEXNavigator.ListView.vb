' Turns the navigator's search results into rows of the lvwSystems list view and handles that
' list's events. Specification entities, search documents, classification items, work sections and
' office masters each have a builder that writes the same column layout: title, tags, type text,
' classification, clause number, last modified, and a source value in the last column. Each row is
' put in a group looked up by key, and its tag is a QUAVOVEXNavigatorNodeTag that selection and
' drag events read back later. Rows outside the licence's service level are grayed or dropped. The
' source value later drives SetColumnIcon, and ClearSearch switches the control back to the tree
' view.
Imports System.ServiceModel
Imports DevComponents.AdvTree
Imports Node = DevComponents.AdvTree.Node
Imports System.Threading
Imports FenneTro.SearchService
Imports ApplicationInsights
Imports DevComponents.DotNetBar.Controls
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports SyvoNo

Partial Public Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Needs to run after the builders have filled the list, because it reads the source text they
    ''' wrote ("This job", QuavovexGroupKey or "OM") and then blanks it. Rows with only the title
    ''' column are skipped.
    ''' </summary>
    Private Sub SetColumnIcon()
        Dim objGeneral As New ElteNex.Util.GeneralUtils
        For Each obj As ListViewItem In lvwSystems.Items
            If obj.SubItems.Count > 1 Then
                ' For QUAVOVEX and office-master rows, subitem 6 holds the source key. Any value
                ' other than "OM" gets the resources icon. The text is cleared afterwards so only
                ' the icon shows in that column.
                If obj.SubItems(ImageColumnIndex).Text.Equals("OM") Then
                    ' IndexOfKey gives -1 when the image list has no "OM" key, and that value is
                    ' passed on unchanged.
                    objGeneral.SetLVSubImages(lvwSystems, obj.Index, ImageColumnIndex, lvwSystems.SmallImageList.Images.IndexOfKey("OM"), True)
                    obj.SubItems(ImageColumnIndex).Text = ""
                Else
                    objGeneral.SetLVSubImages(lvwSystems, obj.Index, ImageColumnIndex, lvwSystems.SmallImageList.Images.IndexOfKey("quavovex-resources"), True)
                    obj.SubItems(ImageColumnIndex).Text = ""
                End If
            End If
        Next
    End Sub

#Region "QUAVOVEX Resource Methods"

    Private Function CreateListViewGroup(key As String, title As String) As ListViewGroup
        Return New ListViewGroup(key, title)
    End Function

    ''' <summary>
    ''' Builds the "In job" rows from the open specification. It adds that group itself, so it is
    ''' the only builder here that does not rely on the group already existing. With no
    ''' specification loaded it returns an empty list and adds no group.
    ''' </summary>
    Private Function GetSpecListViewItems(searchTerm As String) As List(Of ListViewItem)
        Dim lviItems As New List(Of ListViewItem)
        If _specification Is Nothing Then Return lviItems
        ' Matching is by case-sensitive prefix on the title, full clause title or CAWS notation.
        Dim lItems = (From ent In _specification.GetAllEntities() Where ent.Title.StartsWith(searchTerm) OrElse ent.ClauseTitleFull.StartsWith(searchTerm) OrElse ent.CAWSNotation.StartsWith(searchTerm) Select ent).ToArray
        ' The header shows the match count, so three matching entities give "In job (3)" and none
        ' gives "In job (0)".
        lvwSystems.Groups.Add(CreateListViewGroup(InJobGroupKey, $"In job ({lItems.Count})"))
        If lItems.Any Then
            For Each entJob In lItems
                Dim navTagJob = QUAVOVEXNavigatorNodeTag.CreateSpecClauseTag(entJob)
                Dim lviNodeJob As New ListViewItem(entJob.ClauseTitleFull) With {.Name = entJob.ClauseTitleFull, .Tag = navTagJob}
                lviNodeJob.SubItems.Add("-")
                Dim strImageKey = GetImageKey(entJob.Type)
                Dim strType = GetTypeFriendlyText(entJob.Type)
                lviNodeJob.ImageKey = strImageKey
                lviNodeJob.SubItems.Add(strType)
                ' Notation must split into at least three parts on underscores, or the index below
                ' throws. For example "A_B_C_D" is shown as "A-B-C".
                Dim arrNotationParts = entJob.Notation.Split("_"c)
                lviNodeJob.SubItems.Add($"{arrNotationParts(0)}-{arrNotationParts(1)}-{arrNotationParts(2)}")
                lviNodeJob.SubItems.Add(entJob.CAWSNotationShort)

                If entJob.LastModifiedDate.HasValue Then
                    lviNodeJob.SubItems.Add(entJob.LastModifiedDate.GetValueOrDefault().ToString)
                Else
                    lviNodeJob.SubItems.Add("-")
                End If

                ' "This job" in the source column later gets the resources icon from
                ' SetColumnIcon, because only "OM" gets the other icon.
                lviNodeJob.SubItems.Add("This job")


                lviNodeJob = SetServiceLevel(navTagJob.ServiceLevel, lviNodeJob)

                ' Only the tooltip marks the current clause here. lvwSystems_SelectedIndexChanged
                ' is what actually refuses to select it.
                If entJob.EntityID = m_ClauseToDisable.GetValueOrDefault Then
                    lviNodeJob.ToolTipText = "This is the current clause. You can only cross-reference to other clauses."
                End If

                lviNodeJob.Group = lvwSystems.Groups(InJobGroupKey)

                lviItems.Add(lviNodeJob)
            Next
        Else
            ' The group header stays even with no matches, and the returned list is empty.
            AddNoResultsItem(InJobGroupKey)
        End If
        Return lviItems
    End Function

    ''' <summary>
    ''' Returns the same item it was given, changed in place. It appends to ImageKey, so callers
    ''' must set ImageKey first. For example an unlicensed "system" row becomes gray with image key
    ''' "system-hidden".
    ''' </summary>
    Private Function SetServiceLevel(serviceLevel As Integer, listViewItem As ListViewItem) As ListViewItem
        If Not NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, serviceLevel, True) Then
            listViewItem.ForeColor = Drawing.Color.Gray
            listViewItem.ImageKey += "-hidden"
        End If
        Return listViewItem
    End Function

    ''' <summary>
    ''' Preliminary maps to "PM-CS" and ProjectManagement to "PM-CC". Any unlisted type falls back
    ''' to "clause".
    ''' </summary>
    Private Function GetImageKey(type As DorvaBex.Entity.enumEntityType) As String
        Select Case type
            Case DorvaBex.Entity.enumEntityType.cawsSystem
                Return "system"
            Case DorvaBex.Entity.enumEntityType.cawsPerformance
                Return "performance"
            Case DorvaBex.Entity.enumEntityType.cawsProduct
                Return "product"
            Case DorvaBex.Entity.enumEntityType.cawsCustomMade
                Return "customMade"
            Case DorvaBex.Entity.enumEntityType.cawsExecution
                Return "execution"
            Case DorvaBex.Entity.enumEntityType.cawsCompletion
                Return "completion"
            Case DorvaBex.Entity.enumEntityType.cawsFM
                Return "fm"
            Case DorvaBex.Entity.enumEntityType.Preliminary
                Return "PM-CS"
            Case DorvaBex.Entity.enumEntityType.ProjectManagement
                Return "PM-CC"
            Case Else
                Return "clause"
        End Select
    End Function

    ''' <summary>
    ''' ProjectManagement is not listed here, so it shows "-" even though GetImageKey gives it its
    ''' own icon.
    ''' </summary>
    Private Function GetTypeFriendlyText(type As DorvaBex.Entity.enumEntityType) As String
        Select Case type
            Case DorvaBex.Entity.enumEntityType.cawsSystem
                Return "System outline"
            Case DorvaBex.Entity.enumEntityType.cawsPerformance
                Return "System performance"
            Case DorvaBex.Entity.enumEntityType.cawsProduct
                Return "Manufacturer product"
            Case DorvaBex.Entity.enumEntityType.cawsCustomMade
                Return "Custom made product"
            Case DorvaBex.Entity.enumEntityType.cawsExecution
                Return "Execution"
            Case DorvaBex.Entity.enumEntityType.cawsCompletion
                Return "System completion"
            Case DorvaBex.Entity.enumEntityType.cawsFM
                Return "System facility management"
            Case DorvaBex.Entity.enumEntityType.Preliminary
                Return "Preliminary"
            Case Else
                Return "-"
        End Select
    End Function

    ''' <summary>
    ''' Search results have no tag or last-modified data, so those columns get "-". The source
    ''' column gets QuavovexGroupKey, which SetColumnIcon turns into the resources icon.
    ''' </summary>
    Private Function GetQuavovexListViewItems(documents As List(Of SearchDocument)) As List(Of ListViewItem)
        Dim lviItems As New List(Of ListViewItem)
        For Each doc As SearchDocument In documents
            Dim strTitle = doc.Title
            Dim lviNode As New ListViewItem(strTitle) With {.Name = strTitle, .ImageKey = GetImageKey(doc.ClauseType), .Tag = QUAVOVEXNavigatorNodeTag.CreateClauseTagForSearchResult(doc)}
            lviNode.SubItems.Add("-")
            lviNode.SubItems.Add(GetTypeFriendlyText(doc.ClauseType))
            lviNode.SubItems.Add(doc.Classification)
            lviNode.SubItems.Add(doc.ClauseNumber)
            lviNode.SubItems.Add("-") 'Last modified
            lviNode.SubItems.Add(QuavovexGroupKey)

            lviNode = SetServiceLevel(CInt(doc.ServiceLevel), lviNode)

            lviNode.Group = lvwSystems.Groups(QuavovexGroupKey)

            lviItems.Add(lviNode)
        Next
        Return lviItems
    End Function

    ''' <summary>
    ''' item.Type must have a value, since Value is read without a check. Rows rejected by
    ''' ShowResource are left out completely, so the service level is only applied to rows that will
    ''' be shown.
    ''' </summary>
    Private Function GetQuavovexListViewItems(classificationItems() As EntityClassificationItem) As List(Of ListViewItem)
        Dim lviItems As New List(Of ListViewItem)
        For Each item As EntityClassificationItem In classificationItems
            Dim strTitle = item.Title
            Dim navTag = QUAVOVEXNavigatorNodeTag.CreateEntityTagForEntityClassificationItem(item)
            Dim lviNode As New ListViewItem(strTitle) With {.Name = strTitle, .Tag = navTag, .ImageKey = GetImageKey(item.Type.Value)}
            lviNode.SubItems.Add("-")
            Dim strType = GetTypeFriendlyText(item.Type.Value)
            lviNode.SubItems.Add(strType)
            lviNode.SubItems.Add(item.Group & "-" & item.SubGroup & "-" & item.WorkSection)
            lviNode.SubItems.Add(item.ClauseNumber)

            If item.LastModified.HasValue Then
                lviNode.SubItems.Add(item.LastModified.GetValueOrDefault.ToString)
            Else
                lviNode.SubItems.Add("-")
            End If

            lviNode.SubItems.Add(QuavovexGroupKey)
            If ShowResource(navTag) Then
                lviNode = SetServiceLevel(navTag.ServiceLevel, lviNode)
                lviNode.Group = lvwSystems.Groups(QuavovexGroupKey)
                lviItems.Add(lviNode)
            End If
        Next
        Return lviItems
    End Function

    ''' <summary>
    ''' Work sections always get the "project-management" image and the type text "Preliminary". The
    ''' clause number and last-modified columns have no data and get "-".
    ''' </summary>
    Private Function GetQuavovexListViewItems(classificationItems As WorkSectionClassificationItem()) As List(Of ListViewItem)
        Dim lviItems As New List(Of ListViewItem)
        For Each item As WorkSectionClassificationItem In classificationItems
            Dim strTitle = item.Title
            Dim navTag = QUAVOVEXNavigatorNodeTag.CreateWorkSectionTagForWorkSectionClassificationItem(item)
            Dim lviNode As New ListViewItem(strTitle) With {.Name = strTitle, .Tag = navTag, .ImageKey = "project-management"}
            lviNode.SubItems.Add("-")
            lviNode.SubItems.Add("Preliminary")
            lviNode.SubItems.Add(item.Group & "-" & item.SubGroup & "-" & item.WorkSection)
            lviNode.SubItems.Add("-")
            lviNode.SubItems.Add("-")
            lviNode.SubItems.Add(QuavovexGroupKey)
            lviNode.Group = lvwSystems.Groups(QuavovexGroupKey)
            lviNode = SetServiceLevel(navTag.ServiceLevel, lviNode)
            lviItems.Add(lviNode)
        Next
        Return lviItems
    End Function

    ''' <summary>
    ''' Every office master becomes a system-style entity tag flagged as an office master. Its image
    ''' key is built in up to three steps: type plus "-OMd", then "-OM" when published, then
    ''' "-update" when it needs validating. For example a published product that needs validating
    ''' ends as "product-OM-update".
    ''' </summary>
    Private Function GetOfficeMasterListViewItems(officeMasters() As OfficeMasterInfoLite) As List(Of ListViewItem)
        Dim lviItems As New List(Of ListViewItem)
        For Each omItem As OfficeMasterInfoLite In officeMasters
            Dim omInfoLite As New OMCacheItem(omItem)
            Dim classificationItem = GetEntityClassificationItemFromOfficeMasterItem(omInfoLite)
            classificationItem.IsOfficeMaster = True

            Dim strTitle = omItem._Title
            Dim navTag = QUAVOVEXNavigatorNodeTag.CreateEntityTagForEntityClassificationItem(classificationItem)
            ' The key is taken before the quick tags are added to the title, so Name stays the
            ' plain title while the visible text includes the quick tags.
            Dim strKey = strTitle
            ' The office master's own bitwise service level replaces whatever the classification
            ' item put in the tag.
            navTag.ServiceLevel = omItem._ServiceLevelBitwise

            If Not omItem._QuickTags Is Nothing Then strTitle += " " & omItem._QuickTags

            Dim lviNode As New ListViewItem(strTitle) With {.Name = strKey}
            Dim strType As String
            Select Case omItem._Entity_Type
                'OMd stands for draft OMs
                Case DorvaBex.Entity.enumEntityType.cawsSystem
                    lviNode.ImageKey = "system-OMd"
                    strType = "System outline"
                Case DorvaBex.Entity.enumEntityType.cawsPerformance
                    lviNode.ImageKey = "performance-OMd"
                    strType = "System performance"
                Case DorvaBex.Entity.enumEntityType.cawsCompletion
                    lviNode.ImageKey = "completion-OMd"
                    strType = "System completion"
                Case DorvaBex.Entity.enumEntityType.Preliminary
                    lviNode.ImageKey = "PM-CC-OMd"
                    strType = "Project Management"
                Case DorvaBex.Entity.enumEntityType.cawsProduct
                    lviNode.ImageKey = "product-OMd"
                    strType = "Manufacturer product"
                Case DorvaBex.Entity.enumEntityType.ClauseOrBlank
                    lviNode.ImageKey = "clause-OMd"
                    strType = "-"
                Case DorvaBex.Entity.enumEntityType.cawsFM
                    lviNode.ImageKey = "fm-OMd"
                    strType = "Facilities management"
                Case DorvaBex.Entity.enumEntityType.cawsCustomMade
                    lviNode.ImageKey = "customMade-OMd"
                    strType = "Custom made product"
                Case DorvaBex.Entity.enumEntityType.cawsExecution
                    lviNode.ImageKey = "execution-OMd"
                    strType = "Execution"
                Case Else
                    lviNode.ImageKey = "clause-OMd"
                    strType = "-"
            End Select

            ' The published and draft flags on the tag are what lvwSystems_ItemDrag checks before
            ' it lets an office master be dragged.
            navTag.IsOfficeMaster = True
            'Show OM for published OM's instead of OM-d
            If omItem._IsDraft = False Then
                lviNode.ImageKey = lviNode.ImageKey.Replace("OMd", "OM")
                navTag.IsPublishedOfficeMaster = True
            Else
                navTag.IsPublishedOfficeMaster = False
            End If

            'Show an "update" icon for all OMs that need validating
            If omItem._NeedsValidate Then
                lviNode.ImageKey += "-update"
            End If

            lviNode.Tag = navTag

            Dim strTags = "-"
            ' Tags are grouped by ID and only the first text of each ID is kept. For example two
            ' IDs with texts "A" and "B" give " A; B;", with a leading space.
            Dim tlQuickTagList = omItem._Tags.GroupBy(Function(qti) qti._Tag_ID)
            If tlQuickTagList.Any Then
                strTags = tlQuickTagList.Aggregate(String.Empty, Function(current, tagInfo) current & " " & tagInfo.FirstOrDefault()._Tag & ";")
            End If

            lviNode.SubItems.Add(strTags)
            lviNode.SubItems.Add(strType)
            lviNode.SubItems.Add(omItem._Classification)
            lviNode.SubItems.Add(omItem._Clause_Number)
            lviNode.SubItems.Add(omItem._LastModifiedDate.ToString)
            ' "OM" in the source column is what makes SetColumnIcon choose the office-master icon.
            lviNode.SubItems.Add("OM")
            ' SubItems(5) is the last-modified column.
            lviNode.SubItems(5).ForeColor = Drawing.Color.White

            'Hide resource based on max entity type to show
            If (Settings.DisplaySettings.EntityTypeEnumToBitwise(omItem._Entity_Type) And Settings.DisplaySettings.GetEntityTypeBitwise) <> 0 Then
                'Service level - Hide resources that the user has no access to.
                If Not NorleZo.ServiceLevelUtil.HasServiceLevel(_licenceInfo.TechnicalContent, navTag.ServiceLevel, True) Then
                    ' In CAWSBrowser mode unlicensed office masters are dropped. In other modes
                    ' they stay but are grayed, and unlike SetServiceLevel no "-hidden" image is
                    ' set.
                    If _browserMode = enumMode.CAWSBrowser Then
                        Continue For
                    Else
                        lviNode.ForeColor = Drawing.Color.Gray
                    End If
                End If

                lviNode.Group = lvwSystems.Groups(OfficeMasterGroupKey)
                lviItems.Add(lviNode)
            End If
        Next
        Return lviItems
    End Function

#End Region

    ''' <summary>
    ''' Normal and CAWSBrowser modes reset fully to the tree. ClausePicker only empties the text and
    ''' the list, keeps the list showing and cancels nothing.
    ''' </summary>
    Private Sub txtSearch_ButtonCustom2Click(sender As Object, e As EventArgs) Handles txtSearch.ButtonCustom2Click
        Select Case _browserMode
            Case enumMode.Normal, enumMode.CAWSBrowser
                ClearSearch()
            Case enumMode.ClausePicker
                lblLoading.Visible = False
                txtSearch.Text = String.Empty
                txtSearch.ButtonCustom.Visible = True
                txtSearch.ButtonCustom2.Visible = False
                lvwSystems.Items.Clear()
        End Select
        UpdateCommandAvilability()
    End Sub

    ''' <summary>
    ''' Returns the control to tree view mode. The token source is only cancelled here, not replaced
    ''' or disposed.
    ''' </summary>
    Private Sub ClearSearch()

        txtSearch.Text = String.Empty
        biClearSearch.Enabled = False
        'Clear search clicked, show navigator and clear the searchbar and cancel any ongoing searches
        tvQUAVOVEX.Visible = True
        lvwSystems.Visible = False
        txtSearch.ButtonCustom.Visible = True
        txtSearch.ButtonCustom2.Visible = False
        lblLoading.Visible = False
        lvwSystems.Items.Clear()
        _currentNavigationMode = QUAVOVEXNavigatorModes.TreeView
        If Not _cancellationTokenSource Is Nothing Then
            _cancellationTokenSource.Cancel()
        End If
        PanelSearchCount.Visible = False


    End Sub


    ''' <summary>
    ''' Command availability is refreshed before the checks below, so it reflects the raw selection.
    ''' Any count other than one, zero or several, raises NoItemSelected.
    ''' </summary>
    Private Sub lvwSystems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwSystems.SelectedIndexChanged
        UpdateCommandAvilability()
        If lvwSystems.SelectedItems.Count = 1 Then

            If lvwSystems.SelectedItems.Item(0).Name = NoResultsListViewItemName Then
                ' Clearing Selected makes the list raise this event again with nothing selected,
                ' so the placeholder ends with NoItemSelected rather than ItemSelected.
                lvwSystems.SelectedItems.Item(0).Focused = False
                lvwSystems.SelectedItems.Item(0).Selected = False
                Return
            End If

            ' Tag.ClauseId is read late-bound, so any tag type that has ClauseId passes. The
            ' current clause is deselected the same way as the placeholder.
            If (Not lvwSystems.SelectedItems(0).Tag Is Nothing AndAlso CType(lvwSystems.SelectedItems(0).Tag.ClauseId, Guid) = m_ClauseToDisable.GetValueOrDefault) Then

                lvwSystems.SelectedItems(0).Selected = False
                Return
            End If

            RaiseEvent ItemSelected(Me, lvwSystems.SelectedItems.Item(0).Tag)
        Else
            RaiseEvent NoItemSelected(Me)
        End If
    End Sub

    Private Sub lvwSystems_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lvwSystems.ItemDrag
        ' Nothing can be dragged out of the list in ClausePicker mode.
        If _browserMode <> enumMode.ClausePicker Then
            If lvwSystems.SelectedItems.Count = 1 Then
                Dim objTag = CType(lvwSystems.SelectedItems(0).Tag, QUAVOVEXNavigatorNodeTag)
                If Not objTag Is Nothing AndAlso HasServiceLevelToAddNode(objTag) Then
                    ' System rows drag as a copy, but an office master only does so once it is
                    ' published.
                    If objTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System Then
                        If objTag.IsOfficeMaster Then
                            If objTag.IsPublishedOfficeMaster Then lvwSystems.DoDragDrop(objTag, DragDropEffects.Copy)
                        Else : lvwSystems.DoDragDrop(objTag, DragDropEffects.Copy)
                        End If
                    ElseIf objTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection AndAlso objTag.WorkSectionIsEditable Then
                        lvwSystems.DoDragDrop(objTag, DragDropEffects.Copy)
                    ElseIf objTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Clause Then
                        'Check that the current clause belongs to a system and not just in the global clause db.
                        Dim CawsWs As New CawsServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
                        Dim objParentSystems As Boolean
                        Dim NBSID As Guid
                        Try
                            If objTag.IsOfficeMaster Then
                                NBSID = CawsWs.GetNBSIDFromNotation(objTag.ClauseGuidanceID)
                            Else
                                NBSID = objTag.ClauseID
                            End If
                            objParentSystems = CawsWs.HasParentSystems(NBSID)
                        Finally
                            ' A faulted WCF channel is aborted rather than closed, because Close
                            ' on a faulted channel throws. Errors from the calls themselves are
                            ' not caught and leave the handler.
                            If CawsWs.State = CommunicationState.Faulted Then CawsWs.Abort() Else CawsWs.Close()
                        End Try
                        If objParentSystems Then
                            If objTag.IsOfficeMaster Then
                                If objTag.IsPublishedOfficeMaster Then
                                    lvwSystems.DoDragDrop(objTag, DragDropEffects.Copy)
                                End If
                            Else
                                lvwSystems.DoDragDrop(objTag, DragDropEffects.Copy)
                            End If
                        Else
                            ' A clause with no parent system still starts a drag, but with no
                            ' allowed effect, so no drop target can accept it.
                            lvwSystems.DoDragDrop(objTag, DragDropEffects.None)
                        End If
                    End If
                End If
            ElseIf lvwSystems.SelectedItems.Count > 1 Then
                'If more than one item used on lvwsystems send as multiselect
                'Create empty QUAVOVEXNavigator objects
                Dim aObjTags(lvwSystems.SelectedItems.Count) As QUAVOVEXNavigatorNodeTag
                Dim iTagIndex As Integer = 0

                For Each item As ListViewItem In lvwSystems.SelectedItems
                    Dim objTag = CType(item.Tag, QUAVOVEXNavigatorNodeTag)
                    If Not objTag Is Nothing AndAlso objTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System Then
                        aObjTags(iTagIndex) = objTag
                    ElseIf objTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection AndAlso objTag.WorkSectionIsEditable Then
                        aObjTags(iTagIndex) = objTag
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Whenever navigator node tags, single or as an array, are dragged over the list, dropping is
    ''' switched off so the list never takes its own items back.
    ''' </summary>
    Private Sub lvwSystems_DragEnter(sender As Object, e As DragEventArgs) Handles lvwSystems.DragEnter
        If Not e.Data Is Nothing Then
            If e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag)) OrElse _
                    e.Data.GetDataPresent(GetType(QUAVOVEXNavigatorNodeTag())) Then
                lvwSystems.AllowDrop = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the list or giving feedback during any drag also turns dropping off, so AllowDrop
    ''' never stays on after a drag.
    ''' </summary>
    Private Sub lvwSystems_DragLeave(sender As Object, e As EventArgs) Handles lvwSystems.DragLeave
        lvwSystems.AllowDrop = False
    End Sub

    Private Sub lvwSystems_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles lvwSystems.GiveFeedback
        lvwSystems.AllowDrop = False
    End Sub

    ''' <summary>
    ''' The order flips on each click whatever column was sorted before: Ascending becomes
    ''' Descending and anything else becomes Ascending. On the first click there is no sorter yet,
    ''' so the enum default SortOrder.None is passed.
    ''' </summary>
    Private Sub lvwSystems_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvwSystems.ColumnClick
        Dim strSortOrder As SortOrder
        'Determine whether the column is the same as the last column clicked.
        If Not lvwSystems.ListViewItemSorter Is Nothing Then
            If CType(lvwSystems.ListViewItemSorter, ListViewComparer).SortOrder = SortOrder.Ascending Then
                strSortOrder = SortOrder.Descending
            Else
                strSortOrder = SortOrder.Ascending
            End If
        End If

        'Create a ListView ColumnSorter and pass it to the ListView object.
        lvwSystems.ListViewItemSorter = New ListViewComparer(e.Column, strSortOrder)
        'Call the sort method to manually sort.
        lvwSystems.Sort()
    End Sub

    ''' <summary>
    ''' KeyData has to equal Enter exactly, so Enter with Shift or Ctrl held does not start a
    ''' search.
    ''' </summary>
    Public Sub Search_Enter(sender As Object, args As PreviewKeyDownEventArgs) Handles txtSearch.PreviewKeyDown
        If args.KeyData = Keys.Enter Then
            Search()
        End If
    End Sub

    ''' <summary>
    ''' Each allowed browser type is mapped to its classification flag, and the method returns True
    ''' on the first flag whose bits are all set in objBitMask. For example a mask holding the
    ''' Product flag passes when cawsProduct is allowed. An empty allowed list returns False.
    ''' </summary>
    Private Function IsCorrectClauseType(ByVal objBitMask As Integer) As Boolean
        For Each objType As DorvaBex.Entity.enumEntityType In m_objCawsBrowserClauseType
            Dim nType As Integer
            Select Case objType
                Case DorvaBex.Entity.enumEntityType.cawsSystem
                    nType = ElteNex.Enums.ClauseTypesWithinClassificationItem.SystemOutline
                Case DorvaBex.Entity.enumEntityType.cawsPerformance
                    nType = ElteNex.Enums.ClauseTypesWithinClassificationItem.SystemPerformance
                Case DorvaBex.Entity.enumEntityType.cawsProduct
                    nType = ElteNex.Enums.ClauseTypesWithinClassificationItem.Product
                Case DorvaBex.Entity.enumEntityType.cawsCustomMade
                    nType = ElteNex.Enums.ClauseTypesWithinClassificationItem.Fabrication
                Case DorvaBex.Entity.enumEntityType.cawsExecution
                    nType = ElteNex.Enums.ClauseTypesWithinClassificationItem.Execution
                Case DorvaBex.Entity.enumEntityType.cawsCompletion
                    nType = ElteNex.Enums.ClauseTypesWithinClassificationItem.SystemCompletion
                Case DorvaBex.Entity.enumEntityType.cawsFM
                    nType = ElteNex.Enums.ClauseTypesWithinClassificationItem.FacilitiesManagement
                Case DorvaBex.Entity.enumEntityType.Preliminary
                    nType = ElteNex.Enums.ClauseTypesWithinClassificationItem.Prelim
            End Select
            If (objBitMask And nType) = nType Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The message box is modal, so LostConnection handlers run only after the user dismisses it.
    ''' </summary>
    Private Sub LostConnectionFailSafe()
        Cursor.Current = Cursors.Default
        tvQUAVOVEX.Cursor = Cursors.Default
        MessageBox.Show(
                "It was not possible to display the QUAVOVEX resources due to Internet connection problems.",
                Application.ProductName,
                MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation)
        RaiseEvent LostConnection()
    End Sub

    ''' <summary>
    ''' Tree nodes with the same title are searched in turn from the last match until one whose
    ''' image key contains "OM" is found. With no such node nothing changes.
    ''' </summary>
    Public Sub OfficeMasterNodeSetStatus(objEntity As DorvaBex.Entity, bIsPublished As Boolean)
        Dim OMNode As Node = Nothing
        OMNode = tvQUAVOVEX.FindNodeByText(objEntity.Title)
        While OMNode IsNot Nothing AndAlso OMNode.ImageKey.Contains("OM") = False
            OMNode = tvQUAVOVEX.FindNodeByText(objEntity.Title, OMNode, True)
        End While
        If OMNode IsNot Nothing Then
            'Change the node image from the draft one to the published one
            If bIsPublished Then
                ' Publishing turns a "-OMd" key into "-OM", matching the keys
                ' GetOfficeMasterListViewItems gives published office masters. The tag is updated
                ' late-bound to keep the drag rules in step.
                OMNode.ImageKey = OMNode.ImageKey.Replace("OMd", "OM")
                OMNode.Tag.IsPublishedOfficeMaster = True
            Else
                OMNode.ImageKey = OMNode.ImageKey.Replace("OM", "OMd")
                OMNode.Tag.IsPublishedOfficeMaster = False
            End If
        End If
    End Sub

End Class
