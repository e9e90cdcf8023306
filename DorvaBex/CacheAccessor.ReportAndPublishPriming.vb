Imports JalriVik.Insights.Client
Imports Microsoft.ApplicationInsights.DataContracts

Partial Public Class CacheAccessor


#Region "Members"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Prime Keywords And Parent Entities For Report Because in a report the Parent Entity must be
    ''' primed with the keyword.
    ''' </summary>
    ''' <param name="keywords"></param>
    ''' <param name="conn"></param>
    ''' <param name="replaceExistingObject">Replace any existing objects in the Cache for this Keyword or ParentEntity
    ''' This flag should always be true for standard report processing. When using the UserGuidancEditor we do NOT want to
    ''' replace existing objects in the cache because we must keep whatever modifications the user makes to the objects in the
    ''' userCache.</param>
    Private Sub PrimeKeywordsAndParentEntitiesForReport(keywords As List(Of Keyword), ByVal conn As Data.IDbConnection, Optional replaceExistingObject As Boolean = True)

        Try

            Dim parents = New List(Of Entity)
            Dim parentLinks = New List(Of EntityParentSystemLinkInfo)
            Dim classificationItems = New List(Of ClassificationItem)

            ' Items checked out by the current user must not be replaced with the values from the database.
            Dim checkoutItems = _objSpec.MultiplayerManager.GetAllCheckoutItemsForCurrentUser().ToList()
            ' These IDs are matched against keyword parent IDs, link system IDs and entity IDs, so
            ' any cached object the user has checked out keeps the user's edits.
            Dim checkedOutIds = checkoutItems.Select(Function(f) f.ID).ToList()
            ' Keyed by entity ID, so a parent or system entity shared by many keywords is cached
            ' once.
            Dim primedEntities = New Dictionary(Of Guid, Entity)
            ' Distinct sends each parent ID to the repository once. Keywords without a parent add
            ' nothing to the lookup.
            Dim parentEntityIds = keywords.Where(Function(f) f.ParentEntityID.HasValue) _
                .Select(Function(f) f.ParentEntityID.Value).Distinct().ToList()

            Using propertyRepository = New EntityRepository(_objSpec, conn)
                parents = propertyRepository.GetByEntityIds(parentEntityIds)
            End Using

            Using parentEntitySystemLinkRepository = New EntityParentSystemLinkInfoRepository(_objSpec, conn)
                ' All links are loaded once and filtered in memory for each entity, instead of
                ' querying once per keyword.
                parentLinks = parentEntitySystemLinkRepository.GetAll(Nothing)
            End Using

            Using classificationItemRepository = New ClassificationItemRepository(_objSpec, conn)
                classificationItems = classificationItemRepository.GetAll(Nothing)
            End Using

            PrimeCacheForClassificationItemsNotInSaveQueue(classificationItems)

            ' Prime the local variables and put the values in the cache.
            For Each keyword In keywords

                ' We don't want to prime the cache with both an item in the SaveQueue AND in the database,
                ' The item in the database will be DIFFERENT than the one the user is changing and it will cause
                ' annoying behaviour.
                If Not keyword.IsInSaveQueue AndAlso (Not keyword.ParentEntityID.HasValue OrElse Not checkedOutIds.Contains(keyword.ParentEntityID.Value)) Then
                    ' The checkout test uses the keyword's parent entity ID, not the keyword's own
                    ' ID. A keyword whose parent is checked out keeps its cached copy.
                    AddToCache(Of Keyword)(keyword.EntityKey, keyword, replaceExistingObject)
                End If

                Dim foundEntity = parents.Where(Function(f) f.EntityID = keyword.ParentEntityID).FirstOrDefault()
                ' A second keyword with the same parent skips this block, so that entity's links
                ' are processed only once.
                If foundEntity IsNot Nothing AndAlso Not primedEntities.ContainsKey(foundEntity.EntityID) Then

                    primedEntities.Add(foundEntity.EntityID, foundEntity)

                    ' Add Parent Classification Items
                    Dim entitylinks = parentLinks.Where(Function(f) f.EntityID = foundEntity.EntityID).ToList()
                    If entitylinks.Any() Then
                        For Each entitylink In entitylinks

                            If Not entitylink.IsInSaveQueue AndAlso Not checkedOutIds.Contains(entitylink.SystemID) Then
                                AddToCache(Of EntityParentSystemLinkInfo)(entitylink.EntityKey, entitylink, replaceExistingObject)
                            End If

                            ' System entities come only from parents, which was loaded by the
                            ' keywords' parent IDs. A system entity that is no keyword's parent is
                            ' not added here.
                            If Not primedEntities.ContainsKey(entitylink.SystemID) Then
                                Dim systemEntity = parents.Where(Function(f) f.EntityID = entitylink.SystemID).FirstOrDefault()
                                If systemEntity IsNot Nothing Then
                                    primedEntities.Add(entitylink.SystemID, systemEntity)
                                End If
                            End If
                        Next
                    End If

                End If
            Next

            ' Entities are cached after the keyword loop, so the save-queue and checkout filter
            ' runs once for each distinct entity.
            For Each kvp As KeyValuePair(Of Guid, Entity) In primedEntities
                Dim objEntity = kvp.Value

                If Not objEntity.IsInSaveQueue AndAlso Not checkedOutIds.Contains(objEntity.EntityID) Then
                    AddToCache(Of Entity)(objEntity.EntityKey, objEntity, replaceExistingObject)
                End If
            Next

        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeKeywordsAndParentEntitiesForReport", SeverityLevel.Error, Nothing)
            ' The rethrow keeps the stack trace. The calling Prime method also tracks the same
            ' exception.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Prime the Cache for Documents and drawings. Does not directly place objects into the DB. Intended to be used
    ''' by the publish function so that actions associated with drawings/documents can be retrieved later.
    ''' </summary>
    Public Sub PrimeCacheForDrawingsAndDocuments()

        Dim docs As New List(Of DrawingAndDocument)

        Try
            Using conn = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                'Clear the pre-existing cache
                ClearCache(Of DrawingAndDocument)(Guid.Empty)

                Using documentRepo = New DrawingAndDocumentRepository(_objSpec, conn)
                    docs = documentRepo.GetAll(Nothing)
                End Using

                For Each doc In docs
                    If Not doc.IsInSaveQueue Then
                        AddToCache(Of DrawingAndDocument)(doc.EntityKey, doc, True)
                    End If
                Next

                conn.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForDrawingsAndDocuments", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Prime the Cache for the Report Experience. Given Drawing/Document parents, all associated actions, 
    ''' all associated keywords and all entities associated with the keywords.
    ''' </summary>
    Public Sub PrimeCacheForDocumentsReport()

        Dim keywordList = New List(Of Guid)
        Dim keywords = New List(Of Keyword)
        Dim drawingsAndDocuments = New List(Of DrawingAndDocument)
        Dim drawingAndDocumentKeywordLinkList = New List(Of DrawingAndDocumentLinkInfo)

        Try
            Using conn = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                'Clear the pre-existing cache
                ClearCache(Of DrawingAndDocument)(Guid.Empty)

                Using drawingsAndDocumentRepository = New DrawingAndDocumentRepository(_objSpec, conn)
                    drawingsAndDocuments = drawingsAndDocumentRepository.GetAll(Nothing)
                End Using

                For Each drawingsAndDocument In drawingsAndDocuments
                    If Not drawingsAndDocument.IsInSaveQueue Then
                        AddToCache(Of DrawingAndDocument)(drawingsAndDocument.EntityKey, drawingsAndDocument, True)
                    End If

                Next

                ClearCache(Of DrawingAndDocumentLinkInfo)(Guid.Empty)

                Using linkRepo = New DrawingAndDocumentLinkInfoRepository(_objSpec, conn)
                    drawingAndDocumentKeywordLinkList = linkRepo.GetAll(Nothing)
                End Using

                For Each objDocLink In drawingAndDocumentKeywordLinkList
                    If Not objDocLink.IsInSaveQueue Then
                        AddToCache(Of DrawingAndDocumentLinkInfo)(objDocLink.EntityKey, objDocLink, True)
                    End If
                    ' The KeywordID is collected even when the link is in the save queue, so its
                    ' keyword is still loaded and primed.
                    keywordList.Add(objDocLink.KeywordID)
                Next

                ' Prime the classification items.
                PrimeCacheUsingRepository(Of Keyword)(conn, True, Function(f) Not f.IsInSaveQueue)

                ' With no links, no keyword query runs, keywords stays empty and the parent step
                ' is skipped.
                If keywordList.Any() Then
                    Using kwRepo = New KeywordRepository(_objSpec, conn)
                        keywords = kwRepo.GetKeywordsForKeywordIdList(keywordList)
                    End Using
                End If

                If keywords.Any() Then
                    PrimeKeywordsAndParentEntitiesForReport(keywords, conn)
                End If

                conn.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForDocumentsReport", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Prime the cache for the UserGuidance results
    ''' </summary>
    Public Sub PrimeCacheForUserGuidance()

        Dim usergudidance = New List(Of UserGuidance)
        Dim entityIdList = New List(Of Guid)
        Dim keywords = New List(Of Keyword)
        Dim keywordList = New List(Of Guid)

        Try

            Using conn = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                Using userguidanceRepo = New UserGuidanceRepository(_objSpec, conn)
                    usergudidance = userguidanceRepo.GetAllUserGuidance()
                End Using

                For Each item In usergudidance
                    If Not item.IsInSaveQueue Then
                        AddToCache(Of UserGuidance)(item.EntityKey, item, True)
                    End If
                    ' The entity ID is collected even for guidance in the save queue, so its
                    ' entity is still refreshed.
                    entityIdList.Add(item.EntityID.Value)

                    If item.KeywordID.HasValue Then
                        keywordList.Add(item.KeywordID.Value)
                    End If

                Next

                Using entityRepo = New EntityRepository(_objSpec, conn)
                    ' entityIdList is not de-duplicated, so guidance items that share an entity
                    ' fetch and cache it once per item.
                    For Each entityID In entityIdList
                        Dim entity = entityRepo.Get(entityID)
                        If Not entity.IsInSaveQueue Then
                            AddToCache(Of Entity)(entity.EntityKey, entity, True)
                        End If
                    Next
                End Using

                If keywordList.Any() Then
                    Using kwRepo = New KeywordRepository(_objSpec, conn)
                        keywords = kwRepo.GetKeywordsForKeywordIdList(keywordList)
                    End Using

                    For Each keyword In keywords
                        If Not keyword.IsInSaveQueue Then
                            AddToCache(Of Keyword)(keyword.EntityKey, keyword, True)
                        End If
                    Next
                End If

                conn.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForUserGuidance", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Prime the cache for the Manufacturer results
    ''' </summary>
    ''' <param name="replaceExistingObject">Replace any existing objects in the Cache for this Keyword or ParentEntity
    ''' This flag should always be true for standard report processing. When using the UserGuidancEditor we do NOT want to
    ''' replace existing objects in the cache because we must keep whatever modifications the user makes to the objects in the
    ''' userCache.</param>
    Public Sub PrimeCacheForManufacturers(Optional replaceExistingObject As Boolean = True)

        Dim keywordIdList = New List(Of Guid)
        Dim manufList = New List(Of Manufacturer)
        Dim manufKeywordLinkList = New List(Of ManufacturerLinkInfo)
        Dim keywords = New List(Of Keyword)

        Try

            Using conn = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                Using manufRepo = New ManufacturerRepository(_objSpec, conn)
                    manufList = manufRepo.GetAll(Nothing)
                End Using

                For Each manuf In manufList
                    If Not manuf.IsInSaveQueue Then
                        AddToCache(Of Manufacturer)(manuf.EntityKey, manuf, replaceExistingObject)
                    End If
                Next

                ' Links are cleared here but manufacturers are not. With replaceExistingObject
                ' False, edited manufacturers stay in the cache while the links are rebuilt from
                ' the database.
                ClearCache(Of ManufacturerLinkInfo)(Guid.Empty)

                Using manlinkRepo = New ManufacturerLinkInfoRepository(_objSpec, conn)
                    manufKeywordLinkList = manlinkRepo.GetAll(Nothing)
                End Using

                For Each objManfLink In manufKeywordLinkList

                    If Not objManfLink.IsInSaveQueue Then
                        AddToCache(Of ManufacturerLinkInfo)(objManfLink.EntityKey, objManfLink, replaceExistingObject)
                    End If
                    keywordIdList.Add(objManfLink.KeywordID)
                Next

                ' Prime the classification items.
                PrimeCacheUsingRepository(Of Keyword)(conn, True, Function(f) Not _objSpec.SaveListManager.IsInSaveList(f))

                If keywordIdList.Any() Then
                    Using kwRepo = New KeywordRepository(_objSpec, conn)
                        keywords = kwRepo.GetKeywordsForKeywordIdList(keywordIdList)
                    End Using
                End If

                If keywords.Any() Then
                    ' The caller's replace flag is passed on, so the guidance editor keeps its
                    ' modified keywords and parents.
                    PrimeKeywordsAndParentEntitiesForReport(keywords, conn, replaceExistingObject)
                End If

                conn.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForManufacturers", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Prime the Cache for Syste links. Does NOT clear the entire cache. It simply uses a method in each repository to remove old items and update the cache with new items.
    ''' </summary>
    Public Sub PrimeSpaceLinks()

        Try

            ' The cache is cleared before the connection opens. If the open fails, this type is
            ' left empty in the cache.
            ClearCache(Of SpaceEntityLinkInfo)(Guid.Empty)

            Using conn = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                PrimeCacheUsingRepository(Of SpaceEntityLinkInfo)(conn)

                conn.Close()
            End Using

        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeSpaceLinks", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    Public Sub PrimeSpaces()

        Try

            ClearCache(Of Space)(Guid.Empty)

            Using conn = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                PrimeCacheUsingRepository(Of Space)(conn)

                conn.Close()
            End Using

        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeSpaces", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Prime the Cache for Drawing/Document links. Does NOT clear the entire cache. It simply uses a method in the repository to remove old items and update the cache with new items.
    ''' </summary>
    Public Sub PrimeDrawingAndDocumentLinks()

        Try

            ClearCache(Of DrawingAndDocumentLinkInfo)(Guid.Empty)

            Using conn = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                PrimeCacheUsingRepository(Of DrawingAndDocumentLinkInfo)(conn)

                conn.Close()
            End Using

        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeDrawingAndDocumentLinks", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Prime the cache for drawings and documents links and flush out old links
    ''' </summary>
    ''' <param name="docID">document ID </param>
    Public Sub PrimeDrawingAndDocumentLinks(ByVal docID As Guid)

        Try
            ' Only links whose DocumentID equals docID are removed and reloaded; all other links
            ' stay as they are.
            ClearCache(Of DrawingAndDocumentLinkInfo)(Function(l) l.DocumentID = docID)

            Using conn = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                PrimeCacheUsingRepository(Of DrawingAndDocumentLinkInfo)(conn, predicate:=Function(f) f.DocumentID = docID)

                conn.Close()
            End Using

        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeDrawingAndDocumentLinks", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Prime for the keywords associated with empty values in the Keyword table.
    ''' </summary>
    Public Sub PrimeCacheForEmptyValues()

        Dim keywords = New List(Of Keyword)

        Try

            Using conn = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                ' Every keyword not in the save queue is primed first. The empty-value subset is
                ' then primed again with its parent entities.
                PrimeCacheUsingRepository(Of Keyword)(conn, True, Function(f) Not f.IsInSaveQueue)

                Using kwRepo = New KeywordRepository(_objSpec, conn)
                    keywords = kwRepo.GetKeywordsForEmptyValues()
                End Using

                If keywords.Any() Then
                    PrimeKeywordsAndParentEntitiesForReport(keywords, conn)
                End If

                conn.Close()

            End Using

        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForEmptyValues", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Prime the cache for the keywords that doesn't have a link Info but has system
    ''' OR Entities
    ''' </summary>
    Public Sub PrimeCacheForMissingLinks()
        Dim keywords = New List(Of Keyword)

        Try
            Using conn = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                'prime all the entities 
                PrimeCacheUsingRepository(Of Entity)(conn)
                'First clear any pre existing keywordLinkInfo
                ClearCache(Of KeywordLinkInfo)(Guid.Empty)

                'prime the cache with all of the keywordLinkInfo items
                PrimeCacheUsingRepository(Of KeywordLinkInfo)(conn, True)
                Using kwRepo = New KeywordRepository(_objSpec, conn)
                    keywords = kwRepo.GetAllKeywordsWithRlEnts()
                End Using
                If keywords.Any() Then
                    PrimeKeywordsAndParentEntitiesForReport(keywords, conn)
                End If


                conn.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForMissingLinks", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

#Region "Publish"

    ''' <summary>
    ''' Update the cache with ValidateAction, ValidateGuidance and ValidatePolling.
    ''' These items are primed with empty GUIDs and must be primed before any of the other
    ''' objects. This is typically done prior to a save or Publish.
    ''' </summary>
    ''' <param name="conn">The current connection </param>
    Public Sub UpdateCacheWithValidate(ByVal conn As Data.IDbConnection)

        Try
            ' Each of these replaces cached copies and is loaded before any other object, as the
            ' summary requires.
            PrimeCacheUsingRepository(Of ValidateAction)(conn, True)
            PrimeCacheUsingRepository(Of ValidateGuidance)(conn, True)
            PrimeCacheUsingRepository(Of ValidatePolling)(conn, True)
        Catch ex As Exception
            Telemetry.TrackException(ex, "UpdateCacheWithValidate", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Generic Method for priming an object used only for Publishing.
    ''' When using the Generic DataReader Object each Action object is casted to 
    ''' an QUAVOVEXSpecObject so that we can access the properties. We must DIM the objects as 
    ''' type (T)
    ''' </summary>
    ''' <param name="conn">Data Connection</param>
    ''' <param name="replaceExistingObject">Replace any existing objects in the Cache for this Keyword or ParentEntity
    ''' This flag should always be true for standard report processing. When using the UserGuidancEditor we do NOT want to
    ''' replace existing objects in the cache because we must keep whatever modifications the user makes to the objects in the
    ''' userCache.</param>
    ''' <typeparam name="T">Method is Generic and supports all QUAVOVEXSpecObjectTypes</typeparam>
    Private Sub PrimeCacheUsingRepository(Of T As Class)(
            ByVal conn As Data.IDbConnection,
            Optional replaceExistingObject As Boolean = False,
            Optional predicate As Func(Of T, Boolean) = Nothing)

        ' This early return turns every prime after a cancellation into a no-op, so a cancelled
        ' publish stops loading further types without raising an error.
        If _hasCancelled Then
            Return
        End If

        Using objRepo As New BaseRepository(Of T)(_objSpec, conn)
            For Each item As T In objRepo.GetAll(predicate)

                Dim objSpecOp As QUAVOVEXSpecObject = TryCast(CObj(item), QUAVOVEXSpecObject)
                ' Rows read from the database are marked as persisted and tied to this spec before
                ' they enter the cache.
                objSpecOp.IsPersisted = True
                objSpecOp.ParentSpec = _objSpec
                AddToCache(Of T)(objSpecOp.EntityKey, objSpecOp, replaceExistingObject)

                ' Check to see whether the prime has been cancelled.
                ' We are going to allow the update to continue.
                If _objListener IsNot Nothing Then
                    ' Cancellation is checked only after the current item has been added, so that
                    ' item stays in the cache until PrimeCacheForPublishing clears it. With no
                    ' listener, as in the non-publishing calls, the loop always runs to the end.
                    If _objListener.Worker.CancellationPending Then
                        _hasCancelled = True
                        Exit For
                    End If
                End If

            Next
        End Using

    End Sub

    ''' <summary>
    ''' Primes the cache for publishing.
    ''' </summary>
    ''' <param name="sender">Instance of the parent of this prime object</param>
    ''' <param name="e">Progress Event Arguments</param>
    ''' <remarks>
    ''' Prime the Entire cache on "File, Publish"
    ''' This method should always return the entire cache. The BaseKeywordIterator
    ''' applies the report option filters when processing each keyword after priming.
    ''' </remarks>
    Public Sub PrimeCacheForPublishing(sender As Object, e As ComponentModel.DoWorkEventArgs)

        ' Get the listener that is defined in the calling method.
        _objListener = e.Argument(0)
        ' The flag is reset here so that a cancelled earlier run does not make this run skip every
        ' prime.
        _hasCancelled = False

        Try

            Using conn = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                PrimeCacheForPublishing(conn)

                ' The flag is set by any PrimeCacheUsingRepository call made during the prime
                ' above.
                If _hasCancelled Then

                    _objListener.Cancel = True

                    ' On cancel, the cache is cleared and the pending changes are discarded, so
                    ' nothing from the partial run survives.
                    ClearCache()
                    Discard()

                Else
                    ' Commit runs only when every prime finished without a cancellation.
                    Commit()
                End If

                conn.Close()

            End Using

        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForPublishing", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

#End Region

#End Region

End Class
