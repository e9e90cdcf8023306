Imports System.ServiceModel
Imports QuataLix.ucSpecificationEditor
Imports DorvaBex
Imports ElteNex.CommonValidation
Imports ElteNex
Imports System.Xml
Imports LorneRen
Imports JalriVik.UI
Imports QUAVOVEXLogging
Imports System.Web.Services
Imports QuadaTix
Imports SelmeLia

Partial Public Class clsOMManger
Implements IDisposable

	Private Sub RemoveEntities(ByVal entityIDs() As Guid, ByVal objUserInfo As Hashtable)
		' "Specification" must be in objUserInfo, because its MultiplayerManager is used for
		' check-in below.
		Dim objSpec As Specification = objUserInfo("Specification")
		Dim checkoutItemsToCheckin As New List(Of ICheckoutItem)

		For intEntityPos As Integer = 0 To entityIDs.Length - 1
               Dim strEntityGuid As String = entityIDs(intEntityPos).ToString()
               Dim entityID = entityIDs(intEntityPos)
               Dim parentSystemIDs As New List(Of Entity)
               If (IsNothing(m_objSystem) = False) Then
                   ' With no system loaded the list stays empty and every ID is removed.
                   parentSystemIDs = m_objSystem.GetChildEntitiesViaLinkTable.Where(Function(ent) ent.EntityID = entityID).ToList
               End If

               ' Check the entity is not in any other part of the spec tree (i.e. in another system) 
               If (parentSystemIDs.Any = False) Then
                   If (m_objSorter IsNot Nothing) Then
                       m_objSorter.RemoveEntityGuidFromList(strEntityGuid)
                   End If
                   ' The sorter entry and the editor element go before check-in, so the view is
                   ' updated even if check-in fails.
                   RaiseEvent RemoveEntityElement(strEntityGuid, objUserInfo)
                   Dim checkedOutItem As ICheckoutItem = objSpec.MultiplayerManager.GetItem(entityIDs(intEntityPos))
                   If (IsNothing(checkedOutItem) = False) Then
                       ' Checked in only when checked out on this machine by the logged-in user.
                       ' Other checkouts are left alone.
                       If (checkedOutItem.MachineName = System.Environment.MachineName) Then
                           'this is checked out to my machine.
                           If (checkedOutItem.User = UserUtility.LoggedInUserID()) Then
                               objSpec.MultiplayerManager.DoCheckin(New ICheckoutItem() {checkedOutItem}, False)
                           End If
                       End If
                   End If
               End If
		Next
	End Sub
	Private Sub HandleScheduleRemoved(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
		If IsNothing(m_objSchedule) = False Then
               ' Deleted when the shown schedule is excluded or has no non-excluded links. When
               ' no schedule is shown nothing happens here.
               If (m_objSchedule.IsExcluded = True OrElse (m_objSchedule.GetScheduleLinks().Any(Function(l) l.IsExcluded = False) = False)) Then
                   RaiseEvent ScheduleDeleted(Me, m_objSchedule)
               End If

               'User has deleted a schedule item so refresh the links between the schedules and entities
               If TypeOf (objSender) Is Schedule Then
				For Each objScheduleLink As ScheduleLinkInfo In CType(objSender, Schedule).GetScheduleLinks
					RaiseEvent UpdatedEntityScheduleLink(objScheduleLink)
				Next
               End If
           End If
       End Sub
       Private Sub HandleScheduleUpdated(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
           If IsNothing(m_objSchedule) = False Then
               ' This is the negation of the deletion test in HandleScheduleRemoved.
               If m_objSchedule.IsExcluded = False AndAlso (m_objSchedule.GetScheduleLinks().Any(Function(l) l.IsExcluded = False)) Then
                   RaiseEvent RefreshSchedule(objSender, objUserInfo)
               End If
           Else
               ' With no schedule shown, each link of the updated schedule is passed on instead
               ' of refreshing.
               If TypeOf (objSender) Is Schedule Then
                   For Each objScheduleLink As ScheduleLinkInfo In CType(objSender, Schedule).GetScheduleLinks
                       RaiseEvent UpdatedEntityScheduleLink(objScheduleLink)
                   Next
               End If
           End If
       End Sub
       Private Sub HandleScheduleLinkInfoUpdated(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
           Dim scheduleLink As ScheduleLinkInfo = TryCast(objSender, ScheduleLinkInfo)
           ' Refresh happens only when the link belongs to the shown, non-excluded schedule, and
           ' a link for another schedule is dropped. When no schedule is shown, or it is
           ' excluded, the link is forwarded instead.
           If (IsNothing(m_objSchedule) = False AndAlso m_objSchedule.IsExcluded = False) Then
               If m_objSchedule.ScheduleID.Equals(scheduleLink.ScheduleID) Then
                   RaiseEvent RefreshSchedule(objSender, objUserInfo)
               End If
           ElseIf scheduleLink IsNot Nothing Then
               RaiseEvent UpdatedEntityScheduleLink(scheduleLink)
           End If
       End Sub
       Private Sub HandleKeywordMovedUpDown(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
           Try
               ' Expects "KeywordID" and one of "MoveBeforeKeywordID" (moving up) or
               ' "MoveAfterKeywordID" (moving down). When both are present only the before
               ' keyword is used. The show/hide keys are written into objUserInfo for the
               ' listener, and Hashtable.Add throws if a key is already there.
               Dim moveKeyword = m_objSpec.GetKeywordByID(CType(objUserInfo("KeywordID"), System.Guid))
               Dim beforeKeyword As DorvaBex.Keyword = Nothing
               Dim afterKeyword As DorvaBex.Keyword = Nothing

               'Get keyword which this one moved before (or after)                              
               If objUserInfo("MoveBeforeKeywordID") IsNot Nothing Then
                   beforeKeyword = m_objSpec.GetKeywordByID(CType(objUserInfo("MoveBeforeKeywordID"), System.Guid))
               End If
               If objUserInfo("MoveAfterKeywordID") IsNot Nothing Then
                   afterKeyword = m_objSpec.GetKeywordByID(CType(objUserInfo("MoveAfterKeywordID"), System.Guid))
               End If

               If moveKeyword IsNot Nothing Then
                   If beforeKeyword IsNot Nothing Then
                       'Moving up
                       If beforeKeyword.IsComponent = True Then
                           If moveKeyword.IsComponent = True Then
                               'Same column. So the first keyword moving up is about to go above the second so hide the second from the first level
                               objUserInfo.Add("Hide1stLevelKeywordValueID", moveKeyword.KeywordID.ToString)
                           Else
                               'Different columns. Moving up from NonComponent column into Component column. So as keyword moves up it is about go 
                               'above Component's parent so need to show parent in Component column and hide the moving up Non-component in the Component column
                               objUserInfo.Add("Show1stLevelKeywordValueID", moveKeyword.KeywordID.ToString)
                               objUserInfo.Add("Hide1stLevelKeywordValueID", beforeKeyword.KeywordID.ToString)
                           End If
                       ElseIf moveKeyword.ChildKeywordsForceGet.Any = True Then
                           'Moving up but is not a top level non-component (keyword has children) So the 1st level parent will be off the top of the screen
                           objUserInfo.Add("Hide1stLevelKeywordValueID", moveKeyword.KeywordID.ToString)
                           objUserInfo.Add("Show1stLevelKeywordValueID", beforeKeyword.KeywordID.ToString)
                       Else
                           'Top level non-component moving up. Therefore it will take the place of the keyword it is moving in front of so show it
                           objUserInfo.Add("Show1stLevelKeywordValueID", beforeKeyword.KeywordID.ToString)
                       End If
                   ElseIf afterKeyword IsNot Nothing Then
                       'Moving Down
                       If moveKeyword.IsComponent = True Then
                           If afterKeyword.IsComponent = True Then
                               'Same column. So the first keyword moving down is about to go below the second
                               objUserInfo.Add("Hide1stLevelKeywordValueID", afterKeyword.KeywordID.ToString)
                           Else
                               'Different columns. Moving down from Component column into NonComponent column. So as keyword moves down it will hide Component's parent
                               objUserInfo.Add("Show1stLevelKeywordValueID", afterKeyword.KeywordID.ToString)
                               objUserInfo.Add("Hide1stLevelKeywordValueID", moveKeyword.KeywordID.ToString)
                           End If
                       ElseIf afterKeyword.ChildKeywordsForceGet.Any = True Then
                           'Moving down but is not a top level non-compenent (keyword has children) So the 1st level parent will be off the top, so keep moving keyword on screen to be on 1st level
                           objUserInfo.Add("Hide1stLevelKeywordValueID", afterKeyword.KeywordID.ToString)
                           objUserInfo.Add("Show1stLevelKeywordValueID", moveKeyword.KeywordID.ToString)
                       Else
                           'Nothing to show as is moving down into the keyword which will take its place at the 1st level
                           objUserInfo.Add("Show1stLevelKeywordValueID", moveKeyword.KeywordID.ToString)
                       End If
                   End If
               End If
           Catch ex As Exception
               Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
           End Try

           ' Raised even when a lookup or an Add above throws, because the exception is only
           ' logged. The listener then sees only the show/hide keys added before the failure.
           RaiseEvent KeywordMovedUpDown(objSender, objUserInfo)
       End Sub
       Private Sub HandleKeywordPromoteDemote(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
           Try
               ' Both "KeywordID" and "PreviousKeywordID" must resolve to keywords. Otherwise no
               ' show/hide keys are added, but the event below still fires.
               Dim keyword = m_objSpec.GetKeywordByID(CType(objUserInfo("KeywordID"), System.Guid))
               Dim previousKeyword = m_objSpec.GetKeywordByID(CType(objUserInfo("PreviousKeywordID"), System.Guid))
               If (keyword IsNot Nothing AndAlso previousKeyword IsNot Nothing) Then
                   ' making a keyword "last" will demote the keyword so that it is no longer a child
                   ' if it was the last child then it may be positioned as a first level keyword
                   ' if the previous keyword is a component the when the demoted keyword is last, it should not be the same component
                   ' so switch what is displayed on level 1
                   If (previousKeyword.IsComponent = True) Then
                       objUserInfo.Add("Hide1stLevelKeywordValueID", previousKeyword.KeywordID.ToString)
                       objUserInfo.Add("Show1stLevelKeywordValueID", keyword.KeywordID.ToString)
                   Else
                       ' if the demoted keyword is last and if the previous keyword is NOT a component
                       ' and if demoting the keyword has removed all levels below the keyword 
                       ' then show the keyword at the first level (and the previous keyword should already be visible at the first level)
                       '  otherwise the keyword will be a nested keyword and should not be shown on the first level
                       If (keyword.ChildKeywordsForceGet.Any = True) Then
                           ' the keyword being made last HAS some of its own children (levels of keywords)
                           ' Therefore if promoted, the keyword will be nested under another 1st level keyword
                           ' Therefore, hide the demoted keyword and show the keyword it will be nested under 
                           objUserInfo.Add("Hide1stLevelKeywordValueID", keyword.KeywordID.ToString)
                           objUserInfo.Add("Show1stLevelKeywordValueID", previousKeyword.KeywordID.ToString)
                       Else
                           ' the keyword being made first has NO children, so the keyword will be AT THE FIRST LEVEL and therefore should be visible
                           objUserInfo.Add("Show1stLevelKeywordValueID", keyword.KeywordID.ToString)
                       End If
                   End If
               End If
           Catch ex As Exception
               Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
           End Try

           ' Raised whether or not any keys were added, so the listener always hears about the
           ' promote or demote.
           RaiseEvent KeywordPromoteDemote(objSender, objUserInfo)
       End Sub
       Private Sub HandleDrawingAndDocumentDeleted(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
           RaiseEvent DrawingAndDocumentDeleted(objSender, objUserInfo)
       End Sub

       ''' <summary>
       ''' Adds a keyword to the editor
       ''' </summary>
       ''' <remarks></remarks>
       Private Overloads Sub KeywordAdded(ByVal objKeyword As DorvaBex.Keyword, ByVal objUserInfo As System.Collections.Hashtable)
           Dim strPreviousSiblingID As String = String.Empty
           ' List box number by depth: -1 for a top-level keyword, 2 for a child, 3 for a
           ' grandchild or deeper. For example, a keyword under a keyword under a top-level
           ' keyword gets 3.
           Dim intListBoxId As Integer = -1

           Dim xmlKeyword As XmlReader = objKeyword.GetXML(Nothing, False).CreateReader
           xmlKeyword.MoveToContent()

           If objKeyword.ParentKeyword IsNot Nothing Then
               If objKeyword.ParentKeyword.ParentKeyword IsNot Nothing Then
                   intListBoxId = 3
               Else
                   intListBoxId = 2
               End If
           End If
           ' Inserted after the previous sibling's row ("KWRow_" + ID) when one is given,
           ' otherwise at the entity's keyword table ("Tble_" + entity ID). ParentEntity must be
           ' set in both cases, since the event below uses it.
           If objUserInfo.ContainsKey("PreviousSiblingID") Then
               strPreviousSiblingID = "KWRow_" & objUserInfo.Item("PreviousSiblingID").ToString
           Else
               strPreviousSiblingID = "Tble_" & objKeyword.ParentEntity.EntityID.ToString
           End If

           RaiseEvent AddKeywordItem(objKeyword, xmlKeyword, objKeyword.KeywordID.ToString, strPreviousSiblingID, objKeyword.ParentEntity.EntityID.ToString, intListBoxId)

       End Sub
       Private Sub KeywordChanged(ByVal kwUpdate As DorvaBex.Keyword, ByVal objUserInfo As System.Collections.Hashtable)
           ' CBool of a missing key gives False, so an absent flag reads as no change.
           RaiseEvent UpdatedKeyword(kwUpdate, CBool(objUserInfo("StatusChanged")), CBool(objUserInfo("ComponentChanged")))
       End Sub
       Private Sub KeywordRemoved(ByVal id As String)
           RaiseEvent RemoveKeyword(id)
       End Sub

	''' <summary>
	''' Adds an entity to the active (visible) editor.
	''' </summary>
	''' <param name="objEnt">The entity to add</param>
	''' <remarks>
	''' This routine also attempts to ascertain where it should put the item (using its internal
	''' sorter) and adds new items to the correct location. If the item has already been added, 
	''' or an error occurs, nothing will happen. No records are kept of items which cannot be
	''' added and no alternative locations are attempted into which it could be added.
	''' </remarks>
       Private Sub AddEntity(ByVal objEnt As DorvaBex.Entity, ByVal objUserInfo As System.Collections.Hashtable, ByVal bSkipUpdateEditorBindings As Boolean, ByVal replaceIfExists As Boolean)
           Dim blnAdd As Boolean = False
           Dim strPreviousSiblingID As String = ""
           Dim index As Integer = -1

           Dim entCategoryXml As XElement = Nothing

           Select Case Me.m_objEditorType
               Case EditorTypes.System
                   ' Must have correct parent specified
                   If objUserInfo.ContainsKey("ClauseRestructured") Then
                       ' A clause in a system has been restructured which can be entity which has moved to a different location in the tree.
                       If (objEnt.GetParentSystemIDs.Contains(m_objSystem.EntityID) = True) Or (objEnt.EntityID.Equals(m_objSystem.EntityID)) Then
                           ' The entity is in the correct location (is a sub clause of this system, either directly or upto 3 levels down)
                           blnAdd = True
                           entCategoryXml = GetEntityXMLToAdd(objEnt)
                       End If
                   Else
                       ' A clause has been added to the database (or a system must be loaded from the database)
                       If TypeOf ((objEnt)) IsNot SystemEntity Then
                           ' It's not a system entity so ensure that it is in the correct parent system
                           ' Get the array of parent systems (added at the top level node only)
                           Dim parentSystems() As Guid = CType(objUserInfo("ParentSystems"), Guid())
                           If (parentSystems) IsNot Nothing Then
                               If m_objSystem IsNot Nothing Then
                                   If parentSystems.Contains(m_objSystem.EntityID) Then
                                       blnAdd = True
                                       entCategoryXml = GetEntityXMLToAdd(objEnt)
                                   End If
                               End If
                           End If
                       Else

                           ' It is a system entity so if it is the clause for this system editor type can be added
                           If objUserInfo.Item("isQUAVOVEXPlus") IsNot Nothing Then
                               ' If an QUAVOVEX plus system really shouldn't clause numbers be checked in the same way as a normal entity above    
                               If m_objSystem IsNot Nothing Then
                                   If m_objSystem.EntityID = objEnt.EntityID Then
                                       blnAdd = True
                                       entCategoryXml = GetEntityXMLToAdd(objEnt)
                                   End If
                               End If
                           End If
                       End If
                   End If
               Case EditorTypes.Scope
                   If TypeOf ((objEnt)) Is SystemEntity Then
                       blnAdd = True
                       Dim objClsItem = objEnt.PrimaryClassificationItem.ParentClassificationItem
                       ' Ancestors are added from the highest level down, so each heading is
                       ' already listed when the one below it asks for its insertion point. The
                       ' entity XML is built after them. All three ancestors must exist or this
                       ' throws.
                       Me.AddClassificationItem(objClsItem.ParentClassificationItem.ParentClassificationItem)
                       Me.AddClassificationItem(objClsItem.ParentClassificationItem)
                       Me.AddClassificationItem(objClsItem)
                       entCategoryXml = objEnt.GetScopeXML()
                   End If
               Case EditorTypes.WorkSection
                   ' Added only when the entity's primary classification item sits directly under
                   ' the work section shown.
                   If m_objClassificationItem.ClassificationItemID.Equals(objEnt.PrimaryClassificationItem.ParentClassificationItem.ClassificationItemID) = True Then
                       ' The entity belongs to the work section that the editor is showing, so it can be added
                       entCategoryXml = GetEntityXMLToAdd(objEnt)
                       blnAdd = True
                   End If
           End Select
           ' If we have been authorised to add the entity, add it now
           If (blnAdd = True) Then
               ' Nothing is raised when no XML was produced, even if the editor type allowed the
               ' add.
               If entCategoryXml IsNot Nothing Then
                   ' Only cope with added entities at this point (editing handled by edit event)
                   ' Remove the entity from the list if it is already in it and the editor is updating it (as its type will have changed)
                   If objEnt.Changes.ContainsKey("Type") = True Then
                       ' remove it from the list
                       m_objSorter.RemoveEntityGuidFromList(objEnt.EntityID.ToString)
                   End If
                   ' We check that the entity is not in the list first
                   If (m_objSorter.ContainsEntity(objEnt.EntityID.ToString) = False) Then
                       ' Outside the system editor category entities are not put in the sorter.
                       ' Index stays -1 for them and for entities already listed when the
                       ' insertion point is asked for.
                       If m_objEditorType = EditorTypes.System OrElse objEnt.Type <> Entity.enumEntityType.CategoryEntity Then
                           index = m_objSorter.AddEntityToList(objEnt)
                       End If
                   End If
                   'Now find out the xml for inserting before or after, and whether to insert before or
                   'after based on what the sorter object tells us
                   m_objSorter.GetEntityInsertionPoint(objEnt, index, strPreviousSiblingID)
                   ' Raise the add item event
                   Dim xmlEntity As XmlReader = entCategoryXml.CreateReader
                   xmlEntity.MoveToContent()
                   RaiseEvent AddItem(xmlEntity, objEnt.EntityID.ToString, strPreviousSiblingID, ElementTypes.Entity, bSkipUpdateEditorBindings, replaceIfExists)
               End If
           End If
       End Sub

       Private Function GetEntityXMLToAdd(ByVal objEntity As DorvaBex.Entity) As XElement
           ' A Nothing entity gives Nothing, and AddEntity then adds nothing.
           If objEntity Is Nothing Then
               Return Nothing
           End If
           ' IncludeValidateInfo is set before GetXML, so validate info and outstanding actions
           ' appear only for users allowed to update specifications.
           Dim validateRules As Boolean = ValidateOptions.CurrentOptions.HasPermissionToUpdateSpecifications(True)
           objEntity.IncludeValidateInfo = validateRules
           Dim entityXml = objEntity.GetXML()
           If entityXml IsNot Nothing And validateRules = True Then
               Dim validateActions = objEntity.GetOutstandingValidateActions(True)
               ValidateActionMinimiser.AddValidateActionsXMLToEntity(entityXml, validateActions, False)
           End If

           Return entityXml
       End Function

	''' <summary>
	''' Removes an entity from the active (visible) editor with a known GUID
	''' </summary>
	''' <param name="strGUID">The GUID of the entity to remove</param>
	''' <remarks></remarks>
       Private Sub RemoveEntityWithGUID(ByVal strGUID As String, ByVal objUserInfo As System.Collections.Hashtable, ByVal bSkipCostlyEditorUpdate As Boolean)
           ' Raise the event to remove this entity
           m_objSorter.RemoveEntityGuidFromList(strGUID)
           ' The sorter entry is dropped first so a later add of the same GUID passes the
           ' ContainsEntity check.
           RaiseEvent RemoveEntityElement(strGUID, objUserInfo)
       End Sub

	''' <summary>
	''' Adds a clause item to the editor
	''' </summary>
	''' <param name="objClassificationItem">The clause item to add</param>
	''' <remarks>The sorter is consulted to decide if the item can and should be added, and where to add it.</remarks>
	Private Sub AddClassificationItem(ByVal objClassificationItem As DorvaBex.ClassificationItem)
		Dim intIndex As Integer
		' Grouping-level items are never shown and never reach the sorter.
		If objClassificationItem.CAWSNumberingLevel <> DorvaBex.ClassificationItem.enumCawsLevel.GroupingLevel Then
			Dim strPreviousSiblingID As String = String.Empty
			Dim xmlDesc As XElement = Nothing
               Dim xmldoc As New XDocument
			' We check that the classification item is not in the list first
			Dim objScopeSorter As ScopeEditorItemSorter = CType(m_objSorter, ScopeEditorItemSorter)
			objScopeSorter.GetClassificationItemInsertionPoint(objClassificationItem, intIndex, strPreviousSiblingID)
			' An index of -1 or less means the item is not yet listed. An item already in the
			' editor is left as it is.
			If intIndex <= -1 Then
				'if the Description part of the classification item is not nothing then I will try parsing the content
				If Not String.IsNullOrEmpty(objClassificationItem.Description) Then
					' The description is held as XML markup. XElement.Parse throws
					' XmlException if it is not one well-formed element, and then nothing is
					' added.
					xmlDesc = XElement.Parse(objClassificationItem.Description, LoadOptions.PreserveWhitespace)
				End If
                   Dim xmldocToReturn As New XDocument(New XDeclaration("1.0", "utf-8", "yes"), Nothing)
                   With xmldocToReturn
                       ' The heading is keyed by CAWSNotation, which removal also uses, while the
                       ' description property id is Notation + "_U_Des".
                       .Add(<Ents cde=<%= objClassificationItem.CAWSNotation %> ttl=<%= objClassificationItem.Title %>>
                                 <EBdyU>
                                     <Pr id=<%= objClassificationItem.Notation + "_U_Des" %> isx=<%= objClassificationItem.IsDescriptionExcluded %>>
                                         <PrN><Txt>Description</Txt></PrN>
                                         <PrV><%= xmlDesc %></PrV>
                                         <isExcluded><%= objClassificationItem.IsDescriptionExcluded %></isExcluded>
                                         <isParked><%= objClassificationItem.IsDescriptionParked %></isParked>
                                         <isVisible><%= objClassificationItem.IsDescriptionVisible %></isVisible>
                                     </Pr>
                                 </EBdyU>
                             </Ents>)
                   End With
				Dim xmlPreamble As XmlReader = xmldocToReturn.CreateReader
				xmlPreamble.MoveToContent()
				intIndex = objScopeSorter.AddClassificationItemToList(objClassificationItem)

				If intIndex = -1 Then
					'Now get the previous sibling in which to insert this xml into
                       objScopeSorter.GetClassificationItemInsertionPoint(objClassificationItem, intIndex, strPreviousSiblingID)
                       RaiseEvent AddItem(xmlPreamble, objClassificationItem.ClassificationItemID.ToString, strPreviousSiblingID, ElementTypes.ClassificationItem, False, True)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Removes a clause item from the active (visible) editor
	''' </summary>
	''' <param name="objClassificationItem">The clause item to remove</param>
	''' <remarks></remarks>
	Private Sub RemoveClassificationItem(ByVal objClassificationItem As DorvaBex.ClassificationItem)
		' Same cast as in AddClassificationItem, so removal also needs a scope editor's
		' sorter.
		Dim objScopeSorter As ScopeEditorItemSorter = CType(m_objSorter, ScopeEditorItemSorter)
		objScopeSorter.RemoveClassificationItemFromList(objClassificationItem)
		' The element is removed by CAWSNotation, matching the cde attribute written when it
		' was added.
		RaiseEvent RemoveClassificationItemElement(objClassificationItem.CAWSNotation)
	End Sub


	''' <summary>
	''' Removes a classification item from the active (visible) editor with a known notation
	''' </summary>
	''' <param name="strNotation">The notation of the classification item to remove</param>
	''' <remarks></remarks>
	Private Sub RemoveClassificationItem(ByVal strNotation As String)
		Dim objScopeSorter As ScopeEditorItemSorter = CType(m_objSorter, ScopeEditorItemSorter)
		objScopeSorter.RemoveClassificationItemFromList(strNotation)
		RaiseEvent RemoveClassificationItemElement(strNotation)
	End Sub

       Friend Sub KeywordSetAsIdentifier(objEntity As Entity, ByVal objKeyword As Keyword, ByVal strElementText As String, Optional editorIds As List(Of Guid) = Nothing)
           ' Empty or Nothing text changes nothing.
           If String.IsNullOrEmpty(strElementText) = False Then
               ' A suffix already in use for this notation stops here with a message, and nothing
               ' is changed.
               If objEntity.IdentifierIsInUse(objEntity.Notation, strElementText, False) Then
                   Dim message As New QUAVOVEXGenericMessageBox With {.Caption = "Suffix Rename", .Title = $"""{strElementText}"" is already in use as a suffix"}
                   message.SetIcon(System.Drawing.SystemIcons.Error)
                   message.SubMessage = $"Specify a different clause title suffix value for {objEntity.FormatedNotation} {objEntity.ClauseTitleFull}."
                   message.ShowDialog()
                   Exit Sub
               End If

               ' Editor IDs are worked out once and shared by every update below.
               If editorIds Is Nothing Then
                   editorIds = EditorIdHelper.GetEditorIdsForUpdate(objEntity, objKeyword, True)
               End If
               'Remove identifier from any other keyword and update
               For Each kw In objEntity.GetUniversalKeywords
				' Clearing every flag before setting this one leaves at most one universal
				' keyword as identifier. objKeyword itself may be cleared here and is set
				' again below.
				If kw.IsIdentifier = True Then
					kw.IsIdentifier = False
                       kw.Update(False, False, False, editorIds, SaveListItemType.None)
				End If
			Next

			objKeyword.IsIdentifier = True
               objKeyword.Update(editorIds, SaveListItemType.None)

               'set the clause suffix
               UpdateClauseSuffix(objEntity, objKeyword.GuidanceID, strElementText)
           End If
       End Sub
   End Class
