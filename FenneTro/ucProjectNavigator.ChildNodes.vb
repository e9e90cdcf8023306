' Builds the child nodes of a tree node from the LocalNodeTag stored on it, one level of the
' project hierarchy at a time. Group or Prelims nodes yield sub-group folders, sub-groups yield
' worksections, worksections yield systems with a CAWS cell, and a system yields fixed heading
' nodes that hold its clauses grouped by entity type. Each new node's tag is built from the parent
' tag, so the same method can later fill that node in turn. Image keys start from a base key and
' gain suffixes such as "-update", "-hidden", "-OM" and "-scheduled". The no-access style comes
' from HasServiceLevelToView and passes from a system down to its headings and clauses.
Imports DorvaBex.XmlSerializer
Imports QUAVOVEX.Logging
Imports System.Security.Permissions


Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports ElteNex
Imports ElteNex.Interfaces
Imports ElteNex.UI
Imports ElteNex.Interfaces.Projects

Imports DorvaBex
Imports QUAVOVEXSpecificationMisc
Imports LorneRen

Imports QUAVOVEX.MultiPlayerManager
Imports QUAVOVEX.QUAVOVEXSearch.SearchControl
Imports QUAVOVEX.QUAVOVEXSearch
Imports NorleZo

Partial Public Class ucProjectNavigator
    Implements ElteNex.UI.IEditorToolbar


#Region " Project Navigation "
    Private Sub LoadChildNodes(objParentNode As Node)
        Dim objTag As LocalNodeTag = TryCast(objParentNode.Tag, LocalNodeTag)

        ' Nodes without a LocalNodeTag return before the Clear below, so any existing children
        ' stay in place.
        If objTag Is Nothing Then
            Return
        End If

        ' New nodes are gathered here and attached in one AddRange at the end, rather than one at
        ' a time as they are built.
        Dim children As New List(Of Node)

        tvSpec.Cursor = Cursors.WaitCursor

        ' Existing children are removed first, so loading the same node again replaces its
        ' children instead of adding duplicates.
        objParentNode.Nodes.Clear()

        ' This is a negated flag: True means the user may not see notifications, so update icons
        ' are held back. It is computed once and used for every child.
        Dim UserHasNoNotificationPermissions As Boolean = (Not ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(True))

        Select Case objTag.NodeType
            ' Prelims and Group tags take the same path and both read the group classification
            ' item.
            Case LocalNodeTag.LocalNodeTypes.Prelims, LocalNodeTag.LocalNodeTypes.Group
                For Each objClassItem As ClassificationItem In objTag.GroupClassificationItem.GetChildClassificationItems(True)

                    Dim objSubGroupNode As Node
                    Dim objSubGroupTag As LocalNodeTag = LocalNodeTag.CreateSubGroupTag(objTag, objClassItem)
                    objSubGroupNode = New Node(String.Format("{0} {1}", objSubGroupTag.SubGroup, objSubGroupTag.SubGroupName), ElementStyleNormal)
                    objSubGroupNode.Name = objClassItem.Notation
                    objSubGroupNode.Tag = objSubGroupTag

                    ' The expand arrow is shown although no grandchildren are built here, so the
                    ' sub-group still looks expandable.
                    objSubGroupNode.ExpandVisibility = eNodeExpandVisibility.Visible

                    Dim strImageKey As String = "folder"
                    ' For example, "folder" becomes "folder-update" when the user may see
                    ' notifications and the sub-group tag reports outstanding validate actions.
                    If Not UserHasNoNotificationPermissions AndAlso objSubGroupTag.ValidateActionsOutstanding Then
                        strImageKey &= "-update"
                    End If

                    objSubGroupNode.ImageKey = strImageKey

                    ' A sub-group is kept only if it is not excluded and has systems, or if it is
                    ' an editable worksection whose GetEditableWorksections returns True. Other
                    ' nodes are built and then dropped.
                    If Not objClassItem.Excluded AndAlso objClassItem.HasSystems Then
                        children.Add(objSubGroupNode)
                    Else
                        'Add any editable worksections
                        If objClassItem.IsEditableWorksection AndAlso objClassItem.GetEditableWorksections Then
                            children.Add(objSubGroupNode)
                        End If
                    End If
                Next

            Case LocalNodeTag.LocalNodeTypes.SubGroup
                For Each objClassItem As ClassificationItem In objTag.SubGroupClassificationItem.GetChildClassificationItems(True)

                    Dim objSectionTag As LocalNodeTag = LocalNodeTag.CreateWorkSectionTag(objTag, objClassItem)


                    Dim objServiceLevelStyle As ElementStyle = ElementStyleNormal
                    ' And does not short-circuit, so HasServiceLevelToView runs for every item.
                    ' Only editable worksections without the needed service level get the
                    ' no-access style.
                    If objClassItem.IsEditableWorksection And Not HasServiceLevelToView(objSectionTag) Then
                        objServiceLevelStyle = ElementStyleNoAccess
                    End If

                    Dim objSectionNode As Node = New Node(String.Format("{0} {1}", objSectionTag.WorkSection, objSectionTag.WorkSectionName), objServiceLevelStyle)
                    objSectionNode.Name = objClassItem.Notation
                    objSectionNode.Tag = objSectionTag

                    Dim strImageKey As String = ""
                    ' Editable worksections are leaves with the expand arrow hidden. They use
                    ' "PM-CS" for the Preliminaries type and "PM-CC" for all others, while other
                    ' items are expandable folders.
                    If objClassItem.IsEditableWorksection Then
                        'MakeEditable
                        If objClassItem.Type = ClassificationItem.ClassificationItemType.Preliminaries Then
                            strImageKey = "PM-CS"
                        Else
                            strImageKey = "PM-CC"
                        End If
                        objSectionNode.ExpandVisibility = eNodeExpandVisibility.Hidden
                    Else
                        strImageKey = "folder"
                        objSectionNode.ExpandVisibility = eNodeExpandVisibility.Visible
                    End If

                    'Set the validate icon
                    AppendValidateIcon(UserHasNoNotificationPermissions, objSectionTag.ValidateActionsOutstanding, strImageKey)

                    objSectionNode.ImageKey = strImageKey

                    ' This is the same keep-or-drop rule as for sub-groups: included with systems,
                    ' or an editable worksection that reports editable worksections.
                    If objClassItem.Excluded = False AndAlso objClassItem.HasSystems Then
                        children.Add(objSectionNode)
                    Else
                        'Add any editable worksections
                        If objClassItem.IsEditableWorksection AndAlso objClassItem.GetEditableWorksections Then
                            children.Add(objSectionNode)
                        End If
                    End If

                Next

            Case LocalNodeTag.LocalNodeTypes.WorkSection
                ' Each system gets a node titled with its full clause title and a second cell
                ' named "CAWS" that shows its notation in brackets, e.g. "(X)" for notation X.
                For Each objSystemEntity As SystemEntity In objTag.WorkSectionClassificationItem.GetSystems(True)

                    Dim strTitle As String = String.Format("{0}", objSystemEntity.ClauseTitleFull())
                    Dim strCawsNotation As String = String.Format("({0})", objSystemEntity.CAWSNotation)


                    Dim objSysTag As LocalNodeTag = LocalNodeTag.CreateSystemEntityTag(objTag, objSystemEntity)

                    Dim strImageKey As String = "system"

                    Dim objServiceLevelStyle As ElementStyle = ElementStyleNormal
                    ' Without the service level the node is styled no-access and its key becomes
                    ' "system-hidden". Both branches then call AppendValidateIcon the same way.
                    If Not HasServiceLevelToView(objSysTag) Then
                        objServiceLevelStyle = ElementStyleNoAccess
                        strImageKey &= "-hidden"
                        AppendValidateIcon(UserHasNoNotificationPermissions, objSysTag.ValidateActionsOutstanding, strImageKey)
                    Else
                        AppendValidateIcon(UserHasNoNotificationPermissions, objSysTag.ValidateActionsOutstanding, strImageKey)
                    End If


                    Dim objSystemNode As Node = New Node(strTitle, objServiceLevelStyle)
                    ' System nodes are named by entity ID, whereas classification nodes above are
                    ' named by notation.
                    objSystemNode.Name = objSystemEntity.EntityID.ToString
                    objSystemNode.Tag = objSysTag
                    objSystemNode.ImageKey = strImageKey

                    ' Replace puts the office-master marker straight after "system", e.g.
                    ' "system-hidden" becomes "system-OM-hidden".
                    If objSystemEntity.OfficeMasterID IsNot Nothing Then
                        objSystemNode.ImageKey = objSystemNode.ImageKey.Replace("system", "system-OM")
                    End If

                    objSystemNode.ExpandVisibility = eNodeExpandVisibility.Visible

                    Dim objCawsCell As New Cell(strCawsNotation, objServiceLevelStyle)
                    objCawsCell.Name = "CAWS"
                    objSystemNode.Cells.Add(objCawsCell)

                    children.Add(objSystemNode)

                Next

            Case LocalNodeTag.LocalNodeTypes.System

                ' For a System tag, Clause holds the system entity whose children are listed under
                ' the headings.
                Dim objSystem As SystemEntity = objTag.Clause

                ' Non-excluded child entities are sorted by primary classification notation, then
                ' by suffix length with a missing suffix counted as 0, then by suffix text. For
                ' example, suffixes A, B and AA sort as A, B, AA. Each heading sorts its own
                ' subset again below.
                Dim clauses = objSystem.GetAllChildEntities.Where(Function(e As Entity) As Boolean
                                                                      Return Not e.IsExcluded
                                                                  End Function).Select(Function(f As Entity) As Entity
                                                                                           Return f
                                                                                       End Function).OrderBy(Function(f As Entity) f.PrimaryClassificationItem.Notation).ThenBy(Function(f As Entity)
                                                                                                                                                                                    Return If(f.DisplaySuffix Is Nothing, 0, f.DisplaySuffix.Length)
                                                                                                                                                                                End Function).ThenBy(Function(f As Entity) f.DisplaySuffix).ToArray

                ' Headings are matched by text against m_strHeadings positions 0 to 6. The first
                ' matching Case wins, and a heading that matches none gets no clauses and no
                ' image.
                For Each strHeading As String In m_strHeadings
                    Dim objHeadingNode As Node
                    Dim objHeadingTag As LocalNodeTag = LocalNodeTag.CreateHeadingTag(objTag, strHeading)

                    objHeadingNode = New Node(String.Format("{0}", strHeading), ElementStyleNormal)
                    objHeadingNode.Name = strHeading
                    objHeadingNode.Tag = objHeadingTag

                    Dim objClauses As Entity() = Nothing

                    Select Case strHeading
                        Case m_strHeadings(0)
                            'This is the Prelims
                            objHeadingNode.ImageKey = "systemOutline"
                            ' The Prelims heading carries no clause list. Its tag's service level
                            ' is the clause's total service level.
                            objHeadingTag.ServiceLevel = objHeadingTag.Clause.GetTotalServiceLevel

                            'See if any of the schedule links on the clause have a corresponding entry on the clause
                            Dim objLinks As ScheduleLinkInfo() = objHeadingTag.Clause.GetScheduleLinks

                            ' Any non-excluded link turns the heading into a ClauseScheduleLink
                            ' node. Its Schedule becomes the first link where neither the link
                            ' info nor its ScheduleLink is excluded, and it stays unset if no such
                            ' link exists.
                            If objLinks.Any(Function(s As ScheduleLinkInfo) Not s.IsExcluded) Then
                                'Links are on the clause
                                objHeadingTag.NodeType = LocalNodeTag.LocalNodeTypes.ClauseScheduleLink
                                objHeadingNode.ImageKey = "systemOutline-scheduled"

                                For Each objLinkInfo As ScheduleLinkInfo In objLinks
                                    If objLinkInfo.IsExcluded = False AndAlso objLinkInfo.ScheduleLink.IsExcluded = False Then
                                        objHeadingTag.Schedule = objLinkInfo.ScheduleLink
                                        Exit For
                                    End If
                                Next
                            End If
                        Case m_strHeadings(1)
                            ' TypeOf also matches subclasses, so an entity that derives from more
                            ' than one of these types appears under each of them.
                            objClauses = clauses.Where(Function(c As Entity) TypeOf c Is SystemPerformanceEntity).ToArray()
                            objHeadingNode.ImageKey = "performance"
                        Case m_strHeadings(2)
                            objClauses = clauses.Where(Function(c As Entity) TypeOf c Is ManufacturerProductEntity).ToArray()
                            objHeadingNode.ImageKey = "product"
                        Case m_strHeadings(3)
                            objClauses = clauses.Where(Function(c As Entity) TypeOf c Is FabricationEntity).ToArray()
                            objHeadingNode.ImageKey = "CustomMade"
                        Case m_strHeadings(4)
                            objClauses = clauses.Where(Function(c As Entity) TypeOf c Is ExecutionEntity).ToArray()
                            objHeadingNode.ImageKey = "execution"
                        Case m_strHeadings(5)
                            objClauses = clauses.Where(Function(c As Entity) TypeOf c Is SystemCompletionEntity).ToArray()
                            objHeadingNode.ImageKey = "completion"
                        Case m_strHeadings(6)
                            objClauses = clauses.Where(Function(c As Entity) TypeOf c Is FacilitiesManagementEntity).ToArray()
                            objHeadingNode.ImageKey = "fm"
                    End Select


                    ' This compares object identity: headings under a no-access system inherit the
                    ' style, e.g. "performance" becomes "performance-hidden".
                    If objParentNode.Style Is ElementStyleNoAccess Then
                        objHeadingNode.Style = ElementStyleNoAccess
                        objHeadingNode.ImageKey &= "-hidden"
                    End If

                    If objClauses IsNot Nothing Then
                        ' Within a heading, clauses are ordered by CAWS notation, then by suffix
                        ' length, then by suffix text.
                        For Each objClause As Entity In objClauses.OrderBy(Function(e As Entity) e.CAWSNotation).ThenBy(Function(f As Entity) If(f.DisplaySuffix Is Nothing, 0, f.DisplaySuffix.Length)).ThenBy(Function(e As Entity) e.DisplaySuffix).ToArray

                            Dim strTitle As String = objClause.ClauseTitleFull()

                            Dim objLocalNode As LocalNodeTag
                            ' If GetScheduleLinks returns Nothing, ?. yields Nothing and If treats
                            ' it as False, so a plain clause tag is made. A plain clause tag is
                            ' built from the system entity, while a schedule-link tag is built
                            ' from the parent tag.
                            If objClause.GetScheduleLinks?.Any(Function(s As ScheduleLinkInfo) Not s.IsExcluded) Then
                                objLocalNode = LocalNodeTag.CreateClauseScheduleLinkTag(objTag, objClause)
                            Else
                                objLocalNode = LocalNodeTag.CreateClauseTag(objTag.Clause, objClause)
                            End If


                            Dim strImageKey As String = "clause"

                            'Set the style
                            strImageKey = objHeadingNode.ImageKey.Replace("-hidden", "")
                            If objClause.OfficeMasterID IsNot Nothing Then
                                strImageKey &= "-OM"
                            Else
                                strImageKey = strImageKey.Replace("-OM", "")
                            End If


                            Dim objServiceLevelStyle As ElementStyle = ElementStyleNormal
                            ' The no-access style follows the parent system node, and "-hidden"
                            ' comes after "-OM", e.g. "product-OM-hidden".
                            If objParentNode.Style.Equals(ElementStyleNoAccess) Then
                                objServiceLevelStyle = ElementStyleNoAccess
                                strImageKey &= "-hidden"
                            End If

                            Dim objClauseNode As New Node(strTitle, objServiceLevelStyle)
                            objClauseNode.Name = objClause.EntityID.ToString

                            'Set the tag and image
                            If objClause.GetScheduleLinks?.Any(Function(s As ScheduleLinkInfo) Not s.IsExcluded) Then
                                objClauseNode.Tag = objLocalNode
                                ' Only accessible clauses gain "-scheduled", e.g.
                                ' "execution-OM-scheduled". Hidden clauses keep their "-hidden"
                                ' key. Both branches set the same tag.
                                If objServiceLevelStyle IsNot ElementStyleNoAccess Then
                                    strImageKey &= "-scheduled"
                                End If
                            Else
                                objClauseNode.Tag = objLocalNode
                            End If

                            objClauseNode.ImageKey = strImageKey


                            objHeadingNode.Nodes.Add(objClauseNode)
                        Next
                    End If
                    ' The Prelims heading is always added, while the other headings appear only if
                    ' they received at least one clause.
                    If strHeading = m_strHeadings(0) OrElse objHeadingNode.Nodes.Count > 0 Then
                        children.Add(objHeadingNode)
                    End If

                Next

        End Select

        objParentNode.Nodes.AddRange(children.ToArray)

        tvSpec.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Returns False when there is no licence info or the licence is in read-only mode. Otherwise
    ''' the result depends on ServiceLevelUtil.HasServiceLevel, given the licence's technical
    ''' content and the tag's service level. And is not short-circuited, so both sides are
    ''' evaluated.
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
