' Adds, updates and removes specification entities, and posts notifications through
' NotificationCentre so other parts of the program can react. Add and Update run the base class
' first, then post "EntityDataMapper" messages whose hashtable carries the specification and
' parent system IDs. Update also copies title changes to parent keyword links, parks or unparks
' pending validate actions and refreshes the outline spec view. RemoveEntitySpidered walks child
' entities, detaches links to parents that no longer need them, recurses into unused children and
' reports progress. Remove deletes an entity's dependent cached items before the entity itself.
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Xml.XPath


Imports JalriVik
Imports JalriVik.Insights
Imports QUAVOVEXContracts
Imports SelmeLia
Imports DorvaBex.Factories
Imports DorvaBex.RepositoryContracts
Imports QUAVOVEXSpecificationUpdater
Imports QUAVOVEXSpecificationUtil

''' <summary>
''' Form of specification content.
''' </summary>
Partial Public MustInherit Class Entity
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable, IHasUserGuidance

#Region " Private Fields "

#End Region

#Region " Methods "

#Region " Public "

#Region " Shared "

    ''' <summary>
    ''' Given an array of entity ID strings, derives the IDs of the entities which should be considered
    ''' orphaned and removed, using both the keyword links stored in the specification database and
    ''' the unsaved keyword links held in the cache.
    ''' </summary>
    ''' <param name="objSpec"></param>
    ''' <param name="objClauses">Input array of entity GUID strings</param>
    ''' <returns>Array of entity GUID strings</returns>
    Public Shared Function GetClausesToRemove(ByVal objSpec As Specification, ByVal objClauses() As String) As String()
        ' An empty input returns the same array instance without touching the database or cache.
        If objClauses.Length = 0 Then Return objClauses
        ' Extract all valid GUID strings into a temporary list
        Dim objClauseIDs As New List(Of Guid)
        ' Duplicate strings are collapsed and strings that are not GUIDs are dropped, so they can
        ' never appear in the result; returned IDs come back in Guid.ToString form rather than as
        ' the caller wrote them.
        For Each strClauseID As String In objClauses.Distinct
            Dim _entityID As Guid
            If Guid.TryParse(strClauseID, _entityID) Then
                objClauseIDs.Add(_entityID)
            End If
        Next

        Dim objPossibleKeywordLinks As New List(Of KeywordLinkInfo)
        Dim objLinks As New List(Of KeywordLinkInfo)
        Dim objAllKeywordLinks As New List(Of KeywordLinkInfo)
        Dim objRemoveClauses As New List(Of String)


        ' Must request database, due to access the critical KEYWORD_NAME property of the KeywordLinkInfo object
        Using objConnection As IDbConnection = ConnectionFactory.GetIDBConnection(objSpec.URL)
            ' The connection is opened here for the repository query and closed explicitly before
            ' the Using block disposes it.
            objConnection.Open()
            Using kwRepo As New KeywordLinkInfoRepository(objSpec, objConnection)
                ' Saved keyword links for the parsed IDs; unsaved links are not returned by this
                ' query and are gathered from the cache below.
                objLinks = kwRepo.GetByEntityIds(objClauseIDs).ToList
            End Using
            objConnection.Close()
        End Using


        ' Cross join of the IDs with every cached KeywordLinkInfo, keeping only dirty links whose
        ' child is one of the IDs; because the IDs are distinct, each cached link is picked at
        ' most once.
        objPossibleKeywordLinks = (From clGuid In objClauseIDs
                                   From keywordLinks In objSpec.CacheAccessor.Read(Of KeywordLinkInfo)()
                                   Where keywordLinks.ChildEntityID = clGuid _
                                     AndAlso keywordLinks.IsDirty
                                   Select keywordLinks).ToList()


        ' When both sources have links, Union removes duplicates by KeywordLinkInfo's equality;
        ' otherwise the non-empty list is used, and if both are empty the result is the empty
        ' database list.
        If objPossibleKeywordLinks.Any AndAlso objLinks.Any Then
            objAllKeywordLinks = objPossibleKeywordLinks.Union(objLinks).ToList
        ElseIf Not objPossibleKeywordLinks.Any Then
            objAllKeywordLinks = objLinks
        ElseIf Not objLinks.Any Then
            objAllKeywordLinks = objPossibleKeywordLinks
        End If

        For Each objClauseID As Guid In objClauseIDs
            ' Counted by the entity owning the link's parent keyword: an ID with 0 or 1 such links
            ' is returned for removal, while one with 2 or more is kept.
            If objAllKeywordLinks.Where(Function(kwl) kwl.ParentKeyword.ParentEntityID = objClauseID).Count < 2 Then
                objRemoveClauses.Add(objClauseID.ToString)
            End If
        Next

        Return objRemoveClauses.ToArray
    End Function
#End Region

#End Region

#End Region

#Region " Functions "

#Region " Public "

#Region " Shared "

    ''' <summary>
    ''' Returns the number of distinct IDs among saved entities with this notation plus pending
    ''' checkout adds, which is used as the next sort position; any exception is swallowed and the
    ''' function ends without a Return, so the Integer result is 0.
    ''' </summary>
    Public Overloads Shared Function GetNextSortOrder(ByVal objSpec As Specification,
                                                      ByVal strCawsNotation As String) As Integer
        Try
            Dim lngSortOrder As Integer = 0
            Dim lstEntities As List(Of Entity) = objSpec.GetEntitiesByCawsNotation(strCawsNotation)
            Dim lstEntityIds As IEnumerable(Of Guid) = From e In lstEntities
                                                       Select e.EntityID
            Dim lstCheckoutItems As IQueryable(Of Guid) = From e In objSpec.MultiplayerManager.GetItemsByNotation(strCawsNotation, CheckoutAction.Add)
                                                          Select e.ID
            ' Union counts an ID once even if it is both saved and pending as an add.
            ' For example, 3 saved clauses plus 1 new pending add gives 4.
            Dim lstNextSort As IEnumerable(Of Guid) = lstEntityIds.Union(lstCheckoutItems)
            ' With no saved or pending items the sort order stays 0.
            If Not lstNextSort Is Nothing AndAlso lstNextSort.Any = True Then
                lngSortOrder = lstNextSort.Count
            End If
            Return lngSortOrder
        Catch ex As Exception
        End Try
    End Function

#End Region

#End Region

#End Region

#Region " Subr "

#Region " Public "

    ''' <summary>
    ''' Uses the spidered parent system IDs, unlike RaiseUpdateNotification, which uses the direct
    ''' ones; subscribers read the hashtable by these exact key strings, including "ParentEntitys".
    ''' </summary>
    Public Overrides Sub RaiseAddNotification()
        MyBase.RaiseAddNotification()

        Dim parentSystemIDs() As Guid = Me.GetParentSystemIDsSpidered
        Dim parentEntitys() As Entity = Me.GetParentEntities()

        Dim data As New Hashtable
        data.Add("Specification", Me.ParentSpec)
        data.Add("ParentSystems", parentSystemIDs)
        data.Add("ParentEntitys", parentEntitys)
        NotificationCentre.DefaultCentre.PostNotification("EntityDataMapper.Add", Me, data)

    End Sub

    Public Overrides Sub RaiseUpdateNotification()
        MyBase.RaiseUpdateNotification()

        Dim parentSystems() As Guid = Me.GetParentSystemIDs
        Dim parentEntitys() As Entity = Me.GetParentEntities()

        Dim data As New Hashtable
        data.Add("Specification", Me.ParentSpec)
        ' True for any changed key beginning with "Status", such as "Status01" or "Status02".
        Dim statusChanged As Boolean = Me.Changes.Keys.Cast(Of Object).Where(Function(k) k.ToString.StartsWith("Status")).Any
        data.Add("StatusChanged", statusChanged)

        Dim simpleUpdate As Boolean = True
        ' A change of "Type" marks the update as not simple, which subscribers can use to decide
        ' how much to refresh.
        If Me.Changes.ContainsKey("Type") Then
            simpleUpdate = False
        End If

        data.Add("SimpleUpdate", simpleUpdate)
        data.Add("ParentSystems", parentSystems)
        data.Add("ParentEntitys", parentEntitys)
        data.Add("SuffixVisible", Me.ShowSuffix)
        NotificationCentre.DefaultCentre.PostNotification("EntityDataMapper.Update", Me, data)

    End Sub

    ''' <summary>
    ''' Reads the parent specification from the m_objParentSpec field rather than the ParentSpec
    ''' property used elsewhere in this class.
    ''' </summary>
    Public Sub RaiseDeleteNotification(ByVal entitiesRemoved() As Guid)

        MyBase.RaiseDeleteNotification(entitiesRemoved)

        Dim data As New Hashtable
        data.Add("Specification", m_objParentSpec)
        data.Add("ParentSystems", Me.GetParentSystemIDsSpidered)
        data.Add("EntitiesRemoved", entitiesRemoved)
        NotificationCentre.DefaultCentre.PostNotification("EntityDataMapper.Remove", Me, data)

    End Sub

    Public Overloads Sub Add(Optional ByVal bSuppressNotification As Boolean = False,
                             Optional ByVal objEditorIDs As List(Of Guid) = Nothing,
                             Optional ByVal saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        ' With no editor IDs given, a SystemOutline entity passes Nothing to the base Add, and
        ' other entity types pass their parent system IDs.
        If objEditorIDs Is Nothing Then
            objEditorIDs = If(Me.Type = enumEntityType.SystemOutline, Nothing, Me.GetParentSystemIDs.ToList)
        End If
        MyBase.Add(bSuppressNotification, objEditorIDs, saveQueueItemType)

        ' Posts the Add message directly instead of calling RaiseAddNotification; a Nothing editor
        ' list is sent as an empty array.
        If Not bSuppressNotification Then
            Dim data As New Hashtable
            data.Add("Specification", Me.ParentSpec)
            data.Add("ParentSystems", If(objEditorIDs, New List(Of Guid)).ToArray)
            NotificationCentre.DefaultCentre.PostNotification("EntityDataMapper.Add", Me, data)
        End If
    End Sub

    ''' <summary>
    ''' Delegates to the overload with notifications enabled.
    ''' </summary>
    Public Overrides Sub Update(Optional objEditorIDs As List(Of Guid) = Nothing,
                                Optional ByVal saveQueueItemType As SaveListItemType = SaveListItemType.Editor)

        Me.Update(False, objEditorIDs, saveQueueItemType)

    End Sub

    Public Overloads Sub Update(bSuppressNotifications As Boolean,
                                Optional objEditorIDs As List(Of Guid) = Nothing,
                                Optional ByVal saveQueueItemType As SaveListItemType = SaveListItemType.Editor)

        MyBase.Update(objEditorIDs, saveQueueItemType)

        ' A change to the latest type keyword's Excluded flag counts as a full-title change
        ' alongside Title and Suffix.
        Dim keyword As Keyword = Me.GetLatestTypeKeyword()
        Dim changedTitleFull As Boolean =
            Me.Changes.ContainsKey("Title") Or
            Me.Changes.ContainsKey("Suffix") Or
            (keyword IsNot Nothing AndAlso keyword.Changes.ContainsKey("Excluded"))

        ' Every parent keyword link stores a copy of the full title, so each one is rewritten and
        ' saved; a KeywordDataMapper.Update is posted per link, with the link's parent keyword as
        ' sender.
        If changedTitleFull Then
            For Each objKeywordLink As KeywordLinkInfo In Me.GetParentKeywordLinks
                objKeywordLink.LinkTitle = Me.ClauseTitleFull
                objKeywordLink.Update(objEditorIDs, saveQueueItemType)
                If Not bSuppressNotifications Then
                    Dim data As New Hashtable
                    data.Add("Specification", Me.ParentSpec)
                    data.Add("StatusChanged", False)
                    data.Add("ComponentChanged", False)
                    NotificationCentre.DefaultCentre.PostNotification("KeywordDataMapper.Update", objKeywordLink.ParentKeyword, data)
                End If
            Next
        End If


        ' Pending validate actions where this entity is either the parent or the item itself.
        Dim lstValidateActions As List(Of ValidateAction) = (From v In Me.ParentSpec.CacheAccessor.Read(Of ValidateAction)()
                                                             Where (v.ParentEntityID = Me.EntityID Or v.ItemID = Me.EntityID) _
                                                               And v.ActionStatus = ValidateAction.ValidateActionStatus.Pending
                                                             Select v).ToList

        Dim parked As Boolean
        Dim setActionsParked As Boolean
        ' Only the first matching branch applies. Un-excluding the entity unparks all pending
        ' actions. A Status01 change in the Performance stage, or a Status02 change in the Full
        ' stage, sets each action's IsParked to whether the entity's status is Parked. For
        ' example, in the Full stage a Status02 change to Parked parks every pending action. Any
        ' other change leaves the actions alone.
        If lstValidateActions.Any Then
            parked = False
            setActionsParked = False
            If Me.Changes.ContainsKey("Excluded") AndAlso Not Me.Excluded Then
                parked = False
                setActionsParked = True
            ElseIf Me.Changes.ContainsKey("Status01") And Me.ParentSpec.Stage = Specification.enumStages.Performance Then
                setActionsParked = True
                If Me.Status = Entity.EntityStatus.Parked Then
                    parked = True
                Else
                    parked = False
                End If
            ElseIf Me.Changes.ContainsKey("Status02") And Me.ParentSpec.Stage = Specification.enumStages.Full Then
                setActionsParked = True
                If Me.Status = Entity.EntityStatus.Parked Then
                    parked = True
                Else
                    parked = False
                End If
            End If
            If setActionsParked Then
                For Each objValidateAction In lstValidateActions
                    objValidateAction.IsParked = parked
                    objValidateAction.Update(objEditorIDs, saveQueueItemType)
                Next
            End If
        End If

        Dim lstChangedKeywords As List(Of Keyword) = Me.GetUniversalKeywords.ToList
        ' The outline spec view is updated when any universal keyword has unsaved changes or the
        ' full title changed; it runs even when notifications are suppressed.
        If lstChangedKeywords.Any(Function(c) c.Changes.Count > 0) OrElse changedTitleFull Then
            ' Update the outline specification view
            Me.ParentSpec.OutlineSpecViewModel().Update(Nothing, saveQueueItemType)
        End If

        ' The update notification and the office master guidance refresh both run only when
        ' notifications are not suppressed.
        If Not bSuppressNotifications Then

            Me.RaiseUpdateNotification()

            If Me.ParentSpec.IsOfficeMasterEditor Then
                ValidateActionHelper.CurrentActionHelper().UpdateEntityOMValidateGuidance(Me)
            End If
        End If
    End Sub

    Public Sub RemoveEntitySpidered(ByVal parentSystemIDs As List(Of Guid),
                                    Optional ByVal isStructuralSave As Boolean = False,
                                    Optional ByVal binaryFileFlags As List(Of Tuple(Of Guid, Guid)) = Nothing,
                                    Optional ByVal listener As BackgroundWorker = Nothing,
                                    Optional ByVal totalEntitiesToRemove As Integer = 0,
                                    Optional ByRef index As Decimal = 0,
                                    Optional removedIDs As List(Of Guid) = Nothing)

        Dim structuralSave = isStructuralSave
        ' Children are sorted by Notation and then reversed, so they are handled in descending
        ' notation order.
        Dim lstChildEntities As List(Of Entity) = Me.GetChildEntities(False).OrderBy(Function(ent) ent.Notation).Reverse.ToList

        ' A system entity first detaches itself from its own parent entities before its children
        ' are handled.
        If TypeOf Me Is SystemEntity Then
            Me.RemoveSuperSystemLinks(parentSystemIDs, isStructuralSave)
        End If

        Dim allParents As New List(Of Entity)
        For Each objEntity In lstChildEntities
            Dim parentEntities As List(Of Entity) = objEntity.GetParentEntities.Distinct.ToList
            Dim lstEntitiesToRemove As New List(Of Entity)
            ' A SystemOutline parent is detached only if it is among parentSystemIDs and either
            ' this is a structural save or it holds no child link to this child. Any other parent
            ' is detached when nothing uses it and it is unsaved or has no binary flag for these
            ' systems.
            For Each p As Entity In parentEntities
                If p.Type = enumEntityType.SystemOutline Then
                    Dim ps As SystemEntity = CType(p, SystemEntity)
                    If structuralSave OrElse ps.GetChildEntityLinkCount(objEntity.EntityID) = 0 Then
                        If parentSystemIDs.Contains(ps.EntityID) Then lstEntitiesToRemove.Add(ps)
                    End If
                ElseIf p.UsedByCount = 0 Then
                    If (Not p.IsPersisted) OrElse
                    (p.IsPersisted AndAlso p.GetBinaryFlags(parentSystemIDs, binaryFileFlags) = False) Then
                        lstEntitiesToRemove.Add(p)
                    End If
                End If
            Next
            For Each p In lstEntitiesToRemove
                ' Only the child's keyword links whose parent keyword belongs to a detached parent
                ' are removed.
                Dim kwlink = objEntity.GetAllKeywordLinks.Where(Function(f) f.ParentKeyword.ParentEntityID = p.EntityID)
                Dim keywords = (From f In kwlink
                                Select f.ParentKeyword).ToList
                For Each k As Keyword In keywords
                    k.GetKeywordLink(objEntity.EntityID).Remove(parentSystemIDs, isStructuralSave, False, False)
                Next
            Next

            ' Resyncs each child's links to the parent systems once its parent links have been
            ' pruned.
            SyncLinkEntityToParentSystem(Me.ParentSpec, {objEntity}.ToList, parentSystemIDs, isStructuralSave, Nothing)
        Next

        ' Second pass: recurses only into non-system children that nothing uses any more; index is
        ' passed ByRef, so progress accumulates across the whole recursion.
        For Each objEntity In lstChildEntities
            If objEntity.Type = enumEntityType.SystemOutline Then Continue For
            If objEntity.UsedByCount = 0 Then
                objEntity.RemoveEntitySpidered(parentSystemIDs, isStructuralSave, binaryFileFlags, listener, totalEntitiesToRemove, index, removedIDs)
            End If
        Next
        ' The entity removes itself only after its children have been handled.
        If Me.CanRemoveEntity(parentSystemIDs, binaryFileFlags) Then
            Me.Remove(parentSystemIDs, isStructuralSave)
            ' Progress is reported once per distinct ClauseTitleFull, so entities that share a
            ' title are reported only once.
            If listener IsNot Nothing AndAlso Not Entity._entitiesReported.Contains(Me.ClauseTitleFull) Then
                Entity._entitiesReported.Add(Me.ClauseTitleFull)
                ' Each removed entity adds 90 / totalEntitiesToRemove until the index reaches 90;
                ' for example, with 30 entities each removal adds 3.
                If index < 90 Then
                    Dim increment As Decimal = 90 / totalEntitiesToRemove
                    index += increment
                End If
                listener.ReportProgress(Convert.ToInt32(index), New String() {Nothing,
                                                                    Global.System.String.Format("Removing {0} {1}", Me.FormatedNotation, Me.ClauseTitleFull)})
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes keyword links from this entity's parent entities to this entity, strips matching
    ''' RlEnt references from those keywords' XML values and resyncs the entity with its parents.
    ''' </summary>
    Private Sub RemoveSuperSystemLinks(ByVal parentSystemIDs As List(Of Guid),
                                       ByVal isStructuralSave As Boolean)

        Dim lstEntitiesToRemove As List(Of Entity) = Me.GetParentEntities.ToList
        ' Parent IDs are passed as the editor IDs when removing links and syncing, while the
        ' keyword saves below use parentSystemIDs.
        Dim lstEntityIDs As List(Of Guid) = (From ent In lstEntitiesToRemove
                                             Select ent.EntityID
                                            ).Distinct.ToList

        If lstEntitiesToRemove.Any Then
            For Each parentEntity As Entity In lstEntitiesToRemove
                Dim kwlink = Me.GetAllKeywordLinks.Where(Function(f) f.ParentKeyword.ParentEntityID = parentEntity.EntityID)
                Dim keywords = (From f In kwlink
                                Select f.ParentKeyword).ToList


                For Each k As Keyword In keywords
                    ' Remove the keyword link
                    k.GetKeywordLink(Me.EntityID).Remove(lstEntityIDs, isStructuralSave, False, False)

                    ' Remove the RLENT tag from the keyword value
                    Dim xParent As XElement = XElement.Parse(k.KeywordValue)
                    ' The descendants are copied to a list first because removing elements while
                    ' enumerating a live LINQ to XML query would disturb the iteration.
                    For Each xRlEnt As XElement In xParent.Descendants(XName.Get("RlEnt", "")).ToList
                        ' Only RlEnt elements whose id equals this entity's GUID string are
                        ' removed; others stay in the keyword value.
                        If Not String.IsNullOrEmpty(xRlEnt.Attribute("id").Value) Then
                            If Me.EntityID.ToString = xRlEnt.Attribute("id").Value Then
                                xRlEnt.Remove()
                            End If
                        End If
                    Next
                    ' The edited XML is written back and saved as a structural change.
                    k.KeywordValue = xParent.ToString
                    k.Update(parentSystemIDs, SaveListItemType.Structural)
                Next
            Next
        End If

        ' Runs even when the entity has no parent entities.
        SyncLinkEntityToParentSystem(Me.ParentSpec, {Me}.ToList, lstEntityIDs, isStructuralSave, Nothing)

    End Sub

    ''' <summary>
    ''' Works on the cached instance with the same EntityKey rather than on Me, and removes its
    ''' external documents, keywords, schedule, space, source document and classification links, and
    ''' outstanding validate actions before the entity itself.
    ''' </summary>
    Public Overloads Sub Remove(ByVal objEditorIDs As List(Of Guid),
                                ByVal isStructural As Boolean)

        ' If no cached entity matches the key, nothing is removed.
        Dim objEntity As Entity = Me.ParentSpec.CacheAccessor.Read(Of Entity).FirstOrDefault(Function(ent) ent.EntityKey = Me.EntityKey)
        If Not objEntity Is Nothing Then

            Dim lstDocs As List(Of ExternalDocument) = objEntity.GetExternalDocuments.ToList
            For Each objEDEL As ExternalDocument In lstDocs
                objEDEL.Remove(objEditorIDs, isStructural, True, True)
            Next

            Dim lstKeywords As List(Of Keyword) = objEntity.GetAllKeywords.ToList
            For Each objKeyword As Keyword In lstKeywords
                objKeyword.Remove(objEditorIDs, isStructural)
            Next

            Dim lstScheduleLinks As List(Of ScheduleLinkInfo) = objEntity.GetScheduleLinks.ToList
            For Each objSchedule As ScheduleLinkInfo In lstScheduleLinks
                objSchedule.Remove(objEditorIDs, isStructural, False, False)

            Next

            Dim lstSpaceLinks As List(Of SpaceEntityLinkInfo) = objEntity.GetSpaces.ToList
            For Each objSpace As SpaceEntityLinkInfo In lstSpaceLinks
                objSpace.Remove(objEditorIDs, isStructural, True, True)
            Next

            Dim lstSourceDocLinks As List(Of SourceDocumentEntityLinkInfo) = objEntity.GetSourceDocumentLinks.ToList
            For Each objSourceDocLink As SourceDocumentEntityLinkInfo In lstSourceDocLinks
                objSourceDocLink.Remove(objEditorIDs, isStructural, True, True)
            Next

            Dim lstClassificationItemLinks As List(Of ClassificationItemEntityLinkInfo) = objEntity.GetClassificationItemLinks.ToList
            For Each objClassificationItemLink As ClassificationItemEntityLinkInfo In lstClassificationItemLinks
                objClassificationItemLink.Remove(objEditorIDs, isStructural, True, True)
            Next

            Dim lstActions As List(Of ValidateAction) = objEntity.GetOutstandingValidateActions(True)
            For Each objAction As ValidateAction In lstActions
                objAction.Remove(objEditorIDs, isStructural, True, True)
            Next

            objEntity.Remove(objEditorIDs, isStructural, False, False)

            ' Once the entity is gone, its primary classification item is offered for removal if
            ' no other non-excluded entity shares it.
            If Not Me.RelatedClausesExist() Then
                Me.PrimaryClassificationItem.RemoveClassificationItemWithNoChildren()
            End If

        End If

    End Sub

#End Region

#Region " Private "

    ''' <summary>
    ''' True when any cached entity other than this one is not excluded and has the same primary
    ''' classification item ID; Equals keeps this instance from counting itself while it is still in
    ''' the cache.
    ''' </summary>
    Private Function RelatedClausesExist() As Boolean
        Return Me.ParentSpec.CacheAccessor.Read(Of Entity).Any(Function(f) Not f.IsExcluded _
                                            AndAlso f.PrimaryClassificationItem.ClassificationItemID = Me.PrimaryClassificationItem.ClassificationItemID _
                                            AndAlso Not f.Equals(Me))
    End Function

#End Region

#End Region

End Class
