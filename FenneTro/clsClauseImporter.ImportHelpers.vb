' Helpers for the partial clause importer that fetch a worksection's clauses and office master
' clauses from the online services, walk "appears with" keyword links to count linked entities
' still to import, and import a single clause or office master clause into m_objUserSpecification.
' Progress goes through m_objListener.Worker as a running total held in _overallProgress, so each
' report builds on earlier ones. Office master imports reset m_LstID and the OM counters before
' mapping and read them straight after, then hand over to ImportClause or ImportWorksection.
' Service and import failures are logged and passed to m_objListener.ErrorHandler rather than
' rethrown.
Imports ElteNex
Imports ElteNex.Enums
Imports DorvaBex
Imports LorneRen
Imports NorleZo
Imports QUAVOVEXLogging
Imports System.ServiceModel
Imports ElteNex.QUAVOVEXOnlineService

Partial Public Class clsClauseImporter

#Region "Member variables"

#End Region

	#Region "Private methods"

	''' <summary>
	''' Reconciles an incoming clause with an existing one before importing it as an update. It
	''' caches the existing clause, picks the target classification item, keeps the existing title
	''' in the lookup, re-includes the item and its excluded ancestors, removes an excluded copy,
	''' and then calls ImportClauseBody with bUpdate set. It returns the new clause and passes the
	''' item's notation back through strCawsNotation.
	''' </summary>
	Private Function ImportClauseCreateClauseWithSuffix(objClause As QUAVOVEXOnlineService.EntityInfo, objNodeTagInfo As QUAVOVEXNavigatorNodeTag, ByRef objClauseLookup As ClauseImportLookup, bSuppressFeedback As Boolean, bCheckOut As Boolean, objUserStateWrapper As UserStateWrapper, objExistingClause As Entity, objExistingClauses As List(Of Entity), ByRef strCawsNotation As String, isStructural As Boolean, Optional ByVal bFromOfficeMasters As Boolean = False, Optional editorIds As List(Of Guid) = Nothing, Optional bChildEntity As Boolean = False) As Entity
		Dim bUpdate = True
		Dim objNewClause As Entity
		' The existing clause is added to the cache, marked provisional, only when its key is not
		' cached yet; an instance already in the cache is left untouched.
		If m_objUserSpecification.CacheAccessor.Read(Of Entity)(objExistingClause.GetEntityKey) Is Nothing Then
			objExistingClause.MarkAsProvisional()
			m_objUserSpecification.CacheAccessor.Add(Of Entity)(objExistingClause.GetEntityKey, objExistingClause, False)
		End If
		Dim objNewClassificationItem As ClassificationItem
		' For group "00" the classification item comes from the existing clause's notation; in
		' every other case it comes from the incoming clause's notation.
		If objNodeTagInfo.Group.Equals("00") AndAlso objExistingClause IsNot Nothing Then
			objNewClassificationItem = m_objUserSpecification.GetClassificationItemByCawsNotation(objExistingClause.Notation)
		Else
			objNewClassificationItem = m_objUserSpecification.GetClassificationItemByCawsNotation(objClause.Notation)
		End If

		If objExistingClause IsNot Nothing AndAlso objExistingClause.Type <> Entity.enumEntityType.ProjectSection Then
			' The lookup is keyed by the office master ID when the existing clause has one,
			' otherwise by its source entity ID. The full title is stored as an override so the
			' import keeps the existing clause's title.
			Dim objClauseLookupUpdate = objClauseLookup.GetByID(IIf(objExistingClause.OfficeMasterID IsNot Nothing, objExistingClause.OfficeMasterID, objExistingClause.SourceEntityID))
			If objClauseLookupUpdate IsNot Nothing Then
				objClauseLookupUpdate.TitleOveride = objExistingClause.ClauseTitleFull
				objClauseLookup.AddOrUpdateEntity(objClauseLookupUpdate)
			End If
		End If

		' Re-including climbs the parent chain and stops at the first ancestor that is not
		' excluded. For example, if the item and its parent are excluded and the grandparent is
		' not, the item and parent are cleared and saved, and the loop ends at the grandparent.
		If objNewClassificationItem.Excluded Then
			objNewClassificationItem.Excluded = False
			objNewClassificationItem.Update(Nothing, SaveListItemType.None)
			Dim objClassificationItem = objNewClassificationItem.ParentClassificationItem
			Do While Not objClassificationItem Is Nothing
				If Not objClassificationItem.Excluded Then
					Exit Do
				End If
				objClassificationItem.Excluded = False
				objClassificationItem.Update(Nothing, SaveListItemType.None)
				objClassificationItem = objClassificationItem.ParentClassificationItem
			Loop
		End If
		' Editor IDs are attached only when the item is already in the save list and the caller
		' supplied IDs.
		If m_objUserSpecification.SaveListManager.IsInSaveList(objNewClassificationItem) AndAlso editorIds IsNot Nothing Then
			m_objUserSpecification.SaveListManager.AddEditorIdToExistingSaveListItems(objNewClassificationItem.GetEntityKey(), editorIds)
		End If
		' Only the first excluded clause among the existing clauses is removed, which clears the
		' way for the re-imported one.
		Dim objExistingCopiedClause = objExistingClauses.Where(Function(c) c.IsExcluded).FirstOrDefault
		If objExistingCopiedClause IsNot Nothing Then
			objExistingCopiedClause.Remove(editorIds, isStructural, False, False)
		End If
		objNewClause = ImportClauseBody(objClause, objNewClassificationItem, bSuppressFeedback, bUpdate, objClauseLookup, bCheckOut, objUserStateWrapper, isStructural, editorIds, objExistingClause, objExistingClauses, bFromOfficeMasters, False)
		' The sort order the import assigned is copied back to the incoming info, so the caller
		' sees the imported position.
		objClause.SortOrder = objNewClause.SortOrder
		strCawsNotation = objNewClassificationItem.Notation
		Return objNewClause
	End Function

	''' <summary>
	''' Walks the "appears with" entities of every keyword depth-first. It adds each related entity
	''' that is not already in lstChildEntites and has no matching entity in the specification, and
	''' it raises intEntityCount by one for each entity added. It recurses into every related
	''' entity, including ones already in the list.
	''' </summary>
	Private Sub GetRecursiveChildEntites(objEntityInfo As QUAVOVEXOnlineService.EntityInfo, ByRef intEntityCount As Integer, ByRef lstChildEntites As List(Of QUAVOVEXOnlineService.EntityInfo))
		For Each objKeyword In objEntityInfo.Keywords
			If objKeyword.IsAppearsWith AndAlso objKeyword.AppearsWithEntities IsNot Nothing Then
				For Each objRelatedEntityInfo In objKeyword.AppearsWithEntities
					If Not lstChildEntites.Select(Function(c) c.EntityID).Contains(objRelatedEntityInfo.EntityID) Then
						Dim lstEntities = m_objUserSpecification.GetEntitiesByCawsNotation(objRelatedEntityInfo.Notation)
						' A related office master counts as present only if an entity at its
						' notation has the same OfficeMasterID. Any other related entity counts as
						' present if any non-office-master entity exists at its notation.
						If objRelatedEntityInfo.OfficeMasterID IsNot Nothing AndAlso objRelatedEntityInfo.OfficeMasterID <> Guid.Empty Then
							If Not lstEntities.Where(Function(e) e.OfficeMasterID IsNot Nothing AndAlso e.OfficeMasterID = objRelatedEntityInfo.OfficeMasterID).Any Then
								lstChildEntites.Add(objRelatedEntityInfo)
								intEntityCount += 1
							End If
						Else
							If Not lstEntities.Where(Function(e) Not e.IsOfficeMaster).Any Then
								lstChildEntites.Add(objRelatedEntityInfo)
								intEntityCount += 1
							End If
						End If
					End If
					GetRecursiveChildEntites(objRelatedEntityInfo, intEntityCount, lstChildEntites)
				Next
			End If
		Next
	End Sub

	''' <summary>
	''' Returns Nothing for a Nothing input. Otherwise it copies the service classification fields
	''' into a navigator tag, maps Title to ClauseName and PrimaryClassificationItemID to
	''' ClausePrimaryClassificationItemID, and keeps the source object in ClauseObject.
	''' </summary>
	Private Function GetClassificationItemInfo(objEntityClassificationItem As QUAVOVEXOnlineService.EntityClassificationItem) As QUAVOVEXNavigatorNodeTag
		If objEntityClassificationItem Is Nothing Then
			Return Nothing
		Else
			Return New QUAVOVEXNavigatorNodeTag() With {
				.Group = objEntityClassificationItem.Group,
				.GroupName = objEntityClassificationItem.GroupName,
				.SubGroup = objEntityClassificationItem.SubGroup,
				.SubGroupName = objEntityClassificationItem.SubGroupName,
				.WorkSection = objEntityClassificationItem.WorkSection,
				.WorkSectionName = objEntityClassificationItem.WorkSectionName,
				.GroupGuidanceID = objEntityClassificationItem.GroupGuidanceID,
				.SubGroupGuidanceID = objEntityClassificationItem.SubGroupGuidanceID,
				.WorkSectionGuidanceID = objEntityClassificationItem.WorkSectionGuidanceID,
				.GroupClassificationItemID = objEntityClassificationItem.GroupClassificationItemID,
				.SubGroupClassificationItemID = objEntityClassificationItem.SubGroupClassificationItemID,
				.WorkSectionClassificationItemID = objEntityClassificationItem.WorkSectionClassificationItemID,
				.ClausePrimaryClassificationItemID = objEntityClassificationItem.PrimaryClassificationItemID,
				.ClauseNumber = objEntityClassificationItem.ClauseNumber,
				.ClauseName = objEntityClassificationItem.Title,
				.ClauseGuidanceID = objEntityClassificationItem.GuidanceID,
				.ClauseLastModified = objEntityClassificationItem.LastModifiedDate,
				.ClauseSortOrder = objEntityClassificationItem.EntitySortOrder,
				.ClauseObject = objEntityClassificationItem
			}
		End If
	End Function

	''' <summary>
	''' Progress is cumulative: calls with 10 and then 5 report 10 and then 15. While cancellation
	''' is pending, nothing is reported and the listener's Cancel flag is set instead.
	''' </summary>
	Private Sub UpdateProgressMessage(progressPercentage As Integer, progressText As String)
		If Not m_objListener.Worker.CancellationPending Then
			_overallProgress += progressPercentage
			m_objListener.Worker.ReportProgress(CType(_overallProgress, Integer), New String() {_progTitle, progressText})
		Else
			m_objListener.Cancel = True
		End If
	End Sub

	''' <summary>
	''' Produces the stored XML value for a keyword. Office master keywords keep their own XML, with
	''' the id of each RlEnt element rewritten to match a related entity. Other keywords get new XML
	''' with one RlEnt fragment per related entity, or "&lt;Txt&gt;&lt;/Txt&gt;" when there are
	''' none.
	''' </summary>
	Private Function BuildKeywordValueXML(objKeyword As QUAVOVEXOnlineService.KeywordInfo) As String
		Dim strKeywordXml As String = "<Txt></Txt>"
		If objKeyword.OfficeMasterID IsNot Nothing Then
			Try
				Dim xmlContent = XElement.Parse(objKeyword.KeywordValue)
				' If the value does not parse, or AppearsWithEntities is Nothing, the exception is
				' caught and the raw keyword value is returned unchanged.
				For Each xElementOMPMRLEntId In xmlContent.Descendants(XName.Get("RlEnt", ""))
					For Each objEntityInfoInner In objKeyword.AppearsWithEntities
						If objEntityInfoInner.OfficeMasterID IsNot Nothing Then
							If objEntityInfoInner.OfficeMasterID.Value.ToString = xElementOMPMRLEntId.@id Then
								xElementOMPMRLEntId.SetAttributeValue("id", objEntityInfoInner.OfficeMasterID)
							End If
						Else
							' The match is a substring test on the related entity's body XML, so
							' any body containing the id text gets that RlEnt pointed at its
							' EntityID.
							If objEntityInfoInner.BodyXml IsNot Nothing AndAlso objEntityInfoInner.BodyXml.Contains(xElementOMPMRLEntId.@id) Then
								xElementOMPMRLEntId.SetAttributeValue("id", objEntityInfoInner.EntityID)
							End If
						End If
					Next
				Next
				Return xmlContent.ToString()
			Catch ex As Exception
				Return objKeyword.KeywordValue
			End Try
		Else
			' Each fragment's id is the office master ID when the related entity has one,
			' otherwise its EntityID. KeywordXmlHelper then combines the fragments into one value.
			Dim lstKeywordList As New List(Of String)
			If objKeyword.AppearsWithEntities IsNot Nothing AndAlso objKeyword.AppearsWithEntities.Count > 0 Then
				For Each objEntityInfoInner In objKeyword.AppearsWithEntities
					If objEntityInfoInner.OfficeMasterID IsNot Nothing Then
						lstKeywordList.Add((<Txt>
												<RlEnt id=<%= objEntityInfoInner.OfficeMasterID %>>
													<Txt><%= objEntityInfoInner.Title %></Txt>
												</RlEnt>
											</Txt>).ToString())
					Else
						lstKeywordList.Add((<Txt>
												<RlEnt id=<%= objEntityInfoInner.EntityID %>>
													<Txt><%= objEntityInfoInner.Title %></Txt>
												</RlEnt>
											</Txt>).ToString())
					End If
				Next
				strKeywordXml = DorvaBex.KeywordXmlHelper.CreateXmlForKeyword(lstKeywordList)
			End If
			Return strKeywordXml
		End If
	End Function

	''' <summary>
	''' Returns a worksection's standard clauses followed by the office master clauses that apply to
	''' the current contract. On any failure it logs the error, reports it to the listener and
	''' returns Nothing rather than an empty list.
	''' </summary>
	Private Function ProcessWorksectionTag(worksection As QUAVOVEXNavigatorNodeTag, clauseDownloadService As ClauseDownloadServiceClient, officeMasterService As OfficeMastersClient) As List(Of EntityInfo)
		Dim lstClauses As New List(Of EntityInfo)
		Dim arrClauses() As EntityInfo
		Dim lstOfficeMasters() As OfficeMasterInfoCompressed = Nothing
		Dim strContractCode As String = String.Empty
		Dim obsfuscatedWebServiceToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

		If Not String.IsNullOrEmpty(m_objUserSpecification.ContractNumber) Then
			strContractCode = m_objUserSpecification.ContractNumber
		End If

		' The initial 10 percent step is reported only when no progress has been reported yet.
		If _overallProgress = 0 Then
			_overallProgress += 10
			m_objListener.Worker.ReportProgress(CType(_overallProgress, Integer), New String() {_progTitle, "Getting clauses…"})
		End If
		Try
			'Get clauses
			If worksection.ClassificationItemType = ClassificationItem.ClassificationItemType.ExistingProject AndAlso Not String.IsNullOrEmpty(m_objUserSpecification.ContractNumber) Then
				' Existing-project worksections are fetched by contract code when the
				' specification has a contract number; all others use the general worksection
				' call.
				arrClauses = clauseDownloadService.GetWorksectionByContractCode2(worksection.Group, worksection.SubGroup, worksection.WorkSection, m_objUserSpecification.ContractNumber, obsfuscatedWebServiceToken)
			Else
				arrClauses = clauseDownloadService.GetWorksection2(worksection.Group, worksection.SubGroup, worksection.WorkSection, obsfuscatedWebServiceToken)
			End If
			lstClauses.AddRange(arrClauses)
			'Get office master clauses
			lstOfficeMasters = officeMasterService.GetOfficeMastersPMClausesforWorkSection2(worksection.WorkSectionGuidanceID.Replace("_"c, "-"c), strContractCode, obsfuscatedWebServiceToken, False)
			If lstOfficeMasters.Count > 0 Then
				For Each objOMInfo In lstOfficeMasters
					' Office masters classified under "05" are given a "-1" contract marker, so
					' the check below includes them whatever the contract code.
					If objOMInfo._Classification.StartsWith("05") Then
						objOMInfo._PMContract = <Contracts><Contract>-1</Contract></Contracts>
					End If
					If Not String.IsNullOrEmpty(CStr(objOMInfo._PMContract)) Then
						Dim xElementPMContracts = objOMInfo._PMContract
						If xElementPMContracts IsNot Nothing Then
							' Only the first Contract element is checked. It must equal the
							' current contract code or "-1" for the office master to be mapped and
							' added.
							If xElementPMContracts.Elements().First.Value.Equals(strContractCode) OrElse xElementPMContracts.Elements().First.Value.Equals("-1") Then
								lstClauses.Add(MapOfficeMasterInfoCompressedToEntityInfo(objOMInfo))
							End If
						End If
					End If
				Next
			End If
			Return lstClauses
		Catch ex As Exception
			Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
			m_objListener.ErrorHandler(ex)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Runs only for office master editors. For each office master entity checked out by another
	''' user or on another machine, every non-office-master descendant that has no checkout user is
	''' checked out on that holder's behalf, with the same user, machine and time. Each descendant
	''' gets its own single-item checkout call, and its stored checkout information is refreshed
	''' afterwards.
	''' </summary>
	Private Sub CheckoutQUAVOVEXChildrenWithCheckedOutOMParents()
		If m_objUserSpecification.IsOfficeMasterEditor Then
			Dim lstCheckoutOMItems = m_objUserSpecification.GetAllEntities().ToList.Where(Function(e) e.IsOfficeMaster AndAlso (e.CheckedOutUserId <> UserUtility.LoggedInUserID OrElse e.CheckedOutMachine <> Environment.MachineName)).ToList
			For Each omEntity In lstCheckoutOMItems
				Dim lstCheckedoutItems = omEntity.GetChildEntities(True).Where(Function(e) Not e.IsOfficeMaster AndAlso e.CheckedOutUserId = Nothing).ToList
				For Each objCheckedoutEntity In lstCheckedoutItems
					Dim objCheckoutItem = objCheckedoutEntity.ParentSpec.MultiplayerManager.CreateCheckoutItem(objCheckedoutEntity.EntityID, objCheckedoutEntity.Notation)
					objCheckoutItem.ActionType = SelmeLia.CheckoutAction.CheckoutAdd
					objCheckoutItem.User = omEntity.CheckedOutUserId
					objCheckoutItem.MachineName = omEntity.CheckedOutMachine
					objCheckoutItem.LastModified = omEntity.CheckedOutTime
					objCheckedoutEntity.ParentSpec.MultiplayerManager.DoCheckout(New List(Of SelmeLia.ICheckoutItem) From {objCheckoutItem})
					objCheckedoutEntity.UpdateCheckedOutInformation()
				Next
			Next
		End If
	End Sub

	''' <summary>
	''' Imports one office master clause described by userState.ClauseInfo. The Finally block resets
	''' m_UseOfficeMasterFeedback and SuppressEmptyValueUpdate on every exit, including the early
	''' return and a caught exception.
	''' </summary>
	Private Sub ImportOfficeMasterClause(officeMaster As QUAVOVEXOnlineService.OfficeMasterInfoCompressed, userState As UserStateWrapper, isStructural As Boolean)
		Try
			Dim objEntityInfo As QUAVOVEXOnlineService.EntityInfo
			With userState
				Dim objNodeTagInfo As QUAVOVEXNavigatorNodeTag = .ClauseInfo
				If officeMaster Is Nothing Then Return
				' Only the missing names are looked up, using underscore-joined notations such as
				' "G_S" and "G_S_W". An empty title from the service leaves the name unchanged.
				If String.IsNullOrEmpty(objNodeTagInfo.GroupName) OrElse String.IsNullOrEmpty(objNodeTagInfo.SubGroupName) OrElse String.IsNullOrEmpty(objNodeTagInfo.WorkSectionName) Then
					Dim strTitle As String = String.Empty
					Using objCawsService As New CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
					If String.IsNullOrEmpty(objNodeTagInfo.GroupName) Then
						strTitle = objCawsService.GetClassificationItemTitle(objNodeTagInfo.Group)
						If Not String.IsNullOrEmpty(strTitle) Then objNodeTagInfo.GroupName = strTitle
					End If
					If String.IsNullOrEmpty(objNodeTagInfo.SubGroupName) Then
						strTitle = objCawsService.GetClassificationItemTitle(objNodeTagInfo.Group & "_" & objNodeTagInfo.SubGroup)
						If Not String.IsNullOrEmpty(strTitle) Then objNodeTagInfo.SubGroupName = strTitle
					End If
					If String.IsNullOrEmpty(objNodeTagInfo.WorkSectionName) Then
						strTitle = objCawsService.GetClassificationItemTitle(objNodeTagInfo.Group & "_" & objNodeTagInfo.SubGroup & "_" & objNodeTagInfo.WorkSection)
						If Not String.IsNullOrEmpty(strTitle) Then objNodeTagInfo.WorkSectionName = strTitle
					End If
					End Using
				End If

				.IsOfficeMaster = True

				' m_LstID is cleared before mapping and counted afterwards, so m_intOMTotalCount
				' reflects only what this mapping collected.
				m_intOMTotalCount = 0
				m_LstID.Clear()
				objEntityInfo = MapOfficeMasterInfoCompressedToEntityInfo(officeMaster)
				m_intOMTotalCount = m_LstID.Count
				m_intOMProgress = 0
				' The count starts at 1 so it includes the clause itself as well as the linked
				' entities found by the walk.
				Dim entityCount As Integer = 1
				m_objListener.Worker.ReportProgress(CType(_overallProgress, Integer), New String() {_progTitle, "Checking for linked clauses..."})
				Dim lstChildEntites As New List(Of QUAVOVEXOnlineService.EntityInfo)
				GetRecursiveChildEntites(objEntityInfo, entityCount, lstChildEntites)
				_progressMessageItemsCount += entityCount
				_progressEntitiesCount = entityCount

				If m_objUserSpecification.IsOfficeMasterEditor Then
					' When an OM clause number is set, the clause's notation and guidance ID are
					' replaced by the tag's clause guidance ID, and the tag's clause number is
					' replaced by that number.
					If objNodeTagInfo.OMPMClauseNumber IsNot Nothing Then
						objEntityInfo.Notation = objNodeTagInfo.ClauseGuidanceID
						objNodeTagInfo.ClauseNumber = CStr(objNodeTagInfo.OMPMClauseNumber.Value)
						objEntityInfo.GuidanceID = objNodeTagInfo.ClauseGuidanceID
					End If
					' For "00_" clauses that have no body, the contract XML text of the office
					' master becomes the body.
					If objEntityInfo.GuidanceID.StartsWith("00_") AndAlso objEntityInfo.BodyXml Is Nothing AndAlso Not String.IsNullOrEmpty(CStr(officeMaster._PMContract)) Then objEntityInfo.BodyXml = CStr(officeMaster._PMContract)
				End If
				If m_objUserSpecification.IsOfficeMasterEditor Then
					Dim objClauseLookup As New ClauseImportLookup
					ImportClause(objEntityInfo, objNodeTagInfo, objClauseLookup, True, False, userState, isStructural, True, Nothing, False)
					m_UseOfficeMasterFeedback = False
					Dim lstOnlineWrapper As New List(Of QUAVOVEXOnlineService.ValidateResult)
					lstOnlineWrapper.AddRange(officeMaster.ValResult)
					' After an editor import, the office master's validation results are mapped
					' and applied to the temporary office master specification before the cache is
					' committed.
					Dim lstSpecWrapper = ElteNex.ValidateMappers.MapOnlineValidateResultsToWrapper(lstOnlineWrapper)
					m_objUserSpecification.UpdateTemporaryOfficeMasterSpecWithValidateFlags(objEntityInfo.OfficeMasterID.Value, lstSpecWrapper, m_objLicenceInfo.LicenceID)
					m_objUserSpecification.CacheAccessor.Commit()
				Else
					' Group "00" clauses go through the worksection import as a one-item array
					' instead of ImportClause.
					If objNodeTagInfo.Group = "00" Then
						'this is an executive summary clause
						ImportWorksection(objNodeTagInfo, {objEntityInfo})
					Else
						m_UseOfficeMasterFeedback = True	'prevents auto-update of VerificationDate to remain unmodified-only when officemasters directed from navigator
						Dim objClauseLookup As New ClauseImportLookup
						ImportClause(objEntityInfo, objNodeTagInfo, objClauseLookup, True, False, userState, isStructural, True, Nothing, False)
						m_objUserSpecification.CacheAccessor.Commit()
					End If
				End If
			End With
		Catch ex As Exception
			Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
			m_objListener.ErrorHandler(ex)
		Finally
			m_UseOfficeMasterFeedback = False
			m_objUserSpecification.SuppressEmptyValueUpdate = False
		End Try
	End Sub

#End Region

End Class
