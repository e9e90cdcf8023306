Imports System.ComponentModel
Imports System.Threading
Imports Microsoft.ApplicationInsights.DataContracts
Imports JalriVik.Insights.Client
Imports QUAVOVEXLogging
Imports DorvaBex.Factories

Partial Public Class CacheAccessor



#Region "Refresh/Reset"

    ''' <summary>
    ''' Reloads Title and Suffix for the given entities from the database. Entities whose IDs
    ''' the repository does not return keep their current values. Any failure is logged, sent to
    ''' telemetry and rethrown.
    ''' </summary>
    Public Sub ResetEntityTitle(entities As List(Of Entity))
        Dim entityIds As List(Of Guid)

        Try
            Using conn = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                entityIds = entities.Select(Function(e) e.EntityID).ToList()
                Dim modifiedEntityTitleDict As New Dictionary(Of Guid, Tuple(Of String, String))
                Using rep As New EntityRepository(_objSpec, conn)
                    modifiedEntityTitleDict = rep.GetEntityTitles(entityIds)
                End Using
                For Each kvp In modifiedEntityTitleDict
                    ' SingleOrDefault throws InvalidOperationException if two entities in the
                    ' list share an EntityID, so the list must hold each ID at most once.
                    Dim entity As Entity = entities.SingleOrDefault(Function(e) e.EntityID = kvp.Key)
                    If entity IsNot Nothing Then

                        ' Change notification is turned off only around the two assignments.
                        ' It has to be turned back on afterwards so that later edits to the
                        ' entity raise PropertyChanged again.
                        entity.SuppressPropertyChanged = True

                        entity.Title = kvp.Value.Item1        ' Title
                        entity.Suffix = kvp.Value.Item2       ' DisplaySuffix

                        entity.SuppressPropertyChanged = False
                    End If
                Next

                conn.Close()
            End Using
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("ResetEntityTitle | {0}", ex.Message))
            Telemetry.TrackException(ex, "ResetEntityTitle", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Brings IsExcluded, LastModifiedDate and LastModifiedUserID in line with the database.
    ''' Returns only the IDs whose excluded flag actually changed. An entity is added by at most
    ''' one of the two loops, so the result holds no duplicates. Errors are logged, tracked and
    ''' rethrown.
    ''' </summary>
    Public Function RefreshEntityExcludedFlags(entities As List(Of Entity)) As List(Of Guid)
        Dim modifiedEntityIDs As New List(Of Guid)
        Dim entityIds As List(Of Guid)

        Try
            Using conn = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                entityIds = entities.Select(Function(e) e.EntityID).ToList()
                Dim modifiedEntityFlagDict As New Dictionary(Of Guid, Object())
                Using rep As New EntityRepository(_objSpec, conn)
                    modifiedEntityFlagDict = rep.GetExcluedFlags(entityIds)
                End Using
                For Each kvp In modifiedEntityFlagDict
                    Dim entity As Entity = entities.SingleOrDefault(Function(e) e.EntityID = kvp.Key)

                    ' Each value array is laid out as: index 0 is the exclusion flag, index 1
                    ' the last-modified date, index 2 the last-modified user ID.
                    Dim exclusionFlag = kvp.Value(0)
                    Dim lastModDate = kvp.Value(1)
                    Dim LastModifiedUser = kvp.Value(2)

                    If entity IsNot Nothing _
                        AndAlso entity.IsExcluded <> exclusionFlag Then

                        ' The method that calls this function has no error handling, so
                        '  make sure that the dirty flag is not set by setting the 
                        '  SuppressPropertyChanged prop of the entity.
                        entity.SuppressPropertyChanged = True

                        ' Store that the entity was modified. The calling method will use
                        ' this information to correct LinkedEntity strings collections 
                        ' for source document and cross reference objects.
                        entity.IsExcluded = exclusionFlag
                        ' The date and user are copied only when the flag differs. If only the
                        ' date or user changed in the database, the entity keeps its old
                        ' values.
                        entity.LastModifiedDate = lastModDate
                        entity.LastModifiedUserID = LastModifiedUser

                        entity.SuppressPropertyChanged = False
                        modifiedEntityIDs.Add(entity.EntityID)
                    End If
                Next
                ' For any clause that did not have an excluded flag returned
                '   means that the system outline is excluded
                ' Iterate though the any ids that were not returned and mark
                '   the corresponding entity's excluded flag
                If modifiedEntityFlagDict.Count <> entityIds.Count Then
                    ' Reached only when the counts differ. For example, 5 IDs requested and 3
                    ' returned leaves 2 to check here. Dirty entities are skipped, so unsaved
                    ' local changes are not overridden, and entities already excluded are left
                    ' unchanged.
                    Dim missingEntityFlags As List(Of Guid) = entityIds.Where(Function(f) Not modifiedEntityFlagDict.ContainsKey(f)).ToList()

                    For Each missingEntityID In missingEntityFlags
                        Dim entity As Entity = entities.SingleOrDefault(Function(e) e.EntityID = missingEntityID)

                        If entity IsNot Nothing _
                            AndAlso Not entity.IsDirty _
                            AndAlso Not entity.IsExcluded Then

                            ' The method that calls this function has no error handling, so
                            '  make sure that the dirty flag is not set by setting the 
                            '  SuppressPropertyChanged prop of the entity.
                            entity.SuppressPropertyChanged = True

                            ' Store that the entity was modified. The calling method will use
                            ' this information to correct LinkedEntity strings collections 
                            ' for source document and cross reference objects.
                            entity.IsExcluded = True

                            entity.SuppressPropertyChanged = False
                            modifiedEntityIDs.Add(entity.EntityID)
                        End If
                    Next
                End If

                conn.Close()
            End Using
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("RefreshEntityExcludedFlags | {0}", ex.Message))
            Telemetry.TrackException(ex, "RefreshEntityExcludedFlags", SeverityLevel.Error, Nothing)
            Throw
        End Try

        Return modifiedEntityIDs
    End Function

    ''' <summary>
    ''' This returns a list of filtered classification items from state
    ''' </summary>
    ''' <returns></returns>
    Public Function RefreshClassificationExcludedFlags(classificationItems As List(Of ClassificationItem)) As List(Of Guid)
        ' Same pattern as RefreshEntityExcludedFlags, but only for classification items. The
        ' dictionary here holds only the flag, with no date or user.
        Dim modifiedClassificationItemIDs As New List(Of Guid)
        Dim classificationItemIds As List(Of Guid)

        Try
            Using conn = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                ' Only persisted items are queried. Unpersisted items are never changed by
                ' this method and never appear in the result.
                classificationItemIds = classificationItems.Where(Function(f) f.IsPersisted).Select(Function(e) e.ClassificationItemID).ToList()
                Dim modifiedClassificationItemFlagDict As New Dictionary(Of Guid, Boolean)
                Using rep As New ClassificationItemRepository(_objSpec, conn)
                    modifiedClassificationItemFlagDict = rep.GetExcluedFlags(classificationItemIds)
                End Using
                For Each kvp In modifiedClassificationItemFlagDict
                    Dim classificationItem As ClassificationItem = classificationItems.SingleOrDefault(Function(e) e.ClassificationItemID = kvp.Key)

                    If classificationItem IsNot Nothing _
                        AndAlso classificationItem.IsExcluded <> kvp.Value Then

                        ' The method that calls this function has no error handling, so
                        '  make sure that the dirty flag is not set by setting the 
                        '  SuppressPropertyChanged prop of the classificationItem.
                        classificationItem.SuppressPropertyChanged = True

                        ' Store that the classificationItem was modified. The calling method will use
                        ' this information to correct LinkedClassificationItem strings collections 
                        ' for source document and cross reference objects.
                        classificationItem.IsExcluded = kvp.Value

                        classificationItem.SuppressPropertyChanged = False
                        modifiedClassificationItemIDs.Add(classificationItem.ClassificationItemID)
                    End If
                Next

                ' For any classificationItem that did not have an excluded flag returned
                '   means that the system outline is excluded
                ' Iterate though the any ids that were not returned and mark
                '   the corresponding classificationItem's excluded flag
                If modifiedClassificationItemFlagDict.Count <> classificationItemIds.Count Then
                    Dim missingEntityFlags As List(Of Guid) = classificationItemIds.Where(Function(f) Not modifiedClassificationItemFlagDict.ContainsKey(f)).ToList()

                    For Each missingEntityID In missingEntityFlags
                        Dim classificationItem As ClassificationItem = classificationItems.SingleOrDefault(Function(e) e.ClassificationItemID = missingEntityID)

                        ' Unlike the entity version, there is no IsDirty check here. A
                        ' persisted item that is missing from the result is marked excluded
                        ' even if it has unsaved edits.
                        If classificationItem IsNot Nothing _
                            AndAlso Not classificationItem.IsExcluded Then

                            ' The method that calls this function has no error handling, so
                            '  make sure that the dirty flag is not set by setting the 
                            '  SuppressPropertyChanged prop of the classificationItem.
                            classificationItem.SuppressPropertyChanged = True

                            ' Store that the classificationItem was modified. The calling method will use
                            ' this information to correct LinkedClassificationItem strings collections 
                            ' for source document and cross reference objects.
                            classificationItem.IsExcluded = True

                            classificationItem.SuppressPropertyChanged = False
                            modifiedClassificationItemIDs.Add(classificationItem.ClassificationItemID)
                        End If
                    Next
                End If

                conn.Close()
            End Using
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("RefreshClassificationExcludedFlags | {0}", ex.Message))
            Telemetry.TrackException(ex, "RefreshClassificationExcludedFlags", SeverityLevel.Error, Nothing)
            Throw
        End Try

        Return modifiedClassificationItemIDs
    End Function

#End Region

#Region "private utility functions"

    ''' <summary>
    ''' Loads one system and its clauses into the cache, reporting progress through the segments
    ''' below. objEntity is ByRef: CacheEntity may replace the caller's variable with the
    ''' freshly read copy of the system. Each cancellation check exits with the cache only
    ''' partly primed. LoadWorkSectionIntoCache discards the cache when _hasCancelled is set.
    ''' </summary>
    Private Sub LoadSystemIntoCache(conn As IDbConnection, ByRef objEntity As Entity, Optional shouldCheckout As Boolean = True)
        Try
            _ProgressTitle = String.Format("Opening {0}", FormatNotation(objEntity.GuidanceID, objEntity.Title, objEntity.DisplaySuffix))

            Dim childEntities As New List(Of Entity)
            Dim currentPercent As Decimal = 0
            Dim progressDescription As String = "Getting"

            ' setup the progress indicator segments
            Dim Segments As New Dictionary(Of String, Integer)
            ' The segment weights add up to 95 (6 + 5 + 80 + 4), not 100.
            Segments.Add("Opening system", 6)
            Segments.Add("Getting latest version of system", 5)
            Segments.Add("clauses", 80)
            Segments.Add("Building system", 4)

            ' setting up initial progress
            ReportProgress(Segments.Where(Function(f) f.Key = "Opening system").FirstOrDefault, New List(Of String) From {"Opening system"}, currentPercent, True)

            If _hasCancelled Then
                Exit Sub
            End If

            ReportProgress(Segments.Where(Function(f) f.Key = "Getting latest version of system").FirstOrDefault, New List(Of String) From {"Getting latest version of system"}, currentPercent)

            If _hasCancelled Then
                Exit Sub
            End If

            ' We need to clear any objects that are no longer coming down usinf the new accessor
            ' So as this accessor gets built, add them to the list of things to clear. Otherwise you get erroneous
            ' entries coming back from the cache.
            ClearCache(Of EntityParentSystemLinkInfo)()
            ClearCache(Of KeywordLinkInfo)()
            ClearCache(Of ManufacturerLinkInfo)()
            ClearCache(Of SpaceEntityLinkInfo)()
            ClearCache(Of DrawingAndDocumentLinkInfo)()

            ' Excluded parent-system links and keyword links are filtered out as the cache is
            ' primed. Because of this, the clause list read below never contains clauses
            ' linked only through an excluded link.
            PrimeCacheUsingRepository(Of EntityParentSystemLinkInfo)(conn, , Function(x) x.IsExcluded <> True)
            PrimeCacheUsingRepository(Of KeywordLinkInfo)(conn, , Function(k) k.IsExcluded <> True)
            PrimeCacheUsingRepository(Of ManufacturerLinkInfo)(conn)
            PrimeCacheUsingRepository(Of Manufacturer)(conn)
            PrimeCacheUsingRepository(Of SpaceEntityLinkInfo)(conn)
            PrimeCacheUsingRepository(Of Space)(conn, True)
            PrimeCacheUsingRepository(Of DrawingAndDocumentLinkInfo)(conn)

            ' Now find all of the children of this system
            ' we've already pulled the entity objects, use that so as to make the Provisional logic work
            ' well, if possible
            Dim EntityId As Guid = objEntity.EntityID

            Dim ClauseEntryIds As List(Of Guid) = (From CEInfo In Read(Of EntityParentSystemLinkInfo)() Where CEInfo.EntityID = EntityId Select ClauseEntryId = CEInfo.EntityID).ToList
            ' The system itself is placed at index 0, so it is cached and counted as the first
            ' progress step. This makes childCount always at least 1.
            ClauseEntryIds.Insert(0, objEntity.EntityID) ' Move source system to the beginning of list

            Dim childCount As Integer = ClauseEntryIds.Count
            Dim segmentCount As Decimal = Segments.Item("clauses") ' Total segment progress \ count of child clauses = amount of progress per children
            ' For example, a system with 15 clauses gives 16 entries, so each entry advances
            ' the progress by 80 / 16 = 5.
            If childCount > 0 Then segmentCount = Segments.Item("clauses") / ClauseEntryIds.Count

            For Each ClauseId As Guid In ClauseEntryIds
                ' When ClauseId is the system's own ID, CacheEntity also replaces objEntity
                ' and, through ByRef, the caller's reference.
                Dim clauseEntity = CacheEntity(conn, objEntity, ClauseId, False)

                ' Excluded clauses are still cached, but they are left out of checkout below.
                If clauseEntity.IsExcluded = False Then
                    childEntities.Add(clauseEntity)
                End If

                ' Adding link info for clause as well
                If conn IsNot Nothing And clauseEntity IsNot Nothing Then
                    CacheEntityClassificationItem(conn, clauseEntity, False)
                End If

                Dim notation As String = FormatNotation(clauseEntity.GuidanceID, clauseEntity.Title, clauseEntity.DisplaySuffix)
                ' Positions are 1-based, and the system is item 1. IndexOf returns the first
                ' match, so a repeated ID reports the earlier position.
                ReportProgress("clauses", segmentCount, currentPercent, progressDescription, ClauseEntryIds.IndexOf(ClauseId) + 1, childCount, notation)

                ' Keywords
                CacheKeywordsForEntity(conn, clauseEntity, False)

                If _hasCancelled Then
                    Exit Sub
                End If
            Next

            ' Next, return any of the source info for the clauses in the system
            PrimeCacheUsingRepository(Of SourceDocumentEntityLinkInfo)(conn)

            ' Grab for all ValidateActions for the System Prelim operations
            CacheValidateActionsForSystemPrelim(conn, EntityId, False)

            ReportProgress(Segments.Where(Function(f) f.Key = "Building system").FirstOrDefault, New List(Of String) From {"Building system"}, currentPercent)

            If _hasCancelled Then
                Exit Sub
            End If

            ' Universal keywords are checked out only for non-excluded children of type
            ' SystemOutline.
            If shouldCheckout Then
                Entity.CheckoutEntities(childEntities, _objSpec)
                Keyword.CheckoutUniversalKeywords(_objSpec, childEntities.Where(Function(e) e.Type = Entity.enumEntityType.SystemOutline).ToList())
            End If

            If _hasCancelled Then
                Exit Sub
            End If

            ReportProgress(Segments.Where(Function(f) f.Key = "Building system").FirstOrDefault, New List(Of String) From {"Building system"}, currentPercent)

            If _hasCancelled Then
                Exit Sub
            End If

            ' This is the last point where the worker is polled. A cancellation requested
            ' during the final steps still sets _hasCancelled, so the caller cancels and
            ' discards the cache.
            Thread.Sleep(300)
            If _objListener IsNot Nothing Then

                If _objListener.Worker.CancellationPending Then
                    _hasCancelled = True
                End If
            End If
        Catch ex As Exception
            Telemetry.TrackException(ex, "LoadSystemIntoCache", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the clause already held in the spec if it has never been persisted, and does not
    ''' reload it. Otherwise the clause is read from the repository and cached, either as
    ''' provisional (Add then MarkAsProvisional) or through AddToCache.
    ''' </summary>
    Private Function CacheEntity(conn As IDbConnection,
                        ByRef parentEntity As Entity,
                        ByVal clauseId As Guid,
                        ByVal makeProvisional As Boolean) As Entity

        Dim clauseEntity As Entity = _objSpec.GetEntityByID(clauseId)

        If clauseEntity IsNot Nothing AndAlso Not clauseEntity.IsPersisted Then
            Return clauseEntity
        Else
            Using rep = New EntityRepository(_objSpec, conn)
                clauseEntity = rep.Get(clauseId)

                If makeProvisional Then
                    Add(clauseEntity.EntityKey, clauseEntity, True)
                Else
                    AddToCache(clauseEntity.EntityKey, clauseEntity, True)
                End If

                ' Replaces the caller's parent reference with the repository copy when the IDs
                ' match, so the caller and the cache hold the same instance.
                If parentEntity.EntityID = clauseEntity.EntityID Then
                    parentEntity = clauseEntity
                End If

                If makeProvisional Then clauseEntity.MarkAsProvisional()
            End Using
        End If

        Return clauseEntity

    End Function

    ''' <summary>
    ''' Walks from the entity's primary classification item up through
    ''' ParentClassificationItemID to the root, reading and caching each level. For example,
    ''' item, parent, root means three Get calls. The return value is always
    ''' entity.PrimaryClassificationItem, not the reloaded copy.
    ''' </summary>
    Private Function CacheEntityClassificationItem(conn As IDbConnection, entity As Entity, makeProvisional As Boolean) As ClassificationItem
        If Not entity.PrimaryClassificationItem.IsPersisted Then
            Return entity.PrimaryClassificationItem
        Else
            Using rep = New ClassificationItemRepository(_objSpec, conn)
                Dim classificationItem As ClassificationItem = entity.PrimaryClassificationItem
                ' The walk starts with the item's own ID, so the first Get reloads the primary
                ' item itself.
                Dim parentId As Guid? = classificationItem.ClassificationItemID

                While parentId.HasValue
                    classificationItem = rep.Get(parentId)

                    If makeProvisional Then
                        Add(classificationItem.EntityKey, classificationItem, True)
                    Else
                        ' On the non-provisional path, a missing row stops the walk. Ancestors
                        ' above it are not cached.
                        If classificationItem Is Nothing Then
                            Exit While
                        End If

                        AddToCache(classificationItem.EntityKey, classificationItem, True)
                    End If

                    parentId = classificationItem.ParentClassificationItemID
                End While
            End Using
            Return entity.PrimaryClassificationItem
        End If
    End Function

    ''' <summary>
    ''' Caches the keywords owned by the entity, the links where the entity is the child, and
    ''' the links whose parent is one of those keywords. Unpersisted entities are skipped
    ''' entirely.
    ''' </summary>
    Private Sub CacheKeywordsForEntity(conn As IDbConnection, entity As Entity, makeProvisional As Boolean)
        If entity.IsPersisted Then ' prime cache for only persisted entities
            Dim keywords As Keyword()

            Using keywordRepo As New KeywordRepository(_objSpec, conn)
                keywords = keywordRepo.GetByParentEntityID(entity.EntityID)
            End Using

            Using keywordLinkInfoRepo As New KeywordLinkInfoRepository(_objSpec, conn)
                Dim keywordLinkInfo As List(Of KeywordLinkInfo) = keywordLinkInfoRepo.GetByChildEntityID(entity.EntityID).ToList()

                Dim parentKeywordIDs As New List(Of Guid)

                For Each childKeyword In keywords
                    If makeProvisional Then
                        Add(childKeyword.EntityKey, childKeyword, True)
                    Else
                        AddToCache(childKeyword.EntityKey, childKeyword, True)
                    End If

                    If _hasCancelled Then
                        Exit Sub
                    End If

                    parentKeywordIDs.Add(childKeyword.KeywordID)
                Next

                ' This runs only after every keyword has been collected, because the lookup
                ' needs the full set of parent keyword IDs.
                Dim parentKeywordLinkInfo As List(Of KeywordLinkInfo) = keywordLinkInfoRepo.GetByParentKeywordIDs(parentKeywordIDs.ToArray()).ToList()

                'Combine all KeywordLinkInfos
                Dim allKeywordLinkInfos As IEnumerable(Of KeywordLinkInfo) = keywordLinkInfo.Concat(parentKeywordLinkInfo)

                For Each link In allKeywordLinkInfos
                    If makeProvisional Then
                        Add(link.EntityKey, link, True)
                    Else
                        AddToCache(link.EntityKey, link, True)
                    End If

                    If makeProvisional Then link.MarkAsProvisional()

                    If _hasCancelled Then
                        Exit Sub
                    End If
                Next
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Caches the validate actions for one System Prelim, then every validate guidance row,
    ''' whichever system it belongs to. Cancelling during the actions loop also skips the
    ''' guidance step.
    ''' </summary>
    Private Sub CacheValidateActionsForSystemPrelim(conn As IDbConnection,
                                                    parentSystemPrelimId As Guid,
                                                    makeProvisional As Boolean)

        ' Grab for all System Prelim validate guidance
        Using vaRep = New ValidateActionRepository(_objSpec, conn)
            Dim vActions As IEnumerable(Of ValidateAction)
            vActions = vaRep.GetByParentSystemPrelimID(parentSystemPrelimId)

            For Each action In vActions
                If makeProvisional Then
                    Add(action.EntityKey, action, True)
                Else
                    AddToCache(action.EntityKey, action, True)
                End If

                If _hasCancelled Then
                    Exit Sub
                End If
            Next
        End Using

        ' Cache up the Validate guidance
        Using vGuidanceRep = New ValidateGuidanceRepository(_objSpec, conn)
            Dim vGuidances As List(Of ValidateGuidance)
            vGuidances = vGuidanceRep.GetAll()

            For Each guid In vGuidances
                ' ParentSpec is set before the guidance is cached, so the cached instance
                ' already points at the current specification.
                guid.ParentSpec = _objSpec ' need to set this

                If makeProvisional Then
                    Add(guid.EntityKey, guid, True)
                Else
                    AddToCache(guid.EntityKey, guid, True)
                End If

                If _hasCancelled Then
                    Exit Sub
                End If
            Next
        End Using
    End Sub

#End Region

#Region "public functions called from RaiseWorker"

    ''' <summary>
    ''' Add a userGuidance to the cache based on the systems the user has selected (or deselected)
    ''' </summary>
    ''' <param name="userGuidance"></param>
    Public Sub AddUserGuidanceToCache(userGuidance As UserGuidance)
        Me.AddToCache(userGuidance.EntityKey, userGuidance, True)
    End Sub

    ''' <summary>
    ''' Reads a worksection to state
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>server utilization, or local dart load - goes back to database to bring 
    ''' the source documents into state</remarks>
    Public Sub LoadWorkSectionIntoCache(sender As Object, e As DoWorkEventArgs)

        ' The flag is reset for every run, because this instance may be reused after an
        ' earlier cancelled load.
        _hasCancelled = False
        ' e.Argument is expected to be an array: index 0 is the progress listener, index 1 the
        ' work section ClassificationItem.
        _objListener = e.Argument(0)
        Dim objWorkSection As ClassificationItem = e.Argument(1)

        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Loading worksection " + objWorkSection.CAWSNotation + " " + objWorkSection.Title +
            " from " + _objSpec.URL)

        Try
            Using conn = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                LoadWorkSectionIntoCache(conn, objWorkSection, True)

                If Me._hasCancelled Then
                    ' When Cancel is set, reading Result in RunWorkerCompleted throws
                    ' InvalidOperationException, even though Result is assigned below.
                    e.Cancel = True

                    objWorkSection.Checkin()
                    Discard()
                End If

                conn.Close()
            End Using

            e.Result = objWorkSection
        Catch ex As Exception
            ' The exception is logged and swallowed, not rethrown. RunWorkerCompleted then
            ' sees no Error and a Result of Nothing, and the work section is checked in again.
            objWorkSection.Checkin()
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("LoadWorksectionInToCache | {0}", ex.Message))
        End Try

    End Sub

#End Region


End Class
