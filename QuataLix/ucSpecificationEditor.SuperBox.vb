Option Explicit On

Imports DorvaBex
Imports ElteNex.Utilities
Imports QUAVOVEXSpecificationMisc
Imports QuataLix.IdentifierConfiguration

Imports ElteNex.SpecificationOutline
Imports System.Linq

Partial Public Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl
    Implements ElteNex.UI.IEditorToolbar

#Region "Custom Context Menu Additional Functions"

    Private Sub m_objUI_ShowSuperbox(ByVal quavovexID As String, ByVal rect As System.Drawing.Rectangle) Handles _uiManager.ShowSuperbox

        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Me.UseWaitCursor = True

            UpdateFormattingItems(False) 'sync bold, underline, italic buttons
            UpdateCutCopyPaste(False) 'sync cut copy and paste

            'convert to screen coordinates (because super box is top level window)
            Dim optScreenRelativePoint As Point = wbEditor.PointToScreen(New Point(rect.X, rect.Y + rect.Height + 3))

            Dim guidItem As Guid
            ' An ID that is not a Guid shows nothing, but the Finally block still resets the
            ' cursor.
            If Guid.TryParse(quavovexID, guidItem) Then

                'simplified filter for superbox query to be within the entity in scope-only editor
                Dim objKeyword As Keyword = Nothing

                If m_objSelectedEntity IsNot Nothing Then
                    objKeyword = m_objSelectedEntity.GetKeywordByID(guidItem)
                End If

                If objKeyword Is Nothing Then
                    objKeyword = m_objOM.GetSpecification().GetKeywordByID(guidItem)
                End If

                If m_objSelectedKeyword IsNot Nothing Then
                    If m_objSelectedKeyword.KeywordID.Equals(guidItem) Then
                        ' The selected keyword is replaced by the freshly looked-up instance when
                        ' the IDs match, so a later AddNewClause passes that instance.
                        m_objSelectedKeyword = objKeyword
                    End If
                End If

                m_objSuperBoxManager.DisplaySuperBox(Me, optScreenRelativePoint, objKeyword, rect.Width, m_EditorType)

            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        Finally
            Me.UseWaitCursor = False
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub m_objUI_ShowGeneralDetailsDropDown(ByVal quavovexID As String, ByVal rect As System.Drawing.Rectangle) Handles _uiManager.ShowGeneralDetailsDropDown

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True

        UpdateFormattingItems(False) 'sync bold, underline, italic buttons
        UpdateCutCopyPaste(False) 'sync cut copy and paste

        'convert to screen coordinates (because super box is top level window)
        Dim optScreenRelativePoint As Point = wbEditor.PointToScreen( _
            New Point(rect.X, rect.Y + rect.Height + 3))

        Dim objCurrentSpec As Specification = m_objOM.GetSpecification()

        m_objSuperBoxManager.DisplayDropDown(Me, optScreenRelativePoint, objCurrentSpec, quavovexID, rect.Width)

        Me.UseWaitCursor = False
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Sub m_objSuperBoxManager_HandleAsClauseClicked(ByVal sender As Object, ByVal objKeyword As Keyword) Handles m_objSuperBoxManager.HandleAsClauseClicked

        Dim guidSystemKeywordIsInID As Guid = Guid.Empty

        ' Unlike HandleSuperBoxSelections, a classification item is not used as context here, so a
        ' work-section editor passes Guid.Empty.
        If m_objSystem IsNot Nothing Then
            guidSystemKeywordIsInID = m_objSystem.EntityID
        ElseIf m_objSchedule IsNot Nothing Then
            guidSystemKeywordIsInID = GetParentSystemIDOfScheduledClause()
        End If

        RaiseEvent HandleAsClauseClick(sender, objKeyword, guidSystemKeywordIsInID)

    End Sub

    Private Sub m_objSuperBoxManager_HandleNewClause(ByVal sender As Object,
                                                     ByVal objKeyword As Keyword,
                                                     ByVal objSuggestedClauses() As ElteNex.QUAVOVEXOnlineService.EntityClassificationItem) Handles m_objSuperBoxManager.HandleNewClauseClicked

        Dim guidSystemKeywordIsInID As Guid = Guid.Empty

        If m_objSystem IsNot Nothing Then
            guidSystemKeywordIsInID = m_objSystem.EntityID
        ElseIf m_objSchedule IsNot Nothing Then
            guidSystemKeywordIsInID = GetParentSystemIDOfScheduledClause()
        End If

        ' The editor's selected entity and keyword are raised, not the objKeyword argument, and
        ' the sender is Me.
        RaiseEvent AddNewClause(Me, m_objSelectedEntity, m_objSelectedKeyword, objSuggestedClauses, guidSystemKeywordIsInID)

    End Sub

    Private Sub m_objSuperBoxManager_HandleCustomManufacturerClicked(ByVal sender As Object,
                                                     ByVal objKeyword As Keyword) Handles m_objSuperBoxManager.HandleCustomManufacturerClicked
        RaiseEvent HandleCustomManufacturerClick(sender, objKeyword)
    End Sub

    Private Sub m_objSuperBoxManager_HandleShowBrokenLinkReport() Handles m_objSuperBoxManager.HandleShowBrokenLinkReport
        RaiseEvent HandleShowBrokenLinkReport()
    End Sub

    Private Sub m_objSuperBoxManager_HandleEditOfficeValueClick(ByVal sender As Object,
                                                                ByVal objKeyword As Keyword) Handles m_objSuperBoxManager.HandleEditOfficeValueClick

        RaiseEvent HandleEditOfficeValueClick(sender, objKeyword)

    End Sub

    Private Sub m_objSuperBoxManager_HandleSuperBoxSelections(ByVal sender As Object,
                                                              ByVal objSuperBoxResults As ElteNex.QUAVOVEXSuperBoxResultEventArgs) Handles m_objSuperBoxManager.HandleSuperBoxSelections


        'QUAVOVEXSuperBoxResultEventArgs (used by superbox and superbox dropdown)
        'object and interface might not contain the same information 
        'so superbox updates are resides as functionality to this class

        'but, we will continue to use the interface  which is consumed by other editors

        If TypeOf (sender) Is QUAVOVEXSuperBoxManager AndAlso DirectCast(sender, QUAVOVEXSuperBoxManager).Owner IsNot Me Then
            ' A result from a QUAVOVEXSuperBoxManager whose Owner is another control is ignored
            ' here. Senders of any other type are still processed.
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' This is set before the branch below, so the host also receives it set.
        objSuperBoxResults.IsFromSuperboxDropdown = True

        'Determine the current context. 
        objSuperBoxResults.CurrentSystemOrPrelimID = Guid.Empty

        ' Context precedence is the open system, then the classification item, then the system
        ' that is parent of the schedule's selected entity.
        If m_objSystem IsNot Nothing Then
            objSuperBoxResults.CurrentSystemOrPrelimID = m_objSystem.EntityID
        ElseIf m_objClassificationItem IsNot Nothing Then
            objSuperBoxResults.CurrentSystemOrPrelimID = m_objClassificationItem.ClassificationItemID
        ElseIf m_objSchedule IsNot Nothing Then
            objSuperBoxResults.CurrentSystemOrPrelimID = GetParentSystemIDOfScheduledClause()
        End If

        ' Only in the scope editor, and only when no context was found, does the keyword's parent
        ' entity become the context.
        If objSuperBoxResults.CurrentSystemOrPrelimID = Guid.Empty AndAlso m_objOM.GetSpecification().IsScopeEditorOpen Then
            objSuperBoxResults.CurrentSystemOrPrelimID = objSuperBoxResults.Keyword.ParentEntityID.Value
        End If

        If objSuperBoxResults.SimpleChange = True Then

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Me.UseWaitCursor = True

            ' Edits are applied to the cached keyword with the same KeywordID, not to the copy
            ' carried by the event. SingleOrDefault throws if two cached keywords share that ID.
            Dim objKeywordToUpdate As Keyword = (From k In m_objOM.GetSpecification().CacheAccessor.Read(Of Keyword)()
                                                 Where k.KeywordID = objSuperBoxResults.Keyword.KeywordID
                                                 Select k).SingleOrDefault()

            ' Computed once and reused for the link removals and for Update.
            Dim lstEditorIDsToUpdate = EditorIdHelper.GetEditorIdsForUpdate(objSuperBoxResults.Keyword)

            With objKeywordToUpdate

                ' GetValueOrDefault makes a null SelectionMode compare as the default value, so it
                ' is only written when the pick differs from that.
                If (.SelectionMode.GetValueOrDefault() <> objSuperBoxResults.KeywordSelectionMode) Then
                    .SelectionMode = objSuperBoxResults.KeywordSelectionMode
                End If

                If objSuperBoxResults.DrawingsAndDocuments IsNot Nothing Then
                    If objSuperBoxResults.DrawingsAndDocuments.Count() > 0 Then
                        AddDrawingAndDocumentLinksToCache(objSuperBoxResults)
                    End If
                End If

                ' This query is deferred and runs in the For Each, so it sees the links just
                ' added. Any link whose target is not among the picked drawings and documents is
                ' removed, so an empty pick removes all of them.
                Dim drawingRelationshipsToDelete = From link In .GetDrawingsAndDocumentsLinks()
                                                   Where objSuperBoxResults.DrawingsAndDocuments IsNot Nothing AndAlso Not (Aggregate spaceLink In objSuperBoxResults.DrawingsAndDocuments
                                                              Into Any(link.DrawingAndDocument.Equals(spaceLink))
                                                              )

                For Each drawingRelationship In drawingRelationshipsToDelete
                    drawingRelationship.Remove(lstEditorIDsToUpdate, False, True, True)
                Next

                If objSuperBoxResults.Spaces IsNot Nothing Then
                    If objSuperBoxResults.Spaces.Count() > 0 Then
                        AddSpaceLinksToCache(objSuperBoxResults)
                    End If
                End If

                ' Spaces are compared against every space of the keyword's parent entity, so one
                ' keyword's pick changes the space links of the whole entity.
                Dim spaceRelationshipsToDelete = From link In .ParentEntity.GetSpaces()
                                                    Where objSuperBoxResults.Spaces IsNot Nothing AndAlso Not (Aggregate spaceLink In objSuperBoxResults.Spaces
                                                               Into Any(link.Space.Equals(spaceLink))
                                                               )


                For Each spaceRelationship In spaceRelationshipsToDelete
                    spaceRelationship.Remove(lstEditorIDsToUpdate, False, True, True)
                Next

                ' Identifier keywords and the "U_Tpe" keyword go through the object model instead
                ' of a plain value write.
                If .IsIdentifier OrElse .GuidanceID = "U_Tpe" Then

                    'When the editor is in ScreenReadable mode, Although we are clicked on html page
                    'original html page shows in hidden grid.As a result we lose identification keyword 
                    'information. To solve this problem , we need to apply keyword identifier changes on corresponding
                    'field of both html grid view and original xml grid view

                    Dim objKeyAndHTML = New Hashtable()
                    ' The picked element is re-read into an XmlDocument fragment because the
                    ' "data" entry is an XmlDocumentFragment. The keys GUID, data, innerText and
                    ' oldData are read back further down.
                    Dim xmlDoc = New System.Xml.XmlDocument()
                    Dim objElem = DirectCast(xmlDoc.ReadNode(objSuperBoxResults.QUAVOVEXPageXML.CreateReader()), Xml.XmlElement)
                    Dim xmlModifiedFragment = xmlDoc.CreateDocumentFragment()
                    xmlModifiedFragment.InnerXml = objElem.OuterXml
                    objKeyAndHTML.Add("GUID", .KeywordID.ToString())
                    objKeyAndHTML.Add("data", xmlModifiedFragment)
                    objKeyAndHTML.Add("innerText", objSuperBoxResults.QUAVOVEXPageXML.Value)
                    If Not String.IsNullOrEmpty(.KeywordValue) Then
                        ' The current value is captured before the update so the page can be
                        ' restored if the update is refused. It is only added when non-empty,
                        ' since XElement.Parse throws on an empty string.
                        objKeyAndHTML.Add("oldData", XElement.Parse(.KeywordValue))
                    End If

                    Dim boolIsUpdated = m_objOM.SetKeywordIdentifierValue(objKeywordToUpdate.ParentEntity,
                                                                           objKeywordToUpdate, objKeyAndHTML)

                    'Current changespec was returning stale value . So we need to fetch fresh copy to get 
                    'the "prefix list" corresponding to the identifier keyword.We cant call refreshcache method here, 
                    'as it uses cached copy of current spec. 
                    'If suffix exists, then update the all flags associated with the keyword otherwise
                    'suffix update will be skipped 

                    If boolIsUpdated AndAlso .IsIdentifier Then
                        Dim strPrefix As String = String.Empty
                        ' The prefix is read from the table passed to SetKeywordIdentifierValue,
                        ' with an empty prefix if the key is missing.
                        If objKeyAndHTML.ContainsKey("innerText") Then
                            strPrefix = CStr(objKeyAndHTML.Item("innerText"))
                        End If
                        ' Only a true identifier whose value was accepted gets its suffix updated.
                        ' The "U_Tpe" keyword never does.
                        m_objOM.UpdateClauseSuffix(objKeywordToUpdate.ParentEntity, .GuidanceID, strPrefix)
                    Else
                        ' When the update is refused, the previous value is pushed back to the
                        ' page. Without an old value the page is left as it is.
                        If boolIsUpdated = False AndAlso objKeyAndHTML.ContainsKey("oldData") Then
                            Me._uiManager.UpdatedKeyword(DirectCast(objKeyAndHTML.Item("oldData"), XElement), _
                                                       CStr(objKeyAndHTML.Item("GUID")), _
                                                       CStr(True), False, False)

                        End If
                    End If
                    ' Runs for both the accepted and the refused identifier update.
                    UpdateContextMenu(False)
                Else
                    'not an identifier
                    If Not String.IsNullOrEmpty(CStr(objSuperBoxResults.QUAVOVEXPageXML)) Then
                        ' The stored value is the full XML markup, not only the text.
                        .KeywordValue = objSuperBoxResults.QUAVOVEXPageXML.ToString()
                    Else
                        .KeywordValue = Nothing
                    End If
                    'it is probably true that there is not already something in the savelist (it was just selected to be edited) so we put it in with the currently open editors. 


                    If lstEditorIDsToUpdate.Count = 0 Then

                        .Update(False,
                             False,
                             True,
                             New Guid() {objSuperBoxResults.CurrentSystemOrPrelimID}.ToList(),
                             SaveListItemType.SavableEntity)

                    Else
                        .Update(False,
                           False,
                           True,
                           lstEditorIDsToUpdate,
                           SaveListItemType.SavableEntity)

                    End If

                    _uiManager.UpdatedKeyword(objSuperBoxResults.QUAVOVEXPageXML, objKeywordToUpdate.KeywordID.ToString(), objKeywordToUpdate.UpdateInfoText, False, False)
                End If

            End With

            System.Windows.Forms.Cursor.Current = Cursors.Default
            Me.UseWaitCursor = False
        Else
            'we no longer know context here so we must tell the host what changed. but maybe 
            'we just came in here when the super box is opened. 

            RaiseEvent HandleSuperBoxSelections(sender, objSuperBoxResults)

        End If

    End Sub

    Private Sub AddDrawingAndDocumentLinksToCache(ByVal objSuperBoxResults As ElteNex.QUAVOVEXSuperBoxResultEventArgs)

        Dim lstEditorIDsToUpdate = EditorIdHelper.GetEditorIdsForUpdate(objSuperBoxResults.Keyword)

        For Each objDrawingAndDocument In objSuperBoxResults.DrawingsAndDocuments

            Dim objLinkInfo = DrawingAndDocumentLinkInfo.CreateDrawingAndDocumentLinkInfo(objSuperBoxResults.Keyword, objDrawingAndDocument)

            ' Links already in the cache under the same entity key are skipped, so repeating a
            ' pick adds no duplicates. Each new link is committed on its own.
            If m_objOM.GetSpecification().CacheAccessor.Read(Of DrawingAndDocumentLinkInfo)(objLinkInfo.GetEntityKey()) Is Nothing Then
                objLinkInfo.Add(False, lstEditorIDsToUpdate, SaveListItemType.SavableEntity)

                If ActiveEditors.GetInstance().IsDocumentEditorOpen Then
                    ' When the document editor is open, this editor's ID is also attached to the
                    ' save-list items of the linked drawing or document.
                    m_objOM.GetSpecification().SaveListManager.AddEditorIdToExistingSaveListItems(objDrawingAndDocument.GetEntityKey(), EditorID)
                End If

                m_objOM.GetSpecification().CacheAccessor.Commit()
            End If

        Next

    End Sub

    Private Sub AddSpaceLinksToCache(ByVal objSuperBoxResults As ElteNex.QUAVOVEXSuperBoxResultEventArgs)

        ' The parent entity is resolved once, and every space link is attached to it.
        Dim parentEntity = (From objEntity In m_objOM.GetSpecification().CacheAccessor.Read(Of Entity)()
                            Where objEntity.EntityID = objSuperBoxResults.Keyword.ParentEntityID).FirstOrDefault()

        Dim lstEditorIDsToUpdate = EditorIdHelper.GetEditorIdsForUpdate(objSuperBoxResults.Keyword)

        For Each objSpace In objSuperBoxResults.Spaces

            Dim objLinkInfo = SpaceEntityLinkInfo.CreateSpaceEntityLinkInfo(objSpace, parentEntity)

            ' Existing space links with the same entity key are skipped.
            If m_objOM.GetSpecification().CacheAccessor.Read(Of SpaceEntityLinkInfo)(objLinkInfo.GetEntityKey()) Is Nothing Then
                objLinkInfo.Add(False, lstEditorIDsToUpdate, SaveListItemType.SavableEntity)
                m_objOM.GetSpecification().CacheAccessor.Commit()
            End If

        Next

    End Sub

    ''' <summary>
    ''' Mark keywords as dirty if child of editor and in spec cache
    ''' Mark keywords as dirty if child of editor and not in cache yet
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ScanIfDirty()

        'get children
        Dim lstChildrenOfParent As List(Of QUAVOVEXSpecObject) = GetChildrenForEditor()

        'for children in spec cache
        'update editor Ids for editors in editor layout 
        For Each objChild In lstChildrenOfParent
            ' Only children already in the save list get this editor's ID. Other children are left
            ' untouched.
            If m_objOM.GetSpecification().SaveListManager.IsInSaveList(objChild) = True Then
                m_objOM.GetSpecification().SaveListManager.AddEditorIdToExistingSaveListItems(objChild.GetEntityKey(), EditorID)
            End If
        Next

        'For children NOT in cache
        'If the keyword was modified SetIdentifierAndSaveRequirements would already have added its
        'Editor ID.

    End Sub

    ''' <summary>
    ''' Get relevant page children to mark keywords as dirty if changed
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Private Function GetChildrenForEditor() As List(Of QUAVOVEXSpecObject)

        ' For Clause and unknown editor types the list stays empty, so ScanIfDirty does nothing.
        Dim lstChildren As New List(Of QUAVOVEXSpecObject)

        'get children depending on editor type
        Select Case EditorType
            Case EditorTypes.System
                lstChildren = m_objSystem.GetLinkedItemsSpidered(True)

            Case EditorTypes.Scope
                lstChildren = GetSpecOutlineRelatedObjects()

            Case EditorTypes.Schedule
                Dim schdEntities() As Entity = m_objSchedule.GetScheduleEntities()

                ' Linked items of all schedule entities are concatenated, and duplicates are not
                ' removed.
                For Each objEntity In schdEntities
                    lstChildren.AddRange(objEntity.GetLinkedItemsSpidered(True))
                Next

            Case EditorTypes.WorkSection
                lstChildren = m_objClassificationItem.GetAllLinkedItems()

            Case EditorTypes.Clause
                'do nothing. the clause is not dependent upon a parent 
            Case Else
                'do nothing
        End Select

        Return lstChildren

    End Function

    Private Function GetSpecOutlineRelatedObjects() As List(Of QUAVOVEXSpecObject)

        Dim lstOutlineRelatedObjects As New List(Of QUAVOVEXSpecObject)

        Dim lstCachedEntitiesOnSpecPage = (From e In m_objOM.GetSpecification().CacheAccessor.Read(Of Entity)()
                                     Where e.Type = Entity.enumEntityType.QUAVOVEX_Systems_Information).ToList()

        For Each objEntity In lstCachedEntitiesOnSpecPage
            Dim objEntityUniversalKeywords = objEntity.GetUniversalKeywords().ToList()

            ' An entity is included only when one of its universal keywords has more than one
            ' entry in Changes. The entity, those keywords and their drawing and document links
            ' are then added.
            If (From kw In objEntityUniversalKeywords
                Where kw.Changes.Count > 1).Any() Then
                lstOutlineRelatedObjects.Add(objEntity)

                lstOutlineRelatedObjects.AddRange((From kw In objEntityUniversalKeywords
                                                   Where kw.Changes.Count > 1).ToList())
                Dim drawingAndDocumentLinks = (From kw In objEntityUniversalKeywords
                                               Where kw.Changes.Count > 1).SelectMany(Function(kw) kw.GetDrawingsAndDocumentsLinks().ToList())
                lstOutlineRelatedObjects.AddRange(drawingAndDocumentLinks)
            End If
        Next

        ' Every cached classification item is added, whether changed or not.
        lstOutlineRelatedObjects.AddRange(m_objOM.GetSpecification().CacheAccessor.Read(Of ClassificationItem)())

        Return lstOutlineRelatedObjects

    End Function

    ''' <summary>
    ''' Find parent System of Clause having a link in a schedule
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>clauses having links in a Schedule can only have one parent System</remarks>

    Private Function GetParentSystemIDOfScheduledClause() As Guid

        ' Guid.Empty is returned when there is no schedule, no link matches, or any exception
        ' occurs, for example m_selectedEntityGUID not parsing as a Guid.
        Dim objSystemID As Guid = Guid.Empty

        Try
            If m_objSchedule IsNot Nothing Then
                Dim schdLinks As ScheduleLinkInfo() = m_objSchedule.GetScheduleLinks()
                For Each schdLinkInfo As ScheduleLinkInfo In schdLinks
                    Dim objLink As Entity = schdLinkInfo.EntityLink
                    ' The first link matching the selected entity decides the result.
                    If objLink.EntityID = Guid.Parse(m_selectedEntityGUID) Then
                        If objLink.Type = Entity.enumEntityType.QUAVOVEX_Systems_Information Then
                            objSystemID = objLink.EntityID
                        Else
                            ' A non-system entity yields its first parent system ID, or Guid.Empty
                            ' when it has none.
                            objSystemID = objLink.GetParentSystemIDs().FirstOrDefault()
                        End If
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

        Return objSystemID

    End Function

    Private Sub m_objSuperBoxManager_ValueSelected(strID As String, _
                                                    strNewValue As String) Handles m_objSuperBoxManager.ValueSelected

        Dim objMessage As Hashtable = New Hashtable()
        Dim objCurrentSpec As Specification = m_objOM.GetSpecification()

        objMessage.Add("GUID", strID)

        ' Only these two project detail IDs are handled. Any other ID returns before the object
        ' model or the page is told.
        Select Case strID

            Case "GenDet|5|BldTyp"

                objCurrentSpec.JobDetails.BuildingTypeString = strNewValue
                objMessage.Add("innerText", strNewValue)

            Case "GenDet|6|ProTyp"

                objCurrentSpec.JobDetails.ProjectTypeString = strNewValue
                objMessage.Add("innerText", strNewValue)

            Case Else
                Exit Sub

        End Select

        ' The object model is updated before the page.
        m_objOM.ProjectDetailsItemUpdated("KeywordValue", objMessage)
        Me._uiManager.UpdateProjectDetailsProperty(strID, strNewValue, "")

    End Sub

    Private Sub m_objSuperBoxManager_HandleLostConnection() Handles m_objSuperBoxManager.HandleLostConnection

        RaiseEvent LostConnection()

    End Sub

    Private Sub m_objSuperBoxManager_ServiceAccessDenied() Handles m_objSuperBoxManager.ServiceAccessDenied

        RaiseEvent ServiceAccessDenied()

    End Sub

#End Region

#Region "Public Event Handlers"

    Public Event ShowContractorsChoiceReport As ShowContractorsChoiceReportEventHandler
    Public Event ShowDocumentsAndDrawingsReport As ShowDocumentsAndDrawingsReportEventHandler

#End Region

End Class
