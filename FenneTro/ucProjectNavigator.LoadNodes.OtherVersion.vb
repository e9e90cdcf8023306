' Builds the project navigator tree in tvSpec from the user specification, one level per call.
' LoadRootNodes clears the tree and adds the outline node, the visible groups and a Schedules
' root. LoadChildNodes fills one parent node from its LocalNodeTag: groups and prelims give
' subgroups, subgroups give worksections, worksections give systems, and systems give a fixed set
' of heading nodes holding clause nodes. Icons are image keys built from a base name plus suffixes
' such as "-update", "-hidden", "-OM" and "-scheduled". ElementStyleNoAccess marks items the
' licence cannot view, checked through HasServiceLevelToView, and passes down from a system node
' to its headings and clauses.
Imports DevComponents.AdvTree
Imports DorvaBex.ClassificationItem
Imports ElteNex
Imports System.Drawing
Imports DevComponents.DotNetBar
Imports ElteNex.UI.Tag
Imports DorvaBex.ScheduleCollection
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar.SuperGrid
Imports System.Linq
Imports ElteNex.UI
Imports DorvaBex
Imports LorneRen
Imports ElteNex.DocumentProperties
Imports DorvaBex.ClassificationTreeCollection
Imports NorleZo


Partial Public Class ucProjectNavigator
    Inherits UserControl
    Implements IEditorToolbar


#Region " Private Methods "

    ''' <summary>
    ''' Rebuilds the whole top level of the tree from scratch, so any expanded child nodes are
    ''' discarded and must be loaded again through LoadChildNodes.
    ''' </summary>
    Private Sub LoadRootNodes(Optional ByVal bRefresh As Boolean = False)
        Dim lstTopLevelNodes As New List(Of Node)
        Dim objGroupNode As Node
        Dim objScheduleRootNode As Node = Nothing

        'Start busy indicator.
        tvSpec.Cursor = Cursors.WaitCursor

        'Reset content.
        tvSpec.Nodes.Clear()

        ' The outline node is added first and unconditionally, so it is present even when no group
        ' qualifies.
        objGroupNode = New Node("Outline specification", ElementStyleNormal)
        objGroupNode.Name = "Scope"
        objGroupNode.Tag = LocalNodeTag.CreateTag(LocalNodeTag.LocalNodeTypes.Scope)
        objGroupNode.ImageKey = "outline"
        tvSpec.Nodes.Add(objGroupNode)

        ' Read once per rebuild; when the user lacks the notification permission, group nodes
        ' never get the "-update" suffix even if actions are outstanding.
        Dim bHideNotifications As Boolean = Not ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(True)

        ' A group is shown if it is not excluded and has systems, or, failing that, if it is an
        ' editable worksection whose GetEditableWorksections check passes, so an excluded group
        ' can still appear through the second branch.
        For Each objGroup As DorvaBex.ClassificationItem In m_objUserSpecification.GetGroups()
            Dim objLocalTag As LocalNodeTag = LocalNodeTag.CreateGroupTag(objGroup)

            'Load the root nodes for the groups.
            If Not objGroup.Excluded AndAlso objGroup.HasSystems() Then
                objGroupNode = New Node($"{objGroup.CAWSNotation} {objGroup.Title}", ElementStyleNormal)
                objGroupNode.Name = objGroup.Notation
                objGroupNode.Tag = objLocalTag
                Dim strImageKey As String = "folder"

                ' For example a group with outstanding validate actions and permission to see
                ' notifications gets "folder-update" instead of "folder".
                If Not bHideNotifications AndAlso objLocalTag.ValidateActionsOutstanding Then
                    strImageKey &= "-update"
                End If

                objGroupNode.ImageKey = strImageKey
                ' Showing the expander before any children exist lets the node be expanded so its
                ' children can be filled in later by LoadChildNodes.
                objGroupNode.ExpandVisibility = eNodeExpandVisibility.Visible
                tvSpec.Nodes.Add(objGroupNode)
            ElseIf (objGroup.IsEditableWorksection() AndAlso objGroup.GetEditableWorksections()) Then
                objGroupNode = New Node($"{objGroup.CAWSNotation} {objGroup.Title}", ElementStyleNormal)
                objGroupNode.Name = objGroup.Notation
                objGroupNode.Tag = objLocalTag

                Dim strImageKey As String = ""
                If objGroup.IsPrelim Then
                    strImageKey = "project-management"
                Else
                    strImageKey = "folder"
                End If
                If Not bHideNotifications AndAlso objLocalTag.ValidateActionsOutstanding Then
                    strImageKey &= "-update"
                End If

                objGroupNode.ImageKey = strImageKey
                objGroupNode.ExpandVisibility = eNodeExpandVisibility.Visible
                tvSpec.Nodes.Add(objGroupNode)
            End If
        Next

        'Add schedules to root nodes.
        Dim arrSchedules As Schedule() = m_objUserSpecification.GetSchedules

        'See if any valid schedule entities not excluded.
        If arrSchedules.Any Then
            ' Set when any schedule added below has outstanding actions; it decides the icon of
            ' the Schedules root once all schedules are processed.
            Dim bScheduleOutstandingUpdate As Boolean = False
            For Each objSchedule As Schedule In arrSchedules
                ' Excluded schedules, and schedules whose links are all excluded, add nothing, and
                ' the Schedules root is created only when the first qualifying schedule is found,
                ' so no empty root ever appears.
                If Not objSchedule.IsExcluded Then

                    If objSchedule.GetScheduleLinks.Any(Function(ent) Not ent.IsExcluded) Then
                        If objScheduleRootNode Is Nothing Then
                            objScheduleRootNode = New Node("Schedules", ElementStyleNormal)
                            objScheduleRootNode.Name = "Schedule"
                            objScheduleRootNode.Tag = LocalNodeTag.CreateTag(LocalNodeTag.LocalNodeTypes.Schedule_Root)
                            objScheduleRootNode.ImageKey = "schedule"
                            tvSpec.Nodes.Add(objScheduleRootNode)

                        End If

                        ' The non-excluded check above ran before this sync, so reading element 0
                        ' of the link list further down relies on the synced list still holding at
                        ' least one entry.
                        objSchedule.SyncScheduleLinks()

                        Dim objLocalTag As LocalNodeTag = LocalNodeTag.CreateScheduleTag(objSchedule)

                        objGroupNode = New Node(objSchedule.Title, ElementStyleNormal)
                        objGroupNode.Name = objSchedule.Title
                        objGroupNode.Tag = objLocalTag
                        ' The schedule's service level is taken from the total service level of
                        ' the entity behind its first link, whether or not that particular link is
                        ' excluded.
                        objLocalTag.ServiceLevel = objSchedule.GetScheduleLinks()(0).EntityLink.GetTotalServiceLevel()
                        Dim strImageKey As String

                        ' Only system and technical data schedules get an image key here; the
                        ' "-update" suffix depends only on the tag, not on the notification
                        ' permission used for groups.
                        Select Case objSchedule.GetScheduleInstanceType
                            Case Schedule.ScheduleTypes.SystemScehdule
                                ' work out the appr ImageKey
                                If objLocalTag.ValidateActionsOutstanding Then
                                    bScheduleOutstandingUpdate = True
                                    objGroupNode.ImageKey = "clause-scheduled-update"
                                Else
                                    objGroupNode.ImageKey = "clause-scheduled"
                                End If

                            Case Schedule.ScheduleTypes.TechnicalDataSchedule
                                ' work out the appr ImageKey
                                If objLocalTag.ValidateActionsOutstanding Then
                                    bScheduleOutstandingUpdate = True
                                    objGroupNode.ImageKey = "systemOutline-scheduled-update"
                                Else
                                    objGroupNode.ImageKey = "systemOutline-scheduled"
                                End If

                        End Select
                        ' A failure while checking the service level is logged and the node is
                        ' still added with its normal style and icon.
                        Try
                            ' only add schedule to navigator if user running at equal or higher service level than that of the schedule
                            If Not ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objSchedule.GetScheduleLinks()(0).EntityLink.GetTotalServiceLevel(), True) Then
                                ' Turns the scheduled icon into its hidden form, for example
                                ' "clause-scheduled-update" becomes "clause-hidden-update" and
                                ' "systemOutline-scheduled" becomes "systemOutline-hidden".
                                objGroupNode.ImageKey = objGroupNode.ImageKey.Replace("scheduled", "hidden")
                                objGroupNode.Style = ElementStyleNoAccess
                            End If
                        Catch ex As Exception
                            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
                        End Try


                        objScheduleRootNode.Nodes.Add(objGroupNode)
                    End If
                End If

            Next

            ' With an outstanding update the root key becomes "schedule-update"; otherwise
            ' removing "-update" leaves the freshly created "schedule" unchanged.
            If objScheduleRootNode IsNot Nothing Then
                If bScheduleOutstandingUpdate Then
                    objScheduleRootNode.ImageKey &= "-update"
                Else
                    objScheduleRootNode.ImageKey = objScheduleRootNode.ImageKey.Replace("-update", "")
                End If

            End If


        End If

        ' Runs after every rebuild, after the schedule links have been synced above.
        Me.m_objUserSpecification.SaveListManager.SaveStructure()

        'Stop busy indicator.
        tvSpec.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Replaces the children of the given node according to its tag type; a node without a
    ''' LocalNodeTag is left untouched, and tag types with no case below end up with no children.
    ''' </summary>
    Private Sub LoadChildNodes(ByVal objParentNode As Node)
        Dim objNodeTag As LocalNodeTag = TryCast(objParentNode.Tag, LocalNodeTag)

        If objNodeTag IsNot Nothing Then
            'Process child nodes for all nodes that aren't systems or schedule items.
            Dim lstNewNodes As New List(Of Node)
            Dim objNewNode As Node

            'Start busy indicator.
            tvSpec.Cursor = Cursors.WaitCursor

            'Reset content.
            objParentNode.Nodes.Clear()

            Dim bHideNotifications As Boolean = Not ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(True)
            'Add child nodes for parent.
            Select Case objNodeTag.NodeType
                ' Group and prelim nodes load their child classification items as subgroups, using
                ' the same visibility rule as the root groups.
                Case LocalNodeTag.LocalNodeTypes.Group, LocalNodeTag.LocalNodeTypes.Prelims

                    For Each objSubGroup As DorvaBex.ClassificationItem In objNodeTag.GroupClassificationItem.GetChildClassificationItems(True)
                        Dim objLocalTag As LocalNodeTag = LocalNodeTag.CreateSubGroupTag(objNodeTag, objSubGroup)
                        objNewNode = New Node($"{objLocalTag.SubGroup} {objLocalTag.SubGroupName}", ElementStyleNormal)
                        objNewNode.Name = objSubGroup.Notation
                        objNewNode.Tag = objLocalTag
                        objNewNode.ExpandVisibility = eNodeExpandVisibility.Visible

                        Dim strImageKey As String = "folder"
                        If Not bHideNotifications AndAlso objLocalTag.ValidateActionsOutstanding Then
                            strImageKey &= "-update"
                        End If

                        objNewNode.ImageKey = strImageKey

                        ' The node is fully built before this test, so items that fail it are
                        ' simply dropped and never reach the tree.
                        If Not objSubGroup.Excluded AndAlso objSubGroup.HasSystems() Then
                            lstNewNodes.Add(objNewNode)
                        ElseIf (objSubGroup.IsEditableWorksection() AndAlso objSubGroup.GetEditableWorksections()) Then
                            lstNewNodes.Add(objNewNode)
                        End If
                    Next
                Case LocalNodeTag.LocalNodeTypes.SubGroup

                    For Each objWorkSection In objNodeTag.SubGroupClassificationItem.GetChildClassificationItems(True)
                        Dim objLocalTag As LocalNodeTag = LocalNodeTag.CreateWorkSectionTag(objNodeTag, objWorkSection)
                        Dim elementStyle As ElementStyle = ElementStyleNormal
                        ' VB's And does not short-circuit, so the service level check runs for
                        ' every worksection, but only editable worksections are drawn with the
                        ' no-access style.
                        If (objWorkSection.IsEditableWorksection And Not HasServiceLevelToView(objLocalTag)) Then
                            elementStyle = ElementStyleNoAccess
                        End If
                        objNewNode = New Node($"{objLocalTag.WorkSection} {objLocalTag.WorkSectionName}", elementStyle)
                        objNewNode.Name = objWorkSection.Notation
                        objNewNode.Tag = objLocalTag

                        Dim strImageKey As String = ""
                        ' Editable worksections are leaves with a hidden expander, keyed "PM-CS"
                        ' for schedule-type items and "PM-CC" otherwise, for example
                        ' "PM-CS-update"; other worksections are expandable folders.
                        If objWorkSection.IsEditableWorksection Then
                            If objWorkSection.Type = DorvaBex.ClassificationItem.ClassificationItemType.Schedule Then
                                strImageKey = "PM-CS"
                            Else
                                strImageKey = "PM-CC"
                            End If
                            objNewNode.ExpandVisibility = eNodeExpandVisibility.Hidden
                        Else
                            strImageKey = "folder"
                            objNewNode.ExpandVisibility = eNodeExpandVisibility.Visible
                        End If

                        If Not bHideNotifications AndAlso objLocalTag.ValidateActionsOutstanding Then
                            strImageKey &= "-update"
                        End If

                        objNewNode.ImageKey = strImageKey

                        If Not objWorkSection.Excluded AndAlso objWorkSection.HasSystems() Then
                            lstNewNodes.Add(objNewNode)
                        ElseIf (objWorkSection.IsEditableWorksection() AndAlso objWorkSection.GetEditableWorksections()) Then
                            lstNewNodes.Add(objNewNode)
                        End If
                    Next
                Case LocalNodeTag.LocalNodeTypes.WorkSection

                    ' Every system returned by GetSystems(True) is added; no exclusion test is
                    ' applied at this level.
                    For Each objChildEntity In objNodeTag.WorkSectionClassificationItem.GetSystems(True)
                        Dim strT1 As String = $"{objChildEntity.ClauseTitleFull}"
                        Dim strT2 As String = $"({objChildEntity.CAWSNotation})"
                        Dim objLocalTag As LocalNodeTag = LocalNodeTag.CreateSystemEntityTag(objNodeTag, objChildEntity)
                        Dim strImageKey As String = "system"
                        Dim elementStyle As ElementStyle = ElementStyleNormal

                        ' The key is assembled as "system", then "-hidden" if the licence cannot
                        ' view it, then "-update", giving for example "system-hidden-update".
                        If Not HasServiceLevelToView(objLocalTag) Then
                            elementStyle = ElementStyleNoAccess
                            strImageKey &= "-hidden"
                            If Not bHideNotifications AndAlso objLocalTag.ValidateActionsOutstanding Then
                                strImageKey &= "-update"
                            End If
                        Else
                            If Not bHideNotifications AndAlso objLocalTag.ValidateActionsOutstanding Then
                                strImageKey &= "-update"
                            End If
                        End If

                        objNewNode = New Node(strT1, elementStyle)
                        objNewNode.Name = objChildEntity.EntityID.ToString
                        objNewNode.Tag = objLocalTag
                        objNewNode.ImageKey = strImageKey

                        ' Systems with an office master id get "system-OM" in place of "system",
                        ' so "system-hidden-update" becomes "system-OM-hidden-update".
                        If objChildEntity.OfficeMasterID IsNot Nothing Then
                            objNewNode.ImageKey = objNewNode.ImageKey.Replace("system", "system-OM")
                        End If

                        objNewNode.ExpandVisibility = eNodeExpandVisibility.Visible

                        ' The bracketed notation goes in a second cell named "CAWS", shown beside
                        ' the clause title.
                        Dim c2 As New Cell(strT2, elementStyle)
                        c2.Name = "CAWS"
                        objNewNode.Cells.Add(c2)

                        lstNewNodes.Add(objNewNode)
                    Next

                Case LocalNodeTag.LocalNodeTypes.System
                    ' Non-excluded child entities of the system, sorted by classification
                    ' notation, then by suffix length with a missing suffix counting as zero, then
                    ' by suffix text; suffixes "2" and "10" sort as "2" before "10" because the
                    ' length is compared first. The cast assumes the tag's clause is a
                    ' SystemEntity.
                    Dim arrSorted As Entity() = CType(objNodeTag.Clause, SystemEntity).
                    GetAllChildEntities.Where(Function(e) Not e.IsExcluded) _
                     .Select(Function(e) e).
                     OrderBy(Function(f) f.PrimaryClassificationItem.Notation).
                     ThenBy(Function(f) If(f.DisplaySuffix Is Nothing, 0, f.DisplaySuffix.Length)).ThenBy(Function(f) f.DisplaySuffix).ToArray

                    ' One heading node is made per entry of m_strHeadings, and each is matched by
                    ' value against positions 0 to 6, so two equal headings would both take the
                    ' first matching case.
                    For Each strHeading As String In m_strHeadings
                        Dim objLocalTag As LocalNodeTag = LocalNodeTag.CreateHeadingTag(objNodeTag, strHeading)
                        objNewNode = New Node($"{strHeading}", ElementStyleNormal)
                        objNewNode.Name = strHeading
                        objNewNode.Tag = objLocalTag

                        Dim arrChildentities As Entity() = Nothing
                        Select Case strHeading
                            ' The first heading stands for the system outline itself and gets no
                            ' clause children; it takes the clause's total service level and
                            ' becomes a schedule link node when any link is not excluded.
                            Case m_strHeadings(0)
                                'Add schedule, if any.
                                objNewNode.ImageKey = "systemOutline"
                                objLocalTag.ServiceLevel = objLocalTag.Clause.GetTotalServiceLevel()

                                'Add schedule link node if exists.

                                Dim scls As ScheduleLinkInfo() = objLocalTag.Clause.GetScheduleLinks
                                If scls.Where(Function(s) Not s.IsExcluded).Any Then
                                    objLocalTag.NodeType = LocalNodeTag.LocalNodeTypes.ClauseScheduleLink
                                    objNewNode.ImageKey = "systemOutline-scheduled"
                                    For Each sc As ScheduleLinkInfo In scls
                                        ' The chosen schedule is the first link where neither the
                                        ' link info nor its schedule is excluded; if every
                                        ' non-excluded link points to an excluded schedule, the
                                        ' tag's Schedule is not set by this loop.
                                        If Not (sc.IsExcluded OrElse sc.ScheduleLink.IsExcluded) Then
                                            objLocalTag.Schedule = sc.ScheduleLink
                                            Exit For
                                        End If
                                    Next

                                End If

                            Case m_strHeadings(1)
                                'Add performance information.
                                arrChildentities = arrSorted.Where(Function(c) TypeOf c Is SystemPerformanceEntity).ToArray

                                objNewNode.ImageKey = "performance"

                            Case m_strHeadings(2)
                                'Add manufactured products.
                                arrChildentities = arrSorted.Where(Function(c) TypeOf c Is ManufacturerProductEntity).ToArray

                                objNewNode.ImageKey = "product"

                            Case m_strHeadings(3)
                                'Add fabrications.
                                arrChildentities = arrSorted.Where(Function(c) TypeOf c Is FabricationEntity).ToArray

                                objNewNode.ImageKey = "CustomMade"

                            Case m_strHeadings(4)
                                'Add execution information.
                                arrChildentities = arrSorted.Where(Function(c) TypeOf c Is ExecutionEntity).ToArray

                                objNewNode.ImageKey = "execution"

                            Case m_strHeadings(5)
                                'Add completion information.
                                arrChildentities = arrSorted.Where(Function(c) TypeOf c Is SystemCompletionEntity).ToArray

                                objNewNode.ImageKey = "completion"

                            Case m_strHeadings(6)
                                'Add FM information.
                                arrChildentities = arrSorted.Where(Function(c) TypeOf c Is FacilitiesManagementEntity).ToArray

                                objNewNode.ImageKey = "fm"

                        End Select

                        ' No access on the system node passes to every heading, for example
                        ' "performance" becomes "performance-hidden".
                        If (objParentNode.Style Is ElementStyleNoAccess) Then
                            objNewNode.Style = ElementStyleNoAccess
                            objNewNode.ImageKey &= "-hidden"
                        End If

                        ' Null only for the first heading, which therefore never gets clause
                        ' children.
                        If arrChildentities IsNot Nothing Then
                            ' Children are re-sorted within the heading by their own CAWS
                            ' notation, with the same suffix length then suffix text tie-breaks as
                            ' above.
                            Dim arrSortedChildren As Entity() = arrChildentities.OrderBy(Function(e) e.CAWSNotation).ThenBy(Function(f) If(f.DisplaySuffix Is Nothing, 0, f.DisplaySuffix.Length)).ThenBy(Function(e) e.DisplaySuffix).ToArray()

                            For Each objChildSectionEnt In arrSortedChildren
                                Dim strT1 As String = objChildSectionEnt.ClauseTitleFull
                                Dim elementStyle As ElementStyle = ElementStyleNormal
                                Dim objNodeType As LocalNodeTag
                                Dim schedlinks As ScheduleLinkInfo() = objChildSectionEnt.GetScheduleLinks

                                ' A clause becomes a schedule link node only when it has at least
                                ' one non-excluded schedule link; a null or fully excluded link
                                ' array gives a plain clause tag.
                                If schedlinks Is Nothing Then
                                    objNodeType = LocalNodeTag.CreateClauseTag(objNodeTag, objChildSectionEnt)
                                Else
                                    If schedlinks.Where(Function(s) Not s.IsExcluded).Any Then
                                        objNodeType = LocalNodeTag.CreateClauseScheduleLinkTag(objNodeTag, objChildSectionEnt)
                                    Else
                                        objNodeType = LocalNodeTag.CreateClauseTag(objNodeTag, objChildSectionEnt)

                                    End If

                                End If

                                ' The "clause" value is replaced at once: the child's key is
                                ' derived from its heading's key with "-hidden" removed, so a
                                ' clause under "product-hidden" starts from "product".
                                Dim strImageKey As String = "clause"
                                strImageKey = objNewNode.ImageKey.Replace("-hidden", "")

                                ' Keys then grow in a fixed order: "-OM" for office master
                                ' clauses, "-hidden" under a no-access parent, and "-scheduled"
                                ' only when the clause is not hidden, giving for example
                                ' "product-OM-scheduled" or "product-OM-hidden".
                                If (objChildSectionEnt.OfficeMasterID IsNot Nothing) Then
                                    strImageKey &= "-OM"
                                Else
                                    strImageKey = strImageKey.Replace("-OM", "")
                                End If

                                If objParentNode.Style.Equals(ElementStyleNoAccess) Then
                                    elementStyle = ElementStyleNoAccess
                                    strImageKey &= "-hidden"
                                End If

                                Dim objChildClauseNode As New Node(strT1, elementStyle)
                                objChildClauseNode.Name = objChildSectionEnt.EntityID.ToString

                                ' Both branches assign the same tag; the schedule link test here
                                ' only decides whether "-scheduled" is appended.
                                If schedlinks IsNot Nothing AndAlso schedlinks.Where(Function(s1) Not s1.IsExcluded).Any Then
                                    objChildClauseNode.Tag = objNodeType
                                    If elementStyle IsNot ElementStyleNoAccess Then
                                        strImageKey &= "-scheduled"
                                    End If
                                Else
                                    objChildClauseNode.Tag = objNodeType
                                End If

                                objChildClauseNode.ImageKey = strImageKey

                                objNewNode.Nodes.Add(objChildClauseNode)
                            Next

                        End If
                        ' The outline heading is always kept, while the other headings are added
                        ' only when they received at least one clause, so empty headings never
                        ' show.
                        If strHeading = m_strHeadings(0) OrElse objNewNode.Nodes.Count > 0 Then

                            lstNewNodes.Add(objNewNode)
                        End If
                    Next

            End Select

            'Add new nodes.
            objParentNode.Nodes.AddRange(lstNewNodes.ToArray)

            tvSpec.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' False when there is no licence information or the licence is in read-only mode; otherwise it
    ''' compares the licence's technical content level with the tag's ServiceLevel. The And does not
    ''' short-circuit, so HasServiceLevel is still called in read-only mode.
    ''' </summary>
    Private Function HasServiceLevelToView(objItemTag As LocalNodeTag) As Boolean
        If m_objLicenceInfo IsNot Nothing Then
            Return Not m_objLicenceInfo.ReadOnlyMode And ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objItemTag.ServiceLevel, True)
        Else
            Return False
        End If
    End Function

#End Region

End Class
