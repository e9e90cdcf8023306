' Shows one system entity as a lazily expanded tree diagram and keeps it in step with change
' notifications while the control is open. DisplayMapForSystem stores the specification and
' system, then RenderSystemMap builds the root diagram node, and BeforeExpand loads each level's
' children when a node is first opened. Alongside the visible diagram, m_objRootNode holds a
' hidden index tree whose nodes are named by entity ID and tagged with the diagram node they stand
' for. Because one entity can appear under several parents, the add, update and remove handlers
' use a recursive Find on that index to reach every copy at once.
Imports DorvaBex
Imports DevComponents.Tree
Imports QUAVOVEXSpecificationUtil
Imports ElteNex

Public Class ucSystemMap

    ''' <summary>
    ''' Specification of the shown system; notifications carrying a different one are ignored, and
    ''' it supplies the cache and the save dialog's reminder manager.
    ''' </summary>
    Private m_objSpec As Specification
    ''' <summary>
    ''' System at the diagram's root; its ID also decides whether added or removed entities concern
    ''' this map and whether SystemDeleted is raised.
    ''' </summary>
    Private m_objSystem As SystemEntity
    ''' <summary>
    ''' Root of the hidden index, created in New; each child index node mirrors one diagram node and
    ''' holds it in Tag.
    ''' </summary>
    Private m_objRootNode As DevComponents.AdvTree.Node
    ''' <summary>
    ''' Raised when a node is selected, with that entity's guidance ID and entity ID.
    ''' </summary>
    Public Event ShowGuidance(ByVal sender As Object, ByVal strGuidanceID As String, ByVal objEntity As Guid)
    ''' <summary>
    ''' First argument is the ID of the nearest system containing the double-clicked entity; for a
    ''' system node it is the node's own ID.
    ''' </summary>
    Public Event EntityDoubleClicked(ByVal objParentSystemID As Guid, ByVal objEntity As Entity)
    ''' <summary>
    ''' Raised when the shown system itself is removed, either directly or as a removed
    ''' classification child.
    ''' </summary>
    Public Event SystemDeleted(ByVal sender As Object, ByVal objSystem As SystemEntity)

    ''' <summary>
    ''' Must be called before notifications can be handled, since the handlers dereference the
    ''' stored spec and system.
    ''' </summary>
    Public Sub DisplayMapForSystem(ByVal objSystem As SystemEntity)
        m_objSpec = objSystem.ParentSpec
        m_objSystem = objSystem
        RenderSystemMap(objSystem)
    End Sub

#Region "Treemap"


    ''' <summary>
    ''' Nodes whose Tag is not an Entity raise nothing.
    ''' </summary>
    Private Sub tgxMap_AfterNodeSelect(ByVal sender As Object, ByVal e As TreeGXNodeEventArgs) Handles tgxMap.AfterNodeSelect
        Dim objEntity As Entity = TryCast(e.Node.Tag, Entity)
        If objEntity IsNot Nothing Then
            RaiseEvent ShowGuidance(Me, objEntity.GuidanceID, objEntity.EntityID)
        End If
    End Sub

    ''' <summary>
    ''' Clears only the linked nodes; loaded children stay, so re-expanding does not reload them.
    ''' </summary>
    Private Sub tgxMap_BeforeCollapse(ByVal sender As Object, ByVal e As TreeGXNodeCancelEventArgs) Handles tgxMap.BeforeCollapse
        If e.Node.HasLinkedNodes Then
            e.Node.LinkedNodes.Clear()
        End If
    End Sub

    Private Sub tgxMap_BeforeExpand(ByVal sender As Object, ByVal e As TreeGXNodeCancelEventArgs) Handles tgxMap.BeforeExpand
        ' Children are loaded once: a node that already has children (or links) is left as is.
        If (e.Node.Nodes.Count > 0) Or (e.Node.HasLinkedNodes) Then
            Exit Sub
        End If
        Dim objEntity As Entity = TryCast(e.Node.Tag, Entity)
        If objEntity Is Nothing Then
            Exit Sub
        End If
        tgxMap.BeginUpdate()
        ' Children are sorted by type, then title, so clauses of one kind are grouped
        ' alphabetically.
        For Each objChild As Entity In (From c In objEntity.GetChildEntities(False) Order By c.Type, c.Title Select c).ToArray()
            Dim objStyle As ElementStyle
            Select Case objChild.Type
                Case Entity.enumEntityType.SystemEntity
                    objStyle = ElementStyleSystem
                Case Entity.enumEntityType.PerformanceClause
                    objStyle = ElementStylePerformanceClause
                Case Entity.enumEntityType.ProductClause
                    objStyle = ElementStyleProductClause
                Case Entity.enumEntityType.CustomMade
                    objStyle = ElementStyleCustomMade
                Case Entity.enumEntityType.ExecutionClause
                    objStyle = ElementStyleExecutionClause
                Case Entity.enumEntityType.CompletionClause
                    objStyle = ElementStyleCompletionClause
                Case Entity.enumEntityType.FacilityManagementClause
                    objStyle = ElementStyleFMClause
                ' Types without a style are left out of the diagram and the index.
                Case Else
                    Continue For
            End Select
            Dim newNode As New Node
            newNode.Name = objChild.EntityID.ToString
            newNode.Style = objStyle
            newNode.Image = ilClauseTypes.Images(objChild.Type)
            newNode.Text = objChild.ClauseTitleFull
            newNode.Tag = objChild
            ' The expand arrow is shown only when the child has children of its own, so empty
            ' leaves never offer expansion.
            If objChild.GetChildEntities(False).Count > 0 Then
                newNode.ExpandVisibility = eNodeExpandVisibility.Visible
            Else
                newNode.ExpandVisibility = eNodeExpandVisibility.Hidden
            End If
            e.Node.Nodes.Add(newNode)

            ' Each new child gets an index entry under the index entry of the node being expanded.
            ' This lets later updates and removals find it wherever it appears.
            Dim objAdvTreeNodes As DevComponents.AdvTree.Node() = m_objRootNode.Nodes.Find(objEntity.EntityID.ToString(), True)
            If objAdvTreeNodes.Length > 0 Then
                For Each objParentNode As DevComponents.AdvTree.Node In objAdvTreeNodes
                    ' Only the index copy whose Tag is this exact diagram node gets the new entry;
                    ' other copies of the same entity are filled when their own diagram nodes are
                    ' expanded.
                    If objParentNode.Tag IsNot e.Node Then Continue For
                    Dim objAdvTreeNode As New DevComponents.AdvTree.Node
                    objAdvTreeNode.Name = objChild.EntityID.ToString()
                    objAdvTreeNode.Tag = newNode
                    objParentNode.Nodes.Add(objAdvTreeNode)
                Next
            End If


        Next
        ' If every child was skipped or none existed, the arrow is hidden so the node no longer
        ' looks expandable.
        If e.Node.Nodes.Count = 0 Then
            e.Node.ExpandVisibility = DevComponents.Tree.eNodeExpandVisibility.Hidden
        End If
        tgxMap.EndUpdate()
        ' Layout is recalculated after EndUpdate so the new children are positioned.
        tgxMap.RecalcLayout()
    End Sub

    ''' <summary>
    ''' A non-system entity is reported together with the nearest system above it; if no ancestor is
    ''' a system, nothing is raised.
    ''' </summary>
    Private Sub tgxMap_NodeDoubleClick(ByVal sender As Object, ByVal e As TreeGXNodeMouseEventArgs) Handles tgxMap.NodeDoubleClick
        Dim objEntity As Entity = TryCast(e.Node.Tag, Entity)
        If objEntity IsNot Nothing Then
            If (TypeOf objEntity Is SystemEntity) Then
                RaiseEvent EntityDoubleClicked(objEntity.EntityID, objEntity)
            Else
                Dim objTraverseNode As Node = e.Node.Parent
                Do Until objTraverseNode Is Nothing
                    Dim objEnt As Entity = TryCast(objTraverseNode.Tag, Entity)
                    If (objEnt IsNot Nothing) AndAlso (TypeOf objEnt Is SystemEntity) Then
                        RaiseEvent EntityDoubleClicked(objEnt.EntityID, objEntity)
                        Exit Sub
                    End If
                    objTraverseNode = objTraverseNode.Parent
                Loop
            End If
        End If
    End Sub
#End Region

#Region "Print and save"

    Private Sub buttonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The preview window opens at the map's own size and position.
        ppdPrintPreviewDialog.Bounds = tgxMap.Bounds
        ppdPrintPreviewDialog.ShowDialog()
    End Sub

    Private Sub pdPrintDocument_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdPrintDocument.PrintPage
        Dim ptTempCenter As New Point
        'center the control on the page
        ptTempCenter.X = CInt((e.PageBounds.Width - tgxMap.TreeSize.Width) / 2)
        ' Example: a page 850 wide with a tree 650 wide gives X = 100; a tree 1000 wide gives X =
        ' -75, and the map is then printed without any offset.
        ptTempCenter.Y = CInt((e.PageBounds.Height - tgxMap.TreeSize.Height) / 2)
        'only translate to center if it will fit without cropping
        If ptTempCenter.X > 0 And ptTempCenter.Y > 0 Then
            e.Graphics.TranslateTransform(ptTempCenter.X, ptTempCenter.Y, Drawing2D.MatrixOrder.Append)
        End If
        ' The page bounds are passed on, so a larger tree is cut off at the page edge.
        tgxMap.PaintTo(e.Graphics, False, e.PageBounds)
    End Sub

    ''' <summary>
    ''' Exports the whole tree at its full size as a PNG, whatever part is scrolled into view.
    ''' </summary>
    Private Sub buttonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If sfdSaveFileDialog.ShowDialogAndBlock(m_objSpec.SaveReminderManager) = Windows.Forms.DialogResult.OK Then
            ' Both the bitmap and its Graphics are disposed before returning, even if saving
            ' fails.
            Using i As New Bitmap(tgxMap.TreeSize.Width, tgxMap.TreeSize.Height)
                Using g As Graphics = Graphics.FromImage(i)
                    tgxMap.PaintTo(g, True, Nothing)
                    i.Save(sfdSaveFileDialog.FileName, System.Drawing.Imaging.ImageFormat.Png)
                End Using
            End Using
        End If
    End Sub


    Private Sub Slider1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Slider1.ValueChanged
        ' The slider holds a percentage; for example, 150 becomes a zoom of 1.5 and the label
        ' "150%".
        tgxMap.Zoom = Slider1.Value / 100
        Slider1.Text = Slider1.Value.ToString() & "%"
    End Sub
#End Region

#Region "Handle Notifications from NotificationCentre"
    ''' <summary>
    ''' Entry point for every notification from the shared centre; any exception is logged and not
    ''' rethrown.
    ''' </summary>
    Private Sub NotificationReceived(ByVal strNotificationName As String, ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        Try
            ' Calls from another thread are marshalled onto the control's thread by invoking this
            ' same method again, which then takes the Else branch.
            If Me.InvokeRequired Then
                Dim objInvokeDelegate As New NotificationCentre.NotificationReceivedDelegate(AddressOf NotificationReceived)
                Me.Invoke(objInvokeDelegate, New Object() {strNotificationName, objSender, objUserInfo})
            Else
                ' Notifications without a "Specification" key are always processed; with one, they
                ' must match this map's specification.
                If objUserInfo.ContainsKey("Specification") Then
                    If m_objSpec Is Nothing OrElse (Not m_objSpec.Equals(objUserInfo("Specification"))) Then
                        'this notification is from another QUAVOVEX instance 
                        Exit Sub
                    End If
                End If
                ' Notification names not listed here are ignored.
                Select Case strNotificationName
                    Case "EntityDataMapper.Add"
                        HandleEntityAdded(objSender, objUserInfo)
                    Case "EntityDataMapper.Remove", "EntityDataMapper.RemoveRange"
                        HandleEntityRemoved(objSender, objUserInfo)
                    Case "EntityDataMapper.Update"
                        HandleEntityUpdated(objSender, objUserInfo)
                    Case "EntityDataMapper.AcceptClauseChange"
                        HandleEntityUpdated(objSender, objUserInfo)
                    Case "ClassificationItemDataMapper.Remove"
                        HandleClassificationItemRemoved(objSender, objUserInfo)
                    Case "KeywordLinkInfoDataMapper.Add"
                        HandleKeywordEntityLinkAdded(objSender, objUserInfo)
                    Case "KeywordLinkInfoDataMapper.Remove"
                        HandleKeywordEntityLinkRemoved(objSender, objUserInfo)
                    Case "SystemEditor.Discard"
                        ReRenderSystemMap()
                End Select
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.DesignError, "Error recieving notification " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Discards any previous diagram and index and starts again from the system alone.
    ''' </summary>
    Private Sub RenderSystemMap(ByVal objSystem As SystemEntity)
        Dim contentNode As New DevComponents.Tree.Node()
        contentNode.Name = objSystem.EntityID.ToString()
        contentNode.Style = ElementStyleSystem
        ' The root always uses the first image in the list, whatever the system's type.
        contentNode.Image = ilClauseTypes.Images(0)
        contentNode.Text = objSystem.ClauseTitleFull
        contentNode.Tag = objSystem
        Dim objNode As New DevComponents.AdvTree.Node()
        objNode.Name = objSystem.EntityID.ToString()
        objNode.Tag = contentNode
        ' The index entry must exist before the root is expanded, because BeforeExpand finds its
        ' parent by this entry and checks that its Tag is the diagram node.
        m_objRootNode.Nodes.Clear()
        m_objRootNode.Nodes.Add(objNode)
        tgxMap.BeginUpdate()
        tgxMap.Nodes.Clear()

        tgxMap.Nodes.Add(contentNode)
        ' Expanding the root goes through BeforeExpand, which loads the first level of children.
        contentNode.Expand()
        ' Closes the timing mark for opening the editor's visualisation.
        Benchmarker.BenchMark.End("Editor.Open.Visualise", "")
        tgxMap.EndUpdate()
    End Sub

    Private Sub ReRenderSystemMap()
        ' The cache is primed first so the system read back next reflects discarded edits.
        m_objSpec.CacheAccessor.PrimeSystemAndKeywordLinksForEditor(m_objSystem.EntityID)
        ' The system is fetched again by ID; First throws if it is gone, and NotificationReceived
        ' then logs the error.
        m_objSystem = m_objSpec.GetSystems().First(Function(x As SystemEntity) x.EntityID = m_objSystem.EntityID)
        RenderSystemMap(m_objSystem)
    End Sub

    Private Sub HandleEntityAdded(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        ' The sender is expected to be the added Entity.
        AddEntity(CType(objSender, Entity), objUserInfo)
    End Sub

    Private Sub HandleEntityRemoved(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        Dim bSystemDeleted As Boolean = False
        ' Every removed ID is taken out of both trees before SystemDeleted is raised, so listeners
        ' see a diagram with no stale nodes.
        For Each objEntGuid As Guid In CType(objUserInfo("EntitiesRemoved"), IEnumerable)
            RemoveEntityWithGUID(objEntGuid.ToString(), objUserInfo)
            If objEntGuid.Equals(m_objSystem.EntityID) Then
                bSystemDeleted = True
            End If
        Next
        If bSystemDeleted Then
            RaiseEvent SystemDeleted(Me, m_objSystem)
        End If
    End Sub

    Private Sub HandleEntityUpdated(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        Dim objEntity As Entity = CType(objSender, Entity)
        ' Every copy of the entity in the diagram is retitled, not only the first one found.
        Dim objAdvTreeNodes As DevComponents.AdvTree.Node() = m_objRootNode.Nodes.Find(objEntity.EntityID.ToString(), True)
        If objAdvTreeNodes.Length > 0 Then
            For Each objAdvTreeNode As DevComponents.AdvTree.Node In objAdvTreeNodes
                CType(objAdvTreeNode.Tag, DevComponents.Tree.Node).Text = objEntity.ClauseTitleFull
            Next
        End If
    End Sub


    Private Sub HandleKeywordEntityLinkAdded(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        Dim objKLI As KeywordLinkInfo = CType(objSender, KeywordLinkInfo)
        Dim objEntity As Entity = objKLI.ChildEntity
        ' The link's child entity is not added itself; only the entities returned for it pass
        ' through AddEntity.
        Dim objEntities() As Entity = objEntity.GetChildEntities(True)
        For Each objEnt As Entity In objEntities
            AddEntity(objEnt, objUserInfo)
        Next
    End Sub

    Private Sub HandleKeywordEntityLinkRemoved(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        ' Removal goes ahead only when a system is shown, the link had parent systems, and the
        ' shown system is not one of them.
        If (m_objSystem Is Nothing) OrElse (objUserInfo("ParentSystems").Length = 0) OrElse (CType(objUserInfo("ParentSystems"), Guid()).Contains(m_objSystem.EntityID)) Then
            Exit Sub
        End If
        For Each objEntGuid As Object In CType(objUserInfo("Entities"), IEnumerable)
            RemoveEntityWithGUID(objEntGuid.ToString(), objUserInfo)
        Next
    End Sub

    ''' <summary>
    ''' Raises SystemDeleted once for each occurrence of the shown system's ID in the removed list.
    ''' </summary>
    Private Sub HandleClassificationItemRemoved(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        Dim arParents As Guid() = CType(objUserInfo("ChildEntitiesRemoved"), Guid())
        For Each gParentGUID As Guid In arParents
            If m_objSystem IsNot Nothing Then
                If m_objSystem.EntityID.Equals(gParentGUID) Then
                    RaiseEvent SystemDeleted(Me, m_objSystem)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Adds the entity under every loaded copy of each of its parents, in both the diagram and the
    ''' index.
    ''' </summary>
    Private Sub AddEntity(ByVal objEnt As Entity, ByVal objUserInfo As Hashtable)
        If Not (TypeOf objEnt Is SystemEntity) Then
            'Check if parents are only differnt system, if not, exit sub
            Dim arParents As Guid() = CType(objUserInfo("ParentSystems"), Guid())
            If arParents Is Nothing Then
                Exit Sub
            End If
            If m_objSystem Is Nothing Then
                Exit Sub
            End If
            If Not arParents.Contains(m_objSystem.EntityID) Then
                Exit Sub
            End If
        End If

        ' An entity without parents is added nowhere.
        Dim arParentEntities() As Entity = objEnt.GetParentEntities()
        If arParentEntities.Length > 0 Then
            For Each objParent As Entity In arParentEntities
                Dim objAdvTreeNodes As DevComponents.AdvTree.Node() = m_objRootNode.Nodes.Find(objParent.EntityID.ToString(), True)
                If objAdvTreeNodes.Length > 0 Then
                    For Each objAdvTreeNode As DevComponents.AdvTree.Node In objAdvTreeNodes
                        Dim objStyle As ElementStyle
                        Select Case objEnt.Type
                            Case Entity.enumEntityType.SystemEntity
                                objStyle = ElementStyleSystem
                            Case Entity.enumEntityType.PerformanceClause
                                objStyle = ElementStylePerformanceClause
                            Case Entity.enumEntityType.ProductClause
                                objStyle = ElementStyleProductClause
                            Case Entity.enumEntityType.CustomMade
                                objStyle = ElementStyleCustomMade
                            Case Entity.enumEntityType.ExecutionClause
                                objStyle = ElementStyleExecutionClause
                            Case Entity.enumEntityType.CompletionClause
                                objStyle = ElementStyleCompletionClause
                            Case Entity.enumEntityType.FacilityManagementClause
                                objStyle = ElementStyleFMClause
                            Case Else
                                ' The type is the same for every copy, so an unstyled type skips
                                ' them all.
                                Continue For
                        End Select

                        ' A copy whose children are not loaded yet is left for BeforeExpand to fill.
                        Dim objParentDiagramNode As DevComponents.Tree.Node = CType(objAdvTreeNode.Tag, DevComponents.Tree.Node)
                        If objAdvTreeNode.Nodes.Count = 0 AndAlso Not objParentDiagramNode.Expanded Then
                            objParentDiagramNode.ExpandVisibility = eNodeExpandVisibility.Visible
                            Continue For
                        End If
                        ' The search is recursive, so the entity is not added if it already
                        ' appears anywhere below this copy.
                        If objAdvTreeNode.Nodes.Find(objEnt.EntityID.ToString, True).Length <= 0 Then
                            Dim objNode As New DevComponents.Tree.Node()
                            objNode.Text = objEnt.ClauseTitleFull

                            objNode.Image = ilClauseTypes.Images(objEnt.Type)
                            objNode.Name = objEnt.EntityID.ToString()
                            objNode.Style = objStyle
                            objNode.Tag = objEnt
                            ' The diagram node goes under the parent's diagram copy and its index
                            ' entry under the parent's index entry, keeping the two trees matched.
                            CType(objAdvTreeNode.Tag, DevComponents.Tree.Node).Nodes.Add(objNode)
                            Dim objNewNode As New DevComponents.AdvTree.Node
                            objNewNode.Name = objEnt.EntityID.ToString()
                            objNewNode.Tag = objNode
                            objAdvTreeNode.Nodes.Add(objNewNode)
                        End If

                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Removes every copy of the entity from the diagram and drops the matching index entries, so
    ''' later lookups no longer find them.
    ''' </summary>
    Private Sub RemoveEntityWithGUID(ByVal strGUID As String, ByVal objUserInfo As Hashtable)
        Dim objAdvTreeNodes As DevComponents.AdvTree.Node() = m_objRootNode.Nodes.Find(strGUID, True)
        If objAdvTreeNodes.Length > 0 Then
            For Each objAdvTreeNode As DevComponents.AdvTree.Node In objAdvTreeNodes
                CType(objAdvTreeNode.Tag, DevComponents.Tree.Node).Remove()
                objAdvTreeNode.Remove()
            Next
        End If
    End Sub


#End Region

    Private Sub ucSystemMap_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Unregisters the observer so the centre stops sending notifications to a disposed
        ' control.
        NotificationCentre.DefaultCentre.RemoveObserver(Me)
    End Sub

    ''' <summary>
    ''' Registers for notifications as soon as the designer controls exist, so the map follows
    ''' changes for as long as the control lives.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        NotificationCentre.DefaultCentre.AddObserver(Me, AddressOf NotificationReceived)
        ' The index root is never added to a control here; it only serves as the starting point
        ' for Find.
        m_objRootNode = New DevComponents.AdvTree.Node("root")
    End Sub

End Class
