' Loads a work section or a schedule from the database into this cache, along with their linked
' entities, each entity's primary classification item, its keywords and records hanging off those
' keywords. Work-section loading reloads the section, walks its linked entities while reporting
' weighted progress, and optionally checks the section out; the shared _hasCancelled flag is
' tested between steps and leaves the Try early. Schedule loading is started as a BackgroundWorker
' DoWork handler that takes a progress listener and a schedule from e.Argument, opens a connection
' and loads the schedule, then commits or, on cancel, checks the schedule in and discards. The
' one-argument schedule overload primes schedule link records, adds the system entities of linked
' entities, and caches each entity's section, keywords and keyword links. Every Catch block logs
' or tracks the exception and rethrows it.
Imports DorvaBex.Factories
Imports Microsoft.ApplicationInsights.DataContracts

Partial Public Class CacheAccessor

#Region " Fields "

#End Region


#Region " Methods - Loading Methods "

    ''' <summary>
    ''' Loads a work section and everything linked to it into the cache; because objWorkSection is
    ''' ByRef, the caller's variable is replaced with the freshly read section.
    ''' </summary>
    Private Sub LoadWorkSectionIntoCache(conn As IDbConnection,
                                   ByRef objWorkSection As ClassificationItem,
                                   Optional shouldCheckout As Boolean = True)


        Try
            '---------------------------------

            Dim currentCompleted As Integer = 0
            Dim taskName As String = "Getting"

            '---------------------------------

            Dim scalingFactors As New Dictionary(Of String, Integer)

            ' Progress weights per stage, summing to 95, with the clause loop taking the largest
            ' share.
            scalingFactors.Add("Opening section", 6)
            scalingFactors.Add("Getting latest version of section", 5)
            scalingFactors.Add("clauses", 80)
            scalingFactors.Add("Building section", 4)

            '---------------------------------

            '' Report Progress - Opening Schedule
            _ProgressTitle = String.Format("Opening {0}", FormatNotation(objWorkSection.GuidanceID, objWorkSection.Title, Nothing))

            ReportProgress(scalingFactors.Where(Function(f) f.Key = "Opening section").FirstOrDefault(),
                           New List(Of String) From {"Opening section"},
                           currentCompleted,
                           Nothing)

            ' Exit Try skips all remaining steps, including checkout, but leaves whatever was
            ' already cached in place.
            If _hasCancelled Then Exit Try

            '----------------------------------------------------------------------------------------------------------------

            ClearCache(Of ClassificationItemEntityLinkInfo)(Guid.Empty)
            ' Link records are dropped and reloaded before the section's linked entity IDs are
            ' gathered below.
            PrimeCacheUsingRepository(Of ClassificationItemEntityLinkInfo)(conn, True, Nothing)

            ' Get the Entity ID's of all the Entities linked to this Work Section
            Dim linkedEntities = objWorkSection.GetEntityLinksByNotation()
            Dim entitiesLinkedIDs = linkedEntities.Select(Function(entLink) entLink.EntityID).ToList()

            '----------------------------------------------------------------------------------------------------------------

            Using csRepo As New ClassificationItemRepository(_objSpec, conn)
                ' The section is re-read from the database, cached, and written back into the
                ' caller's reference so later checks such as IsPrelim use current data.
                Dim objWS As ClassificationItem = csRepo.Get(objWorkSection.ClassificationItemID)
                AddToCache(objWS.EntityKey, objWS, True)
                objWorkSection = objWS
            End Using


            ' Prelim sections also need contracts, and later their per-entity contract links.
            If objWorkSection.IsPrelim Then
                PrimeCacheUsingRepository(Of Contract)(conn, False, Nothing)
            End If

            ReportProgress(scalingFactors.Where(Function(f) f.Key = "Getting latest version of section").FirstOrDefault(),
                           New List(Of String) From {"Getting latest version of section"},
                           currentCompleted,
                           Nothing)

            If _hasCancelled Then Exit Try

            ' Each linked entity adds an equal slice of the 80 clause weight, e.g. 4 entities give
            ' 20 each; with no entities the loop never runs, so the value is unused.
            Dim scalingFactor = scalingFactors("clauses") / entitiesLinkedIDs.Count

            '----------------------------------------------------------------------------------------------------------------

            For Each entityID In entitiesLinkedIDs

                Dim currentTitle As String = String.Empty

                Dim addKeywords() As Keyword
                Using entityRepo As New EntityRepository(_objSpec, conn)
                    Dim objEnt As Entity = entityRepo.Get(entityID)
                    ' The entity is tied to this spec and marked persisted before it is cached.
                    objEnt.ParentSpec = _objSpec
                    objEnt.IsPersisted = True

                    currentTitle = FormatNotation(objEnt.GuidanceID, objEnt.Title, objEnt.DisplaySuffix)

                    AddToCache(objEnt.EntityKey, objEnt, True)
                End Using

                ' Get the SystemParent from current Entity  
                Using csRepo As New ClassificationItemRepository(_objSpec, conn)
                    ' PrimaryClassificationItemID is nullable; .Value throws if an entity has
                    ' none, and the Catch then tracks and rethrows.
                    Dim objEnt2 As Entity = Entity.GetEntityByID(_objSpec, entityID)

                    Dim objSection As ClassificationItem = csRepo.Get(objEnt2.PrimaryClassificationItemID.Value)
                    AddToCache(objSection.EntityKey, objSection, True)

                End Using

                ' Get the Keyword Items
                Using kwRepo As New KeywordRepository(_objSpec, conn)

                    addKeywords = kwRepo.GetByParentEntityID(entityID)

                    For Each obj In addKeywords
                        AddToCache(obj.EntityKey, obj, True)
                    Next
                End Using

                ' Reports the entity's 1-based position, e.g. the second of four IDs shows as 2 of
                ' 4, with its formatted title.
                ReportProgress("clauses",
                               scalingFactor,
                               currentCompleted,
                               taskName,
                               entitiesLinkedIDs.IndexOf(entityID) + 1,
                               entitiesLinkedIDs.Count,
                               currentTitle)


                ' Added Cancellation Points
                If _hasCancelled Then Exit Try

                ' External documents are looked up by each keyword's ID as a string and cached
                ' with False as the last argument, unlike the other records here.
                For Each objKW In addKeywords
                    Using edRepo As New ExternalDocumentRepository(_objSpec, conn)
                        Dim lstEDs() As ExternalDocument = edRepo.GetByReferenceID(objKW.KeywordID.ToString())
                        For Each objED In lstEDs
                            AddToCache(objED.EntityKey, objED, False)
                        Next
                    End Using
                Next

                If objWorkSection.IsPrelim Then
                    ' The filter limits the contract links primed to those of the current entity.
                    PrimeCacheUsingRepository(Of ContractLinkInfo)(conn,
                                                                   True,
                                                                   Function(f) f.EntityID = entityID)
                End If

            Next entityID

            ' Load the System Prelim(s) associated with this work section
            CacheValidateActionsForSystemPrelim(conn, objWorkSection.ClassificationItemID, False)

            ReportProgress(scalingFactors.Where(Function(f) f.Key = "Building section").FirstOrDefault(),
                           New List(Of String) From {"Building section"},
                           currentCompleted,
                           Nothing)


            If _hasCancelled Then Exit Try

            ' Check out the work section or system prelim
            If shouldCheckout Then
                ' Checkout happens only after all loading finishes and no cancellation was seen,
                ' so a cancelled load never checks the section out.
                ClassificationItem.CheckoutWorkSection(objWorkSection)
            End If


            If _hasCancelled Then Exit Try

            ReportProgress(scalingFactors.Where(Function(f) f.Key = "Building system").FirstOrDefault(),
                           New List(Of String) From {"Building system"},
                           currentCompleted,
                           Nothing)

            If _hasCancelled Then Exit Try

            ' A cancellation requested on the listener's worker is copied into _hasCancelled for
            ' callers that test it after this method returns.
            If Not _objListener Is Nothing Then
                If _objListener.Worker.CancellationPending Then _hasCancelled = True
            End If

        Catch ex As Exception
            ' Throw without an argument rethrows the same exception with its original stack trace.
            JalriVik.Insights.Client.Telemetry.TrackException(ex, "LoadWorkSectionIntoCache", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' BackgroundWorker DoWork handler; e.Argument must hold the ICacheProgress listener at index 0
    ''' and the Schedule at index 1.
    ''' </summary>
    Public Sub LoadScheduleIntoCache(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        ' Resets cancellation so a previous cancelled load does not stop this one.
        _hasCancelled = False

        '' Get the Progress Listener objects
        _objListener = CType(e.Argument(0), ICacheProgress)

        Dim objSchedule = CType(e.Argument(1), Schedule)

        ' Logs which schedule is loaded and from which spec URL.
        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Loading schedule " & objSchedule.Title & " from " & _objSpec.URL)
        Try
            Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)

                ' Open the connection 
                conn.Open()

                ' Loading happens on this opened connection; the commit or discard below happens
                ' while the connection is still open.
                LoadScheduleIntoCache(conn, objSchedule)

                ' On cancel the worker is flagged cancelled, the schedule is checked in and
                ' pending cache changes are discarded; otherwise they are committed.
                If _hasCancelled Then
                    e.Cancel = True
                    objSchedule.Checkin()
                    Me.Discard()
                Else
                    ' Commit before closing the connection
                    Me.Commit()
                End If

                ' Close the Database connection
                conn.Close()
            End Using


            e.Result = objSchedule

        Catch ex As Exception
            ' A failing load still checks the schedule in before logging and rethrowing;
            ' BackgroundWorker then delivers the exception as the completion Error.
            If Not objSchedule Is Nothing Then objSchedule.Checkin()
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("LoadScheduleInToCache | {0}", ex.Message))
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Opens its own connection and primes the cache; the schedule parameter is ByVal, so the
    ''' reloaded schedule assigned below stays local to this method.
    ''' </summary>
    Public Sub LoadScheduleIntoCache(schedule As Schedule)
        Try
            '' First, open a connection so we can build objects with it


            Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                ' Assigning Nothing to a Guid gives Guid.Empty; the real ID is set after priming.
                Dim scheduleID As Guid = Nothing
                Dim isDirty As Boolean

                ' Open the connection 
                conn.Open()

                ' Schedules and their links are primed first, then parent-system links where
                ' IsExcluded is False.
                PrimeCacheUsingRepository(Of Schedule)(conn, True, Nothing)

                PrimeCacheUsingRepository(Of ScheduleLinkInfo)(conn, True, Nothing)
                PrimeCacheUsingRepository(Of EntityParentSystemLinkInfo)(conn, False, Function(f) f.IsExcluded = False)

                ' Set the object's in-memory dirty flag before "disconnecting" from it and causing a reload - track it and put it back

                scheduleID = schedule.ScheduleID

                ' The dirty flag is saved because the schedule is re-read from the cache, and
                ' restored on the fresh copy.
                isDirty = schedule.IsDirty

                Dim cacheKey As Integer = QUAVOVEXSpecObject.GetEntityKey(Of Schedule)(scheduleID)

                schedule = Read(Of Schedule)(cacheKey)

                schedule.IsDirty = isDirty


                Dim entitiesLinkedIDs As List(Of Guid)


                ' Get the Entity ID's of all the Entities linked to this Schedule
                Dim linkedEntities = From e In Read(Of ScheduleLinkInfo)()
                                     Where e.ScheduleID = scheduleID
                                     Select e.EntityID

                ' Collects only entities linked directly to this schedule.
                entitiesLinkedIDs = linkedEntities.ToList()


                ' Need to add in all the "system" Entities that come off any entities linked
                For Each eID In entitiesLinkedIDs.ToList()
                    Dim entitySystems = From e In Read(Of EntityParentSystemLinkInfo)()
                                        Where e.EntityID = eID
                                        Select e.SystemID

                    For Each sysEntityID In entitySystems.ToList()
                        If Not entitiesLinkedIDs.Contains(sysEntityID) Then
                            entitiesLinkedIDs.Add(sysEntityID)
                        End If
                    Next

                Next

                Dim entityCount = entitiesLinkedIDs.Count

                For Each entityID In entitiesLinkedIDs

                    Dim addKeywords() As Guid

                    cacheKey = QUAVOVEXSpecObject.GetEntityKey(Of Entity)(entityID)
                    Dim currentTitle As String = String.Empty

                    Using entityRepo As New EntityRepository(_objSpec, conn)
                        Dim objEnt As Entity = entityRepo.Get(entityID)
                        ' If the repository returns Nothing, the entity already in the cache under
                        ' the same key is used instead.
                        If Not objEnt Is Nothing Then
                            AddToCache(objEnt.EntityKey, objEnt, True)
                        Else
                            objEnt = Read(Of Entity)(cacheKey)
                        End If

                        currentTitle = objEnt.DisplaySuffix

                    End Using

                    ' Get the SystemParent from current Entity  
                    Using cSRepo As New ClassificationItemRepository(_objSpec, conn)
                        ' Reads the entity from the cache, which holds it after the step above
                        ' either added it or found it there.
                        Dim objEnt2 As Entity = Read(Of Entity)(cacheKey)
                        Dim objSection As ClassificationItem = cSRepo.Get(objEnt2.PrimaryClassificationItemID.Value)

                        ' Falls back to the cached classification item when the repository returns
                        ' none; either way it is re-added to the cache.
                        If objSection Is Nothing Then
                            objSection = Read(Of ClassificationItem)(QUAVOVEXSpecObject.GetEntityKey(Of ClassificationItem)(objEnt2.PrimaryClassificationItemID))
                        End If
                        AddToCache(objSection.EntityKey, objSection, True)

                    End Using

                    ' Get the Keyword Items
                    Using kwRepo As New KeywordRepository(_objSpec, conn)
                        Dim kw As Keyword()
                        kw = kwRepo.GetByParentEntityID(entityID)

                        For Each obj In kw
                            AddToCache(obj.EntityKey, obj, True)
                        Next

                        ' Keyword IDs are kept so their link records can be read after this
                        ' repository is disposed.
                        addKeywords = (From k In kw
                                       Select k.KeywordID).ToArray()

                    End Using

                    For Each keywordID In addKeywords
                        ' Get the link information for each keyword

                        Using klRepo As New KeywordLinkInfoRepository(_objSpec, conn)
                            ' A new repository is opened per keyword to fetch and cache that
                            ' keyword's link records.
                            Dim lstKIs() As KeywordLinkInfo = klRepo.GetByParentKeywordID(keywordID)
                            For Each objKI In lstKIs
                                AddToCache(objKI.EntityKey, objKI, True)
                            Next
                        End Using

                    Next

                Next entityID
            End Using

        Catch ex As Exception
            ' Tracked and rethrown; committing or discarding the cache is left to the caller.
            JalriVik.Insights.Client.Telemetry.TrackException(ex, "LoadScheduleIntoCache", SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

#End Region

End Class
