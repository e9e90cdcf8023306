' Keeps a keyword, its descendant and ancestor keywords, and its dependent records consistent when
' it is parked, excluded, edited, added or removed. Most lookups read the specification's cache
' through ParentSpec.CacheAccessor and filter by KeywordID, skipping excluded rows unless asked
' otherwise. Status changes spread through recursive calls that stop at the first keyword already
' holding the target status. Each save runs the base save, then re-syncs external documents parsed
' from the XML in KeywordValue, then stamps modified metadata onto the parent entity. Observers
' learn of changes through NotificationCentre posts whose hashtable keys carry the details.
Imports QUAVOVEXSpecificationUpdater.UpdateSpecification
Imports QUAVOVEXLogging

Partial Public Class Keyword
    Inherits QUAVOVEXSpecObject
    Implements IHasUserGuidance
#Region "Public Properties"
#End Region

#Region "Updating Utilities"
    ''' <summary>
    ''' Pushes a status down the keyword tree. GetChildKeywords is called without includeExcluded,
    ''' so only non-excluded children are visited. A child that already has the status is skipped
    ''' together with its whole subtree.
    ''' </summary>
    Public Sub UpdateStatusOfChildren(ByVal clauseItemStatus As KeywordStatuses,
            Optional ByVal editorIDs As List(Of Guid) = Nothing,
            Optional saveType As SaveListItemType = SaveListItemType.Editor)

        For Each childKeyword As Keyword In GetChildKeywords()

            If Not childKeyword.KeywordStatus = clauseItemStatus Then 'Update only if the status is different

                childKeyword.KeywordStatus = clauseItemStatus

                ' Exclusion also strips the child's entity links and its dependent records. Update
                ' still runs afterwards, so the status change is saved on the removed child too.
                If clauseItemStatus = KeywordStatuses.Excluded Then

                    ' Only the Structural save type counts as structural here, and the same flag
                    ' is passed to both the unlink and the remove steps.
                    Dim isStructural = saveType = SaveListItemType.Structural
                    childKeyword.UnlinkEntity(childKeyword.GetChildEntityLinks.Select(Function(f) f.ChildEntityID.ToString).ToArray, editorIDs, isStructural) 'Unlink child entities linked to keyword before copy
                    childKeyword.Remove(editorIDs, isStructural)

                End If

                childKeyword.Update(editorIDs, saveType)

                'Make recursive call to update status of descendents
                childKeyword.UpdateStatusOfChildren(clauseItemStatus, editorIDs, saveType)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of UpdateStatusOfChildren that walks upward. Each ancestor is set and saved, and the
    ''' walk ends at the root (ParentKeyword is Nothing) or at the first ancestor already at
    ''' objStatus.
    ''' </summary>
    Public Sub UpdateStatusOfParent(ByVal objStatus As KeywordStatuses, ByVal editorIds As List(Of Guid), Optional saveType As SaveListItemType = SaveListItemType.Editor)

        If Not ParentKeyword Is Nothing Then
            If ParentKeyword.KeywordStatus <> objStatus Then
                ParentKeyword.KeywordStatus = objStatus
                ParentKeyword.Update(editorIds, saveType)

                'Make recursive call to update status of ancestors
                ParentKeyword.UpdateStatusOfParent(objStatus, editorIds, saveType)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Parks this keyword and its visible subtree. The keyword's own status is saved before the
    ''' cascade starts, and the same save type is used throughout.
    ''' </summary>
    Public Sub ParkAndUpdateAtAllStages(editorIds As List(Of Guid), Optional isStructural As Boolean = False)
        KeywordStatus = KeywordStatuses.Parked
        Dim saveType As SaveListItemType = If(isStructural, SaveListItemType.Structural, SaveListItemType.Editor)
        Update(editorIds, saveType)
        UpdateStatusOfChildren(KeywordStatuses.Parked, editorIds, saveType)
    End Sub

    ''' <summary>
    ''' Unlike parking, there is no structural option here: this keyword and every cascaded child
    ''' are saved with the default Editor save type.
    ''' </summary>
    Public Sub UnParkAndUpdateAtAllStages(editorIds As List(Of Guid))
        KeywordStatus = KeywordStatuses.Visible
        Update(editorIds)
        UpdateStatusOfChildren(KeywordStatuses.Visible, editorIds)
    End Sub

    ''' <summary>
    ''' Reconciles the ExternalDocument rows whose ReferenceID is this KeywordID against the EL
    ''' elements in KeywordValue. For example, if rows exist for links A and B and the XML lists B
    ''' and C, then A is removed, C is added and B is left untouched. An empty KeywordValue or an
    ''' excluded keyword yields no candidates, so every existing row is removed.
    ''' </summary>
    Public Sub UpdatedExternalDocuments(isStructural As Boolean, editorIDs As List(Of Guid))
        Try
            ' Get the external documents
            Dim keywordIdText As String = KeywordID.ToString
            Dim linkedRefs As ExternalDocument() = (From ed In ParentSpec.CacheAccessor.Read(Of ExternalDocument)()
                                                    Where ed.ReferenceID = keywordIdText).ToArray
            Dim cmdRefList As New List(Of ExternalDocument)
            Dim removeList As New List(Of ExternalDocument)

            If Not String.IsNullOrEmpty(KeywordValue) Then
                ' Update the external documents to be specified after this call
                If Not Excluded Then
                    ' Each EL element must carry an id attribute, a Txt child and a Src child
                    ' convertible to Int16. A missing or non-numeric Src throws, and the exception
                    ' is only caught by the handler at the end.
                    Dim tmpRefs = From el In XElement.Parse(KeywordValue).Descendants(XName.Get("EL", "")) Select el

                    For Each tmpRefEL As XElement In tmpRefs.ToArray
                        ' The candidate takes the first three underscore-separated parts of
                        ' QUAVOVEXKeywordID. Empty parts are dropped first, so the ID needs at
                        ' least three non-empty segments or indexing fails.
                        Dim srcStr As String() = Me.QUAVOVEXKeywordID.Split(New Char() {CChar("_")}, StringSplitOptions.RemoveEmptyEntries)
                        Dim newExtRef As ExternalDocument = ExternalDocument.CreateNewExternalDocument(ParentSpec, keywordIdText, tmpRefEL.@id,
                                                                                                       tmpRefEL.<Txt>.Value,
                                                                                                       Convert.ToInt16(tmpRefEL.<Src>.Value), srcStr(0), srcStr(1), srcStr(2))
                        newExtRef.Tpe = tmpRefEL.<Tpe>.Value
                        newExtRef.Tpe2 = tmpRefEL.<Tpe2>.Value
                        cmdRefList.Add(newExtRef)
                    Next
                End If
            End If

            ' Matching is on ReferenceID plus LinkID. A matched candidate is removed from
            ' cmdRefList, so only genuinely new links are added below.
            For Each ltmpRef As ExternalDocument In linkedRefs
                Dim matchingKeyword As ExternalDocument = (From ckw In cmdRefList
                                                           Where ckw.ReferenceID = ltmpRef.ReferenceID AndAlso ckw.LinkID = ltmpRef.LinkID).FirstOrDefault

                If matchingKeyword Is Nothing Then
                    removeList.Add(ltmpRef)
                Else
                    cmdRefList.Remove(matchingKeyword)
                End If
            Next

            For Each obj As ExternalDocument In removeList
                obj.Remove(ParentSystemIDs, True, True, True) ' We need to remove this clause as it is no longer being used
            Next

            ' Structural adds are made without editor IDs. Editor adds pass the caller's editor
            ' IDs.
            For Each obj As ExternalDocument In cmdRefList
                If isStructural Then
                    obj.Add(False, Nothing, SaveListItemType.Structural)
                Else
                    obj.Add(False, editorIDs, SaveListItemType.Editor)
                End If
            Next
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

#End Region

#Region "Relationships Methods "

    ''' <summary>
    ''' Reads the owning entity from the cache first. On a cache miss it opens a connection to
    ''' ParentSpec.URL and loads the entity through EntityRepository. It can still return Nothing if
    ''' neither source has it.
    ''' </summary>
    Public ReadOnly Property ParentEntity As Entity
        Get
            Dim lookFor As Integer = GetEntityKey(Of Entity)(ParentEntityID)
            Dim ret = ParentSpec.CacheAccessor.Read(Of Entity)(lookFor)
            If ret Is Nothing Then
                Using objConnection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(ParentSpec.URL)
                    objConnection.Open()

                    Using objEntityRepository As New EntityRepository(ParentSpec, objConnection)
                        ret = objEntityRepository.Get(Me.ParentEntityID)
                    End Using

                    objConnection.Close()
                End Using
            End If

            Return ret
        End Get
    End Property

    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property ParentKeyword As Keyword
        Get
            ' The backing field is checked rather than the property, so a keyword without a parent
            ' ID resolves to Nothing without a cache lookup.
            If m_objParentKeywordID IsNot Nothing Then
                Dim lookFor As Integer = GetEntityKey(Of Keyword)(ParentKeywordID)
                Return ParentSpec.CacheAccessor.Read(Of Keyword)(lookFor)
            End If

            Return Nothing
        End Get

    End Property

    ''' <summary>
    ''' Direct children only. Pass includeExcluded = True to also get children flagged IsExcluded.
    ''' </summary>
    Public Function GetChildKeywords(Optional ByVal includeExcluded As Boolean = False) As Keyword()
        Return (From k In ParentSpec.CacheAccessor.Read(Of Keyword)()
                Where k.ParentKeywordID = KeywordID AndAlso (includeExcluded OrElse Not k.IsExcluded)
                Select k).ToArray
    End Function

    ''' <summary>
    ''' Returns the same result as GetChildKeywords with its default, so excluded children are left
    ''' out.
    ''' </summary>
    Public Function ChildKeywordsForceGet() As Keyword()
        Return GetChildKeywords()
    End Function

    ''' <summary>
    ''' SingleOrDefault returns Nothing when no link exists, but it throws if the cache holds more
    ''' than one link for the same keyword and entity pair.
    ''' </summary>
    Public Function GetKeywordLink(childEntityId As Guid) As KeywordLinkInfo
        Return (From kl In ParentSpec.CacheAccessor.Read(Of KeywordLinkInfo)()
                Where kl.ParentKeywordID = KeywordID AndAlso kl.ChildEntityID = childEntityId).SingleOrDefault()
    End Function

    Public Function GetChildEntityLinks() As KeywordLinkInfo()
        Return (From kl In ParentSpec.CacheAccessor.Read(Of KeywordLinkInfo)()
                Where kl.ParentKeywordID = KeywordID AndAlso Not kl.IsExcluded).ToArray()
    End Function

    Public Function ChildEntitiesForceGet()
        Return (From kl In ParentSpec.CacheAccessor.Read(Of KeywordLinkInfo)()
                Where kl.ParentKeywordID = KeywordID AndAlso Not kl.IsExcluded).ToArray()
    End Function

    ''' <summary>
    ''' Collects the external documents for each EL id in KeywordValue. The cache may hold one copy
    ''' per non-excluded entity that shares the parent entity's Notation, so only a proportional
    ''' share is taken. For example, 6 documents with a given LinkID and 3 such entities gives a
    ''' take count of 2, and the first two are returned.
    ''' </summary>
    Public Function GetExternalDocuments() As List(Of ExternalDocument)
        Dim objRet As New List(Of ExternalDocument)

        ' Returns an empty list when no non-excluded entity shares the notation, which also keeps
        ' the division below from dividing by zero.
        Dim parentEntityCount = (From ent In ParentSpec.CacheAccessor.Read(Of Entity)() Where ent.Notation = ParentEntity.Notation AndAlso Not ent.IsExcluded).Count
        If parentEntityCount = 0 Then Return objRet

        If Not String.IsNullOrEmpty(KeywordValue) Then
            Dim xd As XElement = XElement.Parse(KeywordValue)
            If xd.Descendants(XName.Get("EL", "")).Any() Then
                For Each el As XElement In xd.Descendants(XName.Get("EL", ""))
                    Dim matchExternalID = el.@id
                    Dim externalDocuments = (From ed In ParentSpec.CacheAccessor.Read(Of ExternalDocument)() Where ed.LinkID = matchExternalID).ToList()
                    ' The quotient is a Double and is converted to an integer count when it is
                    ' passed to Take.
                    Dim takeCount As Double = externalDocuments.Count / parentEntityCount
                    objRet.AddRange(externalDocuments.Take(takeCount))
                Next
            End If
        End If

        Return objRet
    End Function

    Public Overridable Function GetManufacturers() As ManufacturerLinkInfo()
        Return (From l In ParentSpec.CacheAccessor.Read(Of ManufacturerLinkInfo)()
                Where l.KeywordID = KeywordID AndAlso Not l.IsExcluded).ToArray
    End Function

    ''' <summary>
    ''' Only a link record is created. The Manufacturer object itself is not saved, and the link is
    ''' always added with the Editor save type.
    ''' </summary>
    Public Overridable Sub AddManufacturer(manufacturer As Manufacturer, editorIds As List(Of Guid))
        Dim objLinkData As New ManufacturerLinkInfo() With {.KeywordID = Me.KeywordID, .ManufacturerID = manufacturer.ManufacturerID, .ParentSpec = Me.ParentSpec}
        objLinkData.Add(False, editorIds, SaveListItemType.Editor)
    End Sub

    ''' <summary>
    ''' Soft-removes every non-excluded manufacturer link, always as a non-structural change.
    ''' </summary>
    Public Overridable Sub RemoveAllManufacturers(editorIds As List(Of Guid))
        For Each delManu As ManufacturerLinkInfo In GetManufacturers()
            delManu.Remove(editorIds, False, True, True)
        Next
    End Sub

    Public Overridable Function GetUserGuidance() As UserGuidance() Implements IHasUserGuidance.GetUserGuidance
        Return (From ug In ParentSpec.CacheAccessor.Read(Of UserGuidance)()
                Where ug.KeywordID = KeywordID AndAlso Not ug.IsExcluded).ToArray
    End Function

    ''' <summary>
    ''' Adds the guidance to the cache only. Nothing here saves it or ties it to this keyword's
    ''' KeywordID.
    ''' </summary>
    Sub AddUserGuidance(objGuidance As UserGuidance) Implements IHasUserGuidance.AddUserGuidance
        ParentSpec.CacheAccessor.AddUserGuidanceToCache(objGuidance)
    End Sub

    Public Overridable Function GetDrawingsAndDocumentsLinks() As DrawingAndDocumentLinkInfo()
        Return (From l In ParentSpec.CacheAccessor.Read(Of DrawingAndDocumentLinkInfo)()
                    Where l.KeywordID = KeywordID AndAlso Not l.IsExcluded).ToArray
    End Function

    ''' <summary>
    ''' Returns the first cached value of the requested type, or Nothing if there is none. Any
    ''' further values of that type are ignored.
    ''' </summary>
    Public Function GetLocalSuggestedValues(objType As LocalSuggestedValue.LocalSuggestedValueTypes) As LocalSuggestedValue
        Return (From lsv In ParentSpec.CacheAccessor.Read(Of LocalSuggestedValue)() Where lsv.KeywordID = KeywordID AndAlso lsv.Type = objType).FirstOrDefault()
    End Function

#End Region

    ''' <summary>
    ''' Removes links from this keyword to the given entity IDs and re-syncs those entities'
    ''' non-Execution descendants to the parent systems. Every string must parse as a Guid. A bad
    ''' string throws before any entity is processed, and the error is logged. Entity IDs not found
    ''' in the specification are skipped.
    ''' </summary>
    Public Sub UnlinkEntity(linksToRemove As String(),
                            parentSystemIds As List(Of Guid),
                            Optional isStructuralSave As Boolean = False)
        Try
            Dim clausestoRemove As List(Of Guid) = (Array.ConvertAll(linksToRemove, Function(x) Guid.Parse(x))).ToList()

            For Each clauseToRemove As Guid In clausestoRemove
                Dim foundEntity = Entity.GetEntityByID(ParentSpec, clauseToRemove)

                If foundEntity IsNot Nothing Then
                    Dim descendants = Entity.GetAllDescendants(foundEntity)
                    Dim descendantPhysicalEntities As List(Of Entity) = (descendants.Where(Function(ent) ent.Type <> Entity.enumEntityType.Execution)).ToList()

                    Dim keywordLinkInfoToRemove As KeywordLinkInfo = Me.GetKeywordLink(foundEntity.EntityID)
                    If keywordLinkInfoToRemove IsNot Nothing Then
                        ' A link that was never persisted is hard-removed, because there is no
                        ' saved row to mark as deleted.
                        Dim hardRemove = Not keywordLinkInfoToRemove.IsPersisted
                        keywordLinkInfoToRemove.Remove(parentSystemIds, isStructuralSave, False, hardRemove)

                        ' The sync, the commit, the delete notification and the multiplayer update
                        ' all happen only when the entity has physical descendants. A link to an
                        ' entity with no such descendants is just removed.
                        If descendantPhysicalEntities.Count > 0 Then
                            Entity.SyncLinkEntityToParentSystem(ParentSpec, descendantPhysicalEntities, parentSystemIds, isStructuralSave, Nothing)
                            ParentSpec.CacheAccessor.Commit()
                            keywordLinkInfoToRemove.RaiseDeleteNotification((From desc In descendantPhysicalEntities Select desc.EntityID).ToArray)

                            'Call MultiplayerManager to update clause unlink in review list
                            If foundEntity.IsPersisted AndAlso parentSystemIds IsNot Nothing Then
                                ' The first parent-system ID is the default schedule. When several
                                ' IDs are given, the first one that matches a cached Schedule is
                                ' used instead. For example, with a system ID and a schedule ID
                                ' passed in that order, the schedule ID is chosen.
                                Dim parentScheduleId As Guid = parentSystemIds.FirstOrDefault
                                If parentSystemIds.Count > 1 Then
                                    Dim sch As Schedule = ParentSpec.CacheAccessor.Read(Of Schedule)().Where(Function(s) parentSystemIds.Contains(s.ScheduleID)).FirstOrDefault
                                    If sch IsNot Nothing Then parentScheduleId = sch.ScheduleID
                                End If
                                ParentSpec.MultiplayerManager.RemoveClause(foundEntity.EntityID, parentScheduleId, foundEntity.Notation)
                            End If
                        End If
                    ElseIf descendantPhysicalEntities.Count > 0 Then
                        Entity.SyncLinkEntityToParentSystem(ParentSpec, descendantPhysicalEntities, parentSystemIds, isStructuralSave, Nothing)
                        ParentSpec.CacheAccessor.Commit()

                        Dim ht As New Hashtable()
                        ht.Add("Specification", ParentSpec)
                        ht.Add("ParentSystems", parentSystemIds.ToArray())
                        ht.Add("Entities", New Guid() {clauseToRemove})
                        NotificationCentre.DefaultCentre.PostNotification("KeywordLinkInfoDataMapper.Remove", Nothing, ht)
                    End If
                End If
            Next
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"Error unlinking clause : {ex.ToString()}")
        End Try
    End Sub

#Region "Main Methods"

    ''' <summary>
    ''' After the base add, only UserAuthored keywords touch their parent entity's modified date and
    ''' user. External documents are then synced. Any save type other than Editor counts as
    ''' structural here, while Update treats only Structural that way.
    ''' </summary>
    Public Overrides Sub Add(Optional bSuppressNotification As Boolean = False, Optional objEditorIDs As List(Of Guid) = Nothing, Optional saveListItemType As SaveListItemType = SaveListItemType.Editor)

        MyBase.Add(bSuppressNotification, objEditorIDs, saveListItemType)

        Dim objParentEntity As Entity = If(KeywordType = KeywordTypes.UserAuthored, ParentEntity, Nothing)
        If objParentEntity IsNot Nothing Then

            ' We are adding, so no change check required
            ' We need to update the parent entity 
            Dim currDate As Date = Date.Now

            objParentEntity.LastModifiedDate = currDate
            objParentEntity.LastModifiedUserID = LastModifiedUserID
            objParentEntity.Update(bSuppressNotification, objEditorIDs, saveListItemType)
        End If

        Me.UpdatedExternalDocuments(saveListItemType <> SaveListItemType.Editor, objEditorIDs)

    End Sub

    ''' <summary>
    ''' Default update path: no notification suppression, not from appears-with, and metadata
    ''' stamping on.
    ''' </summary>
    Public Overrides Sub Update(Optional objEditorIDs As List(Of Guid) = Nothing, Optional saveListItemType As SaveListItemType = SaveListItemType.Editor)
        Update(False, False, True, objEditorIDs, saveListItemType)
    End Sub

    Public Overloads Sub Update(ByVal objEditorIDs As List(Of Guid), ByVal updateMetaData As Boolean, Optional saveListItemType As SaveListItemType = SaveListItemType.Editor)
        Update(False, False, updateMetaData, objEditorIDs, saveListItemType)
    End Sub

    Public Overloads Sub Update(bSuppressNotification As Boolean)
        Update(bSuppressNotification, False, True, Nothing)
    End Sub

    Public Overloads Sub Update(bSuppressNotification As Boolean, bUpdateMetaData As Boolean)
        Update(bSuppressNotification, False, bUpdateMetaData, Nothing)
    End Sub

    ''' <summary>
    ''' Main update path. The base update runs first, and everything else is skipped when Changes is
    ''' empty, so an unchanged keyword sends no notification and does not re-sync documents or
    ''' metadata.
    ''' </summary>
    Public Overloads Sub Update(bSuppressNotification As Boolean, bFromAppearsWith As Boolean, bUpdateMetaData As Boolean, objEditorIDs As List(Of Guid), Optional saveListItemType As SaveListItemType = SaveListItemType.Editor)

        MyBase.Update(objEditorIDs, saveListItemType)

        If Changes.Count > 0 Then
            Dim intCurrentStatus As Integer = 0

            ' The status column in use depends on the specification stage: Status01 at
            ' Performance, Status02 at Full. The value recorded in Changes takes priority over the
            ' current property, and any other stage leaves the value at 0.
            Select Case ParentSpec.Stage
                Case Specification.enumStages.Performance
                    intCurrentStatus = If(Changes.ContainsKey("Status01"), Changes("Status01"), Status01)
                Case Specification.enumStages.Full
                    intCurrentStatus = If(Changes.ContainsKey("Status02"), Changes("Status02"), Status02)
            End Select

            Dim blnCurrentExcludeStatus As Boolean = If(Changes.ContainsKey("Excluded"), Changes("Excluded"), Excluded)
            Dim userActions = (From v In ParentSpec.CacheAccessor.Read(Of ValidateAction)() _
                        Where v.ItemID = KeywordID AndAlso v.ActionStatus = ValidateAction.ValidateActionStatus.Pending Select v).ToList()

            If userActions.Any Then
                Dim isParked As Boolean = False
                Dim bupdateOnlyIsParked As Boolean = False

                ' Pending validate actions get their IsParked flag updated only when the current
                ' stage's status column is among the changes. The flag is true only if the keyword
                ' is now Parked.
                If Changes.ContainsKey("Status01") And ParentSpec.Stage = Specification.enumStages.Performance Then
                    bupdateOnlyIsParked = True
                    If Me.KeywordStatus = KeywordStatuses.Parked Then
                        isParked = True
                    Else
                        isParked = False
                    End If
                ElseIf Changes.ContainsKey("Status02") And ParentSpec.Stage = Specification.enumStages.Full Then
                    bupdateOnlyIsParked = True

                    If Me.KeywordStatus = KeywordStatuses.Parked Then
                        isParked = True
                    Else
                        isParked = False
                    End If
                End If

                If bupdateOnlyIsParked Then
                    For Each action In userActions
                        action.IsParked = isParked
                        action.Update(objEditorIDs, saveListItemType)
                    Next
                End If
            End If

            Dim isStructuralSave = saveListItemType = SaveListItemType.Structural
            'Re-establish Keyword - Entity link
            Me.UpdatedExternalDocuments(isStructuralSave, objEditorIDs)

            ' If required, update date modified and the date modifed user
            If bUpdateMetaData Then


                Dim currDate As Date = Date.Now

                LastModifiedDate = currDate
                LastModifiedUserID = QUAVOVEXSpecMan.LoggedInUser.UserID
                Dim objParentEntity As Entity = ParentEntity
                If objParentEntity IsNot Nothing Then
                    objParentEntity.LastModifiedDate = currDate
                    objParentEntity.LastModifiedUserID = LastModifiedUserID
                    objParentEntity.Update(bSuppressNotification, objEditorIDs, saveListItemType)
                End If
            End If

            If Not bSuppressNotification Then
                ' Notify any class that uses the keyword 
                Dim ht As New Hashtable
                ht.Add("Specification", Me.ParentSpec)
                ' StatusChanged is true when the keyword status or the Excluded flag differs from
                ' the value recorded for it above.
                If intCurrentStatus <> Convert.ToInt32(KeywordStatus) Then
                    ht.Add("StatusChanged", True)
                ElseIf blnCurrentExcludeStatus <> Excluded Then
                    ht.Add("StatusChanged", True)
                Else
                    ht.Add("StatusChanged", False)
                End If
                If bFromAppearsWith Then ht.Add("FromAppearsWith", bFromAppearsWith)
                If Changes.ContainsKey("IsComponent") Then
                    ht.Add("ComponentChanged", True)
                Else
                    ht.Add("ComponentChanged", False)
                End If
                NotificationCentre.DefaultCentre.PostNotification("KeywordDataMapper.Update", Me, ht)

                ' Office-master guidance is refreshed only when notifications are not suppressed.
                If ParentSpec.IsOfficeMasterEditor Then
                    ValidateActionHelper.CurrentActionHelper.UpdateKeywordOMValidateGuidance(Me, False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Soft-removes the keyword and its dependents. External documents, drawing and document links,
    ''' manufacturer links and pending validate actions go first, then the keyword itself. Pending
    ''' actions are always removed as non-structural. The keyword is removed with the hard and cache
    ''' flags off, and its parent entity is marked dirty so it is saved with the change.
    ''' </summary>
    Public Overloads Sub Remove(ByVal objEditorIDs As List(Of Guid), ByVal isStructural As Boolean)

        Dim lstDependentsExtDocs As List(Of ExternalDocument) = GetExternalDocuments()
        For Each dependent In lstDependentsExtDocs
            dependent.Remove(objEditorIDs, isStructural, True, True)
        Next

        For Each delDoc As DrawingAndDocumentLinkInfo In GetDrawingsAndDocumentsLinks()
            delDoc.Remove(objEditorIDs, isStructural, True, True)
        Next

        For Each delManu As ManufacturerLinkInfo In GetManufacturers()
            delManu.Remove(objEditorIDs, isStructural, True, True)
        Next


        ' remove action or tasks
        Dim lstDependentsActions As List(Of ValidateAction) = GetPendingUpdateActions().ToList()
        For Each dependent In lstDependentsActions
            dependent.Remove(objEditorIDs, False, True, True)
        Next

        Remove(objEditorIDs, isStructural, False, False)

        ' ParentEntity can be Nothing if the entity is neither cached nor in the database. In that
        ' case this line throws after the removals have already run.
        Me.ParentEntity.IsDirty = True

    End Sub

    Private Function GetPendingUpdateActions() As IEnumerable(Of ValidateAction)
        Return From action In ParentSpec.CacheAccessor.Read(Of ValidateAction)()
               Where action.ItemID = KeywordID AndAlso action.ActionStatus = ValidateAction.ValidateActionStatus.Pending
    End Function

    ''' <summary>
    ''' Removes depth-first, so every non-excluded descendant is removed before its parent. A
    ''' KeywordDataMapper.Remove notification with an empty hashtable is posted for each keyword.
    ''' The caller's hard-remove and cache flags go straight to the four-argument Remove, without
    ''' the dependent clean-up done by the two-argument overload.
    ''' </summary>
    Public Sub RemoveWithChildren(ByVal objEditorIDs As List(Of Guid), ByVal isStructural As Boolean, Optional ByVal hardRemove As Boolean = False, Optional ByVal removeFromCache As Boolean = False)

        For Each child As Keyword In Me.GetChildKeywords()

            child.RemoveWithChildren(objEditorIDs, isStructural, hardRemove, removeFromCache)
        Next

        Remove(objEditorIDs, isStructural, hardRemove, removeFromCache)

        NotificationCentre.DefaultCentre.PostNotification("KeywordDataMapper.Remove", Me, New Hashtable)
    End Sub

#End Region

#Region "Common Methods"
    ''' <summary>
    ''' After the base clean, the parent entity's dirty flag is cleared only when this keyword is
    ''' persisted and the entity is not queued in the save list. A queued entity stays dirty so that
    ''' it is still saved.
    ''' </summary>
    Public Overrides Sub Clean()
        MyBase.Clean()

        Dim objParentEntity = Me.ParentEntity
        If Me.IsPersisted AndAlso objParentEntity IsNot Nothing AndAlso objParentEntity.IsDirty Then
            If Not Me.ParentSpec.SaveListManager.IsInSaveList(Me.ParentEntity) Then
                objParentEntity.IsDirty = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Two keywords are equal when their KeywordID values match. Objects of a different runtime
    ''' type fall back to the base comparison.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If obj.[GetType]() IsNot Me.[GetType]() Then
            Return MyBase.Equals(obj)
        End If
        Dim other As Keyword = DirectCast(obj, Keyword)
        Return [Object].Equals(KeywordID, other.KeywordID)
    End Function

    ''' <summary>
    ''' Hashes the same KeywordID that Equals compares, so equal keywords get equal hash codes.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return KeywordID.GetHashCode()
    End Function
#End Region

#Region " Public Shared Functions "

    ''' <summary>
    ''' Unique key in case clause found in entity
    ''' </summary>
    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' Hashes the runtime type name joined to KeywordID with "|", so the key depends on
            ' both the type and the ID.
            Return String.Concat(Me.[GetType]().Name, "|", Me.KeywordID.ToString()).GetHashCode()
        End Get
    End Property

    Public ReadOnly Property IsGeneralRequirement As Boolean
        Get
            ' True only for a level-1 keyword whose name matches this text exactly.
            Return KeywordName = "General requirements" AndAlso KeywordLevel = 1
        End Get
    End Property

#End Region
    ''' <summary>The job stage the item's status is read at (Status01 at Performance, Status02 at Full).</summary>
    Public ReadOnly Property Stage As Specification.enumStages
        Get
            ' Read live from the specification, so the value changes whenever the specification's
            ' stage changes.
            Return ParentSpec.Stage
        End Get
    End Property

End Class
