' Loads records from the specification's database into the shared cache ahead of browsing,
' editing, type clean-up and report building. Most methods open their own connection from
' ConnectionFactory with _objSpec.URL, build a repository over it, fetch rows and hand each one to
' AddToCache or PrimeCacheUsingRepository. PrimeCacheForUniversalKeyword and
' PrimeEntityForTypeCleanUp instead work on a connection the caller supplies and leave it open.
' Keyword priming by document or space first primes link records and then queries them back out of
' the cache with Read, so that first call must come before the query. Most methods send errors to
' Telemetry and rethrow them, while PrimeCacheForClassificationItems only logs them.
Imports System.ComponentModel
Imports System.Data.SQLite
Imports JalriVik.Search
Imports QUAVOVEXLogging
Imports System.Data.OleDb
Imports Microsoft.ApplicationInsights
Imports Microsoft.ApplicationInsights.DataContracts
Imports JalriVik.Insights
Imports JalriVik.Insights.Client
Imports System.IO.Compression
Imports SelmeLia
Imports DorvaBex.Factories
Imports DorvaBex.ReportBuilder
Imports DorvaBex.ReportServices
Imports QUAVOVEXSpecificationUpdater

Partial Public Class CacheAccessor

#Region "Cache Priming"

    ''' <summary>
    ''' Builds four guidance keys, from the most specific to the least, and caches the matching
    ''' classification items that are not excluded. If any argument is null or empty the method does
    ''' nothing and raises no error.
    ''' </summary>
    Public Sub PrimeCacheForClassificationItem(ByVal group As String, ByVal subgroup As String, ByVal worksection As String, ByVal clause As String)
        Try
            If Not String.IsNullOrEmpty(group) AndAlso
                Not String.IsNullOrEmpty(subgroup) AndAlso
                Not String.IsNullOrEmpty(worksection) AndAlso
                Not String.IsNullOrEmpty(clause) Then

                Dim groupsToSearchFor As New List(Of String)
                ' For group "A", subgroup "B", worksection "C" and clause "D" the list becomes
                ' "A_B_C_D", "A_B_C", "A_B" and "A", in that order, and all four go to the
                ' repository in one call.
                groupsToSearchFor.Add(String.Format("{0}_{1}_{2}_{3}", group, subgroup, worksection, clause))
                groupsToSearchFor.Add(String.Format("{0}_{1}_{2}", group, subgroup, worksection))
                groupsToSearchFor.Add(String.Format("{0}_{1}", group, subgroup))
                groupsToSearchFor.Add(String.Format("{0}", group))

                Using dbConnection As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                    dbConnection.Open()
                    Using cirepo As New ClassificationItemRepository(_objSpec, dbConnection)
                        Dim classificationItems As List(Of ClassificationItem) = cirepo.GetByGuidanceIds(groupsToSearchFor)
                        For Each ci As ClassificationItem In classificationItems
                            ' Null entries and items flagged IsExcluded are skipped, so excluded
                            ' items never enter the cache through this path.
                            If (ci IsNot Nothing AndAlso Not ci.IsExcluded) Then
                                AddToCache(Of ClassificationItem)(ci.EntityKey, ci, False)
                            End If
                        Next
                    End Using
                    dbConnection.Close()
                End Using
            End If
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForClassificationItem", SeverityLevel.Error, Nothing)
            ' A bare Throw rethrows the same exception with its original stack trace once it has
            ' been recorded.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The caller owns the connection and must open it beforehand; it is neither opened nor closed
    ''' here, and only the repository is disposed.
    ''' </summary>
    Public Sub PrimeCacheForUniversalKeyword(ByVal conn As IDbConnection)
        Try
            Using keywordRepo As New KeywordRepository(_objSpec, conn)
                Dim universalKeywords As List(Of Keyword) = keywordRepo.GetUniversalKeywords()

                For Each uk As Keyword In universalKeywords
                    AddToCache(Of Keyword)(uk.EntityKey, uk, True)
                Next
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForUniversalKeyword", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Caches the keywords linked to one document, found through the drawing and document link
    ''' records.
    ''' </summary>
    Public Sub PrimeCacheForKeywordsByDocumentID(ByVal documentId As Guid)
        Try
            'make sure drawing links are in the cache
            PrimeDrawingAndDocumentLinks(documentId)

            'get the document link records for the doc
            Dim KeywordIdList As List(Of Guid) = (From docLinks In Read(Of DrawingAndDocumentLinkInfo)() Where docLinks.DocumentID = documentId Select docLinks.KeywordID).ToList

            Dim keywords As List(Of Keyword)
            ' When the document has no link records, no connection is opened and nothing is added.
            If KeywordIdList IsNot Nothing AndAlso KeywordIdList.Any Then
                keywords = New List(Of Keyword)
                Using dbConnection As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                    dbConnection.Open()
                    Using keywordRepo = New KeywordRepository(_objSpec, dbConnection)
                        keywords = keywordRepo.GetKeywordsForKeywordIdList(KeywordIdList)
                        For Each keyword In keywords
                            ' Keywords flagged IsInSaveQueue are not added, so only the others
                            ' from this result enter the cache.
                            If (Not keyword.IsInSaveQueue) Then
                                AddToCache(Of Keyword)(keyword.EntityKey, keyword, True)
                            End If

                        Next
                    End Using

                    dbConnection.Close()
                End Using
            End If
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForKeywordsByDocumentID", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Caches the keywords whose parent entity is linked to the given space, found through the
    ''' space link records.
    ''' </summary>
    Public Sub PrimeCacheForKeywordsBySpaceID(ByVal spaceID As Guid)
        Try
            'make sure space links are in the cache
            PrimeSpaceLinks()

            'get the space link records for the space
            Dim KeywordParentEntityIdList As List(Of Guid) = (From spaceLinks In Read(Of SpaceEntityLinkInfo)() Where spaceLinks.SpaceID = spaceID Select spaceLinks.EntityID).ToList

            Dim keywords As List(Of Keyword)
            ' A space with no linked entities opens no connection and adds nothing.
            If KeywordParentEntityIdList IsNot Nothing AndAlso KeywordParentEntityIdList.Any Then
                keywords = New List(Of Keyword)
                Using dbConnection As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                    dbConnection.Open()
                    Using keywordRepo = New KeywordRepository(_objSpec, dbConnection)
                        keywords = keywordRepo.GetByLocationKeywordsByParentEntityIDs(KeywordParentEntityIdList)
                        For Each keyword In keywords
                            ' Keywords flagged IsInSaveQueue are skipped, as in the document-based
                            ' version above.
                            If (Not keyword.IsInSaveQueue) Then
                                AddToCache(Of Keyword)(keyword.EntityKey, keyword, True)
                            End If
                        Next
                    End Using

                    dbConnection.Close()
                End Using
            End If
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForKeywordsBySpaceID", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Primes the cache for creating artefacts based on a list of classification items
    ''' </summary>
    ''' <param name="objClassificationItems"></param>
    ''' <remarks></remarks>
    Public Sub PrimeCacheForClassificationItems(ByVal objClassificationItems As List(Of ClassificationItem))
        ' Nothing is fetched from the database; the caller's items are cached as given. A null
        ' list or a null element raises an exception that is logged here and not rethrown, and
        ' items added before the failure stay in the cache.
        Try

            For Each objClassificationItem As ClassificationItem In objClassificationItems
                AddToCache(Of ClassificationItem)(objClassificationItem.EntityKey, objClassificationItem, False)
            Next

        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForClassificationItems", SeverityLevel.Error, Nothing)
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.ToString)
        End Try
    End Sub

    ' primes the cache with classification items not already in the save queue 
    Public Sub PrimeCacheForClassificationItemsNotInSaveQueue(ByVal classificationItems As List(Of ClassificationItem))
        Try
            ' Only items whose IsInSaveQueue flag is clear are added; the rest are ignored.
            For Each classificationItem In classificationItems
                If (Not classificationItem.IsInSaveQueue) Then
                    AddToCache(Of ClassificationItem)(classificationItem.EntityKey, classificationItem, True)
                End If
            Next

        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForClassificationItemsNotInSaveQueue", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Gets all entities and their parent systems and adds it to the cache.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PrimeEntityParentSystemAndEntityParentKeywordLinks()
        ' Both link types are primed over one shared connection, with no filter, so every row the
        ' repository returns is offered to the cache.
        Try
            'Make sure it is all in the cache
            Using dbConnection As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                dbConnection.Open()
                PrimeCacheUsingRepository(Of EntityParentSystemLinkInfo)(dbConnection, True, Nothing)
                PrimeCacheUsingRepository(Of KeywordLinkInfo)(dbConnection, True, Nothing)
                dbConnection.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeEntityParentSystemAndEntityParentKeywordLinks", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Primes entities and classification items for browsing, leaving out anything excluded and any
    ''' entity the current user has checked out.
    ''' </summary>
    Public Sub PrimeEntitiesForBrowsing()
        Try
            'Entities
            Dim primeCriteria = New With {
                .CheckoutItemToExclude = _objSpec.MultiplayerManager.GetAllCheckoutItemsForCurrentUser().ToList().Select(Function(i) i.ID).ToList()
            }
            ' The excluded flags on what is already cached are refreshed before the repository
            ' priming below, whose filters test IsExcluded.
            RefreshEntityExcludedFlags(Read(Of Entity)().ToList())
            RefreshClassificationExcludedFlags(Read(Of ClassificationItem)().ToList())
            Using dbConnection As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                dbConnection.Open()
                ' An entity is cached only when it is not excluded and its EntityID is absent from
                ' the current user's checkout item IDs.
                PrimeCacheUsingRepository(Of Entity)(dbConnection, True, Function(e) Not e.IsExcluded AndAlso Not primeCriteria.CheckoutItemToExclude.Contains(e.EntityID))
                ' Classification items are filtered only on IsExcluded; checkouts do not apply to
                ' them.
                PrimeCacheUsingRepository(Of ClassificationItem)(dbConnection, True, Function(c) Not c.IsExcluded)
                dbConnection.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeEntitiesForBrowsing", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Removes all Labels from the cache this is to remove any label changes that may have happened in other settings flows (outside of the Specifcation Object).
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PrimeCacheForLabels()
        Try
            'Clear the labels from the cache. this is to remove any label changes that may have happened in other settings flows (outside of the Specifcation Object).
            ClearCache(Of Label)(Guid.Empty)
            Using dbConnection As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                dbConnection.Open()
                ' Labels are reloaded right after the clear, so if this load throws, the labels
                ' removed by the clear stay out of the cache until the next successful call.
                PrimeCacheUsingRepository(Of Label)(dbConnection, False, Nothing)
                dbConnection.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForLabels", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the entity, its identifier keyword and its keyword links into the cache
    ''' </summary>
    ''' <param name="conn"></param>
    ''' <param name="entityID"></param>
    ''' <remarks></remarks>
    Public Function PrimeEntityForTypeCleanUp(ByVal conn As SQLiteConnection, ByVal entityID As Guid) As Entity
        ' Runs on the caller's SQLite connection, which is left open. The result is Nothing when
        ' no entity has that ID, and the keyword and link lookups still run for the ID in that
        ' case.
        Try
            'Not in the cache, so get it from the db
            Dim entity As Entity
            Using entityRepo = New EntityRepository(_objSpec, conn)
                entity = entityRepo.Get(entityID)
            End Using

            If entity IsNot Nothing Then
                ' The entity and its identifier keyword are marked provisional and stored through
                ' Add, while the keyword links further down go through AddToCache.
                entity.MarkAsProvisional()
                Add(Of Entity)(entity.EntityKey, entity, False)
            End If

            ' get primary keyword for entity to put in cache
            Dim keyword As Keyword
            Using keywordRepo = New KeywordRepository(_objSpec, conn)
                keyword = keywordRepo.GetIdentifierKeywordByParentEntityId(entityID)
            End Using

            If keyword IsNot Nothing Then
                keyword.MarkAsProvisional()
                Add(Of Keyword)(keyword.EntityKey, keyword, False)
            End If

            'Get links to check user hasn't got another copy cut and waiting to paste
            Dim keywordLinks As List(Of KeywordLinkInfo)
            Using keywordLinkInfoRepo = New KeywordLinkInfoRepository(_objSpec, conn)
                ' Links are looked up by the entity as child, so this covers every keyword link
                ' that points at this entity.
                keywordLinks = keywordLinkInfoRepo.GetByChildEntityID(entityID).ToList()
            End Using

            If keywordLinks.Count > 0 Then
                For Each keywordLink In keywordLinks
                    AddToCache(Of KeywordLinkInfo)(keywordLink.EntityKey, keywordLink, False)
                Next
            End If

            Return entity
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeEntityForTypeCleanUp", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This method doesn't prime the cache when the cache is to be used by a different work process than the current process, when
    ''' doing so, it'll return the parent system for the selected entity to the invoking method.
    ''' </summary>
    Public Sub PrimeSystemAndKeywordLinksForEditor(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        ' The cancel flag is reset first so that a cancellation from an earlier run cannot stop
        ' this one.
        _hasCancelled = False

        'The following params are passed in by the sender -
        '   The object that will be listening to the events raised by the worker.
        '   The entity that is to be edited
        _objListener = e.Argument(0)
        ' The worker argument is read by position: element 0 is the progress listener and element
        ' 1 is the entity to edit.
        Dim entity As Entity = e.Argument(1)
        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Priming System and KeywordLinks for editor " & entity.ClauseTitleFull & " from " & _objSpec.URL)
        ' Progress is reported and cancellation checked only when a listener was passed; with no
        ' listener the run always goes straight on to priming.
        If _objListener IsNot Nothing Then  'As such it is possible to set a null object reference in the caller and therefore not return progress events.
            _ProgressTitle = String.Format("Removing {0}", FormatNotation(entity.GuidanceID, entity.Title, entity.DisplaySuffix))
            ReportProgress(New KeyValuePair(Of String, Integer)("Initialising", 25), New List(Of String) From {"Initialising"}, 0, Nothing)
            If (_hasCancelled) Then
                ' Returning here leaves e.Result unset, so the completion handler receives no
                ' entity.
                Return
            End If
        End If
        ' The entity's own ID is passed as the system ID, so its links are primed as if it were a
        ' system.
        PrimeSystemAndKeywordLinksForEditor(entity.EntityID)
        ' The entity is handed back through e.Result for the worker's completion handler.
        e.Result = entity
    End Sub

    Public Sub PrimeSystemAndKeywordLinksForEditor(ByVal systemID As Guid)
        ' Wraps the single ID in a one-element array so that both overloads share one code path.
        PrimeSystemAndKeywordLinksForEditor({systemID})
    End Sub

    ''' <summary>
    ''' Gathers the system links of the given systems, and then every system link of the entities
    ''' found there. The cache is brought into line with that set, and the keyword links of those
    ''' entities are cached as well.
    ''' </summary>
    Public Sub PrimeSystemAndKeywordLinksForEditor(ByVal systemIDs As Guid())

        Dim primeSystemCriteria = New With {
           .Systems = systemIDs,
           .EntityLinks = New List(Of Guid)
        }

        Try
            'Find out the systems linked to each entity
            Using dbConnection As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                dbConnection.Open()

                Using rootEntitySysLinksRepo = New EntityParentSystemLinkInfoRepository(_objSpec, dbConnection)
                    Dim rootEntitySysLinks = rootEntitySysLinksRepo.GetBySystemId(primeSystemCriteria.Systems)
                    ' EntityLinks holds the IDs of the entities linked to the given systems, and
                    ' later steps look up both their system links and their keyword links by these
                    ' IDs.
                    primeSystemCriteria.EntityLinks = rootEntitySysLinks.Select(Function(entityLink) entityLink.EntityID).ToList()
                    Dim rootEntitySysLinksBelow = rootEntitySysLinksRepo.GetByEntityIds(primeSystemCriteria.EntityLinks.ToArray())
                    ' The union joins the links found by system with the links of those entities
                    ' to any system, and drops duplicates according to the link type's equality.
                    Dim allEntitySysLinks = rootEntitySysLinks.Union(rootEntitySysLinksBelow).ToArray()

                    'Remove extra entries from cache. Links of these entities that the database no
                    'longer holds go; unsaved links in the save queue stay.
                    Dim systemRemove As IEnumerable(Of EntityParentSystemLinkInfo) = Read(Of EntityParentSystemLinkInfo)().Where(Function(entitySys) primeSystemCriteria.EntityLinks.Contains(entitySys.EntityID) AndAlso Not entitySys.IsInSaveQueue).ToList.Except(allEntitySysLinks).ToList()
                    RemoveMany(systemRemove)
                    'Add extra entries to cache
                    For Each rootEntityLink In allEntitySysLinks
                        ' Every link from the database is then offered to the cache, including
                        ' ones that were already cached.
                        AddToCache(Of EntityParentSystemLinkInfo)(rootEntityLink.EntityKey, rootEntityLink, True)
                    Next
                End Using

                'Now find the keyword links for each entity
                Using keywordLinkRepo = New KeywordLinkInfoRepository(_objSpec, dbConnection)
                    ' Keyword links are fetched only for the entity IDs in EntityLinks, over the
                    ' same open connection.
                    Dim keywordLinks = keywordLinkRepo.GetByEntityIds(primeSystemCriteria.EntityLinks).ToList()
                    For Each keywordLink In keywordLinks
                        AddToCache(Of KeywordLinkInfo)(keywordLink.EntityKey, keywordLink, True)
                    Next
                End Using

                dbConnection.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeSystemAndKeywordLinksForEditor", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Caches every schedule link of the entity, then loads and caches one schedule for them.
    ''' </summary>
    Public Sub PrimeScheduleLinksForEntity(ByVal entityID As Guid)
        Try
            Dim allScheduleLinks As New List(Of ScheduleLinkInfo)
            Dim scheduleZRow As Schedule = Nothing

            Using dbConnection As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                dbConnection.Open()

                'Find out any schedules linked to this entity
                Using schedLinkRepository As New ScheduleLinkInfoRepository(_objSpec, dbConnection)
                    allScheduleLinks = schedLinkRepository.GetByEntityID(entityID).ToList()
                End Using

                For Each scheduleLink In allScheduleLinks
                    ' All links are cached even when they point at several different schedules.
                    AddToCache(Of ScheduleLinkInfo)(scheduleLink.EntityKey, scheduleLink, False)
                Next


                'If the entity had a link to a schedule prime the schedule to the cache
                If allScheduleLinks.Any Then
                    'Get the schedule ZTable from the database
                    Dim rowScheduleID As Guid = allScheduleLinks.Select(Function(f) f.ScheduleID).FirstOrDefault

                    Using schedRepository As New ScheduleRepository(_objSpec, dbConnection)
                        scheduleZRow = schedRepository.Get(rowScheduleID)
                    End Using

                    'Add the schedule object to the cache
                    AddToCache(Of Schedule)(scheduleZRow.EntityKey, scheduleZRow, False)
                End If

                dbConnection.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeScheduleLinksForEntity", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Primes the whole keyword table except entries in the save queue, then fetches the
    ''' special-value keywords for the given selection modes and primes them together with their
    ''' parent entities.
    ''' </summary>
    Public Sub PrimeCacheForSpecialValuesAndContractorsChoiceReport(ByVal selectionModes As List(Of Integer))
        Dim keywords As New List(Of Keyword)
        Try
            Using dbConnection As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                dbConnection.Open()
                PrimeCacheUsingRepository(Of Keyword)(dbConnection, True, Function(x) Not x.IsInSaveQueue)
                Using keywordRepo = New KeywordRepository(_objSpec, dbConnection)
                    keywords = keywordRepo.GetSpecialValueKeywordsInList(selectionModes)
                End Using
                ' With no matching keywords, the parent-entity priming is skipped and only the
                ' general keyword priming above has taken effect.
                If keywords.Any Then
                    PrimeKeywordsAndParentEntitiesForReport(keywords, dbConnection, True)
                End If
                dbConnection.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForSpecialValuesAndContractorsChoiceReport", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Reloads every external document into the cache, then primes the keywords whose notation
    ''' matches a document reference ID that contains an underscore, along with their parent
    ''' entities.
    ''' </summary>
    Public Sub PrimeCacheForExternalDocumentsReport()
        Dim keywords As New List(Of Keyword)
        Dim externalDocuments As New List(Of ExternalDocument)
        Try
            Using dbConnection As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                dbConnection.Open()
                ' Cached external documents are cleared before the reload, so documents the
                ' database no longer holds do not stay in the cache.
                ClearCache(Of ExternalDocument)(Guid.Empty)
                Using externalDocumentrepo = New ExternalDocumentRepository(_objSpec, dbConnection)
                    externalDocuments = externalDocumentrepo.GetAllExternalDocuments()
                End Using
                For Each doc In externalDocuments
                    If (Not doc.IsInSaveQueue) Then
                        AddToCache(Of ExternalDocument)(doc.EntityKey, doc, True)
                    End If
                Next
                Dim externalDocumentsKeyword As New List(Of String)
                ' Reference IDs are collected from every fetched document, including those skipped
                ' above because they are in the save queue.
                For Each doc In externalDocuments
                    ' Only reference IDs with an underscore count as keyword notations; "A_B" is
                    ' collected but "A" is not.
                    If doc.ReferenceID.Contains("_") Then
                        externalDocumentsKeyword.Add(doc.ReferenceID)
                    End If
                Next
                PrimeCacheUsingRepository(Of Keyword)(dbConnection, True, Function(x) Not x.IsInSaveQueue)
                Using keywordRepo = New KeywordRepository(_objSpec, dbConnection)
                    ' When no reference ID qualifies, the lookup is skipped and keywords stays the
                    ' empty list created at the start, so the report priming below does not run.
                    If externalDocumentsKeyword.Any Then
                        keywords = keywordRepo.GetKeywordsForNotationList(externalDocumentsKeyword)
                    End If
                End Using
                If keywords.Any Then
                    PrimeKeywordsAndParentEntitiesForReport(keywords, dbConnection, True)
                End If
                dbConnection.Close()
            End Using
        Catch ex As Exception
            Telemetry.TrackException(ex, "PrimeCacheForExternalDocumentsReport", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

#End Region

End Class
