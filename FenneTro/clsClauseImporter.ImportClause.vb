' Imports clauses downloaded from the online services into the user's specification and reports
' progress and telemetry along the way. GetNewJobWorkSection first downloads the entity list for
' every selected worksection, then imports the worksections one after another, and finally commits
' or discards the cache unit of work depending on whether the background worker was cancelled.
' ImportClause handles a single entity: it picks an import route from the entities already in the
' specification, records a lookup and schedule link for the result, and advances the shared
' progress counters. The background worker's cancellation flag is checked between stages so a
' cancel stops further work and throws away cached changes.
Imports System.ServiceModel
Imports ElteNex
Imports SyvoNo
Imports Microsoft.ApplicationInsights
Imports JalriVik.Insights
Partial Public Class clsClauseImporter

#Region "Private Functions"

    ''' <summary>
    ''' Performs the actual import of the clauses
    ''' </summary>
    ''' <param name="objWorkSectionInfo">The workSections to add clauses to in the passed in worksection is not existing in the doc, it will be created at the end automatically</param>
    Private Sub GetNewJobWorkSection(ByVal objWorkSectionInfo() As QUAVOVEXNavigatorNodeTag)

        ' Downloads are held here so that every worksection is fetched, and the total entity count
        ' is known, before any import starts.
        Dim objWorkSection2EntityInfoClauseList As New List(Of clsWorksectionToEntityInfoWrapper)
        'Firstly, set up the progress counters
        _overallProgress = 0
        _progressTitleItemsCount = 1

        'Secondly, Build the title of the progress form we'll use to tell the user what the system is doing
        _progTitle = String.Format("Creating {0} {1}", m_objUserSpecification.ProjectNumber, m_objUserSpecification.Title)

        UpdateProgressMessage(5, "Creating Job… {1}")

        'Thirdly, we get the clause information for all of the clauses we need
        Dim objOfficeMastersClient = New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
        Dim objClauseDownloadService = New QUAVOVEXOnlineService.ClauseDownloadServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
        ' The Finally block closes both clients even when a download or import throws.
        Try

        ' We now get all the clauses for each WorkSected and then import them. We can only do one workSection at a time in the API layer.
        Dim lstEntities As List(Of QUAVOVEXOnlineService.EntityInfo)
        UpdateProgressMessage(5, "Getting clauses…")
        ' Each entity count is added to _progressMessageItemsCount, which ImportClause divides 90
        ' by; for example 10, 5 and 5 entities give 20, so each built clause adds 4.5.
        For Each objNodeTagInfo In objWorkSectionInfo
            lstEntities = ProcessWorksectionTag(objNodeTagInfo, objClauseDownloadService, objOfficeMastersClient)
            _progressMessageItemsCount += lstEntities.Count
            objWorkSection2EntityInfoClauseList.Add(New clsWorksectionToEntityInfoWrapper(objNodeTagInfo, lstEntities))
        Next
        ' Second pass: imports run only after all downloads have finished.
        For Each objClauseWrapper In objWorkSection2EntityInfoClauseList
            ImportWorksection(objClauseWrapper.WorkSectionInfo, objClauseWrapper.EntityInfos.ToArray)
        Next

        Cursor.Current = Cursors.WaitCursor
        UpdateProgressMessage(0, "Building Job Contents...")

        ' The whole job is committed in one step, or the cached changes are discarded if the user
        ' cancelled at any point.
        If m_objListener.Worker.CancellationPending = False Then
            'Commit all clauses and so on in the Unit of Work if we get this far
            m_objUserSpecification.CacheAccessor.Commit()
        Else
            m_objUserSpecification.CacheAccessor.Discard()
        End If

        UpdateProgressMessage(9, "Finalising...")
        Finally
            CloseServiceClient(objOfficeMastersClient)
            CloseServiceClient(objClauseDownloadService)
        End Try
    End Sub

    ''' <summary>
    ''' Closes a service client, aborting it when it is faulted or cannot be closed cleanly.
    ''' </summary>
    Private Sub CloseServiceClient(ByVal objClient As ICommunicationObject)
        ' A faulted WCF channel throws if Close is called, so it is aborted instead.
        If objClient.State = CommunicationState.Faulted Then
            objClient.Abort()
            Return
        End If
        Try
            objClient.Close()
        Catch
            objClient.Abort()
        End Try
    End Sub

    ''' <summary>
    ''' Imports one downloaded entity into the specification. objClauseLookup is ByRef, so a lookup
    ''' created here is handed back to the caller. Nothing happens if cancellation is already
    ''' pending.
    ''' </summary>
    Private Sub ImportClause(ByVal objClause As QUAVOVEXOnlineService.EntityInfo, _
                             ByVal objNodeTagInfo As QUAVOVEXNavigatorNodeTag, _
                             ByRef objClauseLookup As ClauseImportLookup, _
                             ByVal bSuppressFeedback As Boolean, _
                             ByVal bCheckOut As Boolean, _
                             ByVal objUserStateWrapper As UserStateWrapper, _
                             ByVal isStructural As Boolean, _
                             Optional ByVal bFromOfficeMasters As Boolean = False, _
                             Optional ByVal editorIds As List(Of Guid) = Nothing, _
                             Optional ByVal bChildEntity As Boolean = False)

        Dim strNewClauseNotation As String = String.Empty
        ' The save list item type is used later when the new entity is linked to a matching
        ' schedule.
        Dim newEntImportListItemType As DorvaBex.SaveListItemType = If(isStructural, DorvaBex.SaveListItemType.Structural, DorvaBex.SaveListItemType.Clause)

        'Begin the import process        
        If m_objListener.Worker.CancellationPending = False Then

            If objNodeTagInfo Is Nothing Then Throw New ArgumentNullException("Node tag information must be passed in to import a clause")

            If objClause Is Nothing Then Throw New ArgumentNullException("Clause information must be passed in to import a clause")

            ' Because the parameter is ByRef, the caller receives this new lookup and can reuse it
            ' for later clauses.
            If objClauseLookup Is Nothing Then objClauseLookup = New ClauseImportLookup

            'Step 1 - Find the correct entity to use
            Dim objExistingEnts As List(Of DorvaBex.Entity) = m_objUserSpecification.GetEntitiesByCawsNotation(objClause.Notation)

            ' Only a non-excluded entity is treated as the current match, but the full list,
            ' excluded ones included, still goes to the route decision.
            Dim objExistingEnt As DorvaBex.Entity = objExistingEnts.FirstOrDefault(Function(c) c.IsExcluded = False)
            ' A persisted, non-structural entity that cannot be found by ID in its parent spec is
            ' loaded into the cache provisionally, and listeners are notified so they refresh.
            If objExistingEnt IsNot Nothing AndAlso DorvaBex.Entity.GetEntityByID(objExistingEnt.ParentSpec, objExistingEnt.EntityID) Is Nothing AndAlso objExistingEnt.IsPersisted() AndAlso Not isStructural Then
                m_objUserSpecification.CacheAccessor.LoadEntityIntoCacheProvisinally(objExistingEnt)
                objExistingEnt.RaiseUpdateNotification()
            End If

            m_objUserSpecification.CacheAccessor.PrimeCacheForClassificationItem(objNodeTagInfo.Group, objNodeTagInfo.SubGroup, objNodeTagInfo.WorkSection, objNodeTagInfo.ClauseNumber)

            ' The route decides whether the clause is created fresh, linked to the existing
            ' entity, or created under a suffixed notation. Any other value throws below.
            Dim enuImportRoute As enumImportClauseRoute = DeterminImportClauseRoute(objClause, objUserStateWrapper, objExistingEnts, objExistingEnt)
            Dim objNewEnt As DorvaBex.Entity

            'Step 2 - Process the imports
            Select Case enuImportRoute
                Case enumImportClauseRoute.CreateNew
                    objNewEnt = ImportClauseCreateNewClause(objClause, objNodeTagInfo, objClauseLookup, bSuppressFeedback, bCheckOut, objUserStateWrapper, objExistingEnt, objExistingEnts, strNewClauseNotation, isStructural, bFromOfficeMasters, editorIds, False)
                Case enumImportClauseRoute.LinkExisting
                    objNewEnt = ImportClauseLinkToExistingClause(objUserStateWrapper, objClauseLookup, objExistingEnt, strNewClauseNotation, isStructural, editorIds)
                Case enumImportClauseRoute.CreateNewWithSuffix
                    objNewEnt = ImportClauseCreateClauseWithSuffix(objClause, objNodeTagInfo, objClauseLookup, bSuppressFeedback, bCheckOut, objUserStateWrapper, objExistingEnt, objExistingEnts, strNewClauseNotation, isStructural, bFromOfficeMasters, editorIds, False)
                Case Else
                    Throw New ArgumentException("Unable to determine how to import clause")
            End Select

            'Step 3 - If we've successfully created a new entity, then make sure the link in the classifier sheet works
            If m_objListener.Worker.CancellationPending = False AndAlso objNewEnt IsNot Nothing Then
                ' The navigator tag now points at the entity in the local specification.
                objNodeTagInfo.LocalSpecEntityID = objNewEnt.EntityID

                'Add a clause lookup for the new entity
                Dim lkupEntity As New ClauseLookup
                lkupEntity.SourceID = objClause.EntityID
                ' IIf evaluates both branches; the lookup gets the office master ID only when the
                ' nullable has a value, otherwise Nothing.
                lkupEntity.OfficeMasterID = IIf(objNewEnt.OfficeMasterID.HasValue = True, objNewEnt.OfficeMasterID, Nothing)
                lkupEntity.EntityID = objNewEnt.EntityID
                lkupEntity.TitleOveride = objNewEnt.ClauseTitleFull
                objClauseLookup.AddOrUpdateEntity(lkupEntity)

                ' Types other than plain clauses bring child entities, and all descendants are
                ' synced to the parent system.
                If objNewEnt.Type <> DorvaBex.Entity.enumEntityType.Clause Then

                    Dim clauseDescendents = DorvaBex.Entity.GetAllDescendants(objNewEnt)
                    DorvaBex.Entity.SyncLinkEntityToParentSystem(m_objUserSpecification, clauseDescendents, editorIds, isStructural, Nothing)
                End If

                ' Only the first non-excluded schedule with the same CAWS notation is linked;
                ' later matches are ignored.
                For Each objSchedule In m_objUserSpecification.GetSchedules
                    If objSchedule.CAWSNotation.Equals(objNewEnt.CAWSNotation) AndAlso objSchedule.IsExcluded = False Then
                        objSchedule.LinkWithEntities(objNewEnt, editorIds, newEntImportListItemType)
                        Exit For
                    End If
                Next

                If m_objListener.Worker.CancellationPending = False Then
                    Select Case objNewEnt.Type
                        ' The range SystemPerformance To FacilitiesManagement relies on the
                        ' numeric order of the enum members.
                        Case DorvaBex.Entity.enumEntityType.Clause, DorvaBex.Entity.enumEntityType.SystemPerformance To DorvaBex.Entity.enumEntityType.FacilitiesManagement
                            ' Each built clause adds an equal share of 90 across all entities to import.
                            _overallProgress += 90 / Math.Max(1, _progressMessageItemsCount)
                            ' _progressEntitiesCount only selects singular or plural wording here.
                            If _progressEntitiesCount = 1 Then
                                m_objListener.Worker.ReportProgress(Convert.ToInt32(_overallProgress), New String() {_progTitle, "Building clause…"})
                            Else
                                m_objListener.Worker.ReportProgress(Convert.ToInt32(_overallProgress), New String() {_progTitle, "Building clauses…"})
                            End If
                        Case DorvaBex.Entity.enumEntityType.ReferenceClause, _
                             DorvaBex.Entity.enumEntityType.Table, _
                             DorvaBex.Entity.enumEntityType.IssueSheet, _
                             DorvaBex.Entity.enumEntityType.Schedule, _
                             DorvaBex.Entity.enumEntityType.Drawings, _
                             DorvaBex.Entity.enumEntityType.Image
                            ' Child entities and all but the last top-level entity add no
                            ' progress; only when the index reaches the count does the bar move by
                            ' 9.
                            If bChildEntity = False AndAlso
                               _progressEntitiesCount = _progressEntitesIndex Then
                                _overallProgress += 9
                                If m_objUserSpecification.IsOfficeMasterEditor Then
                                    If _progressEntitiesCount = 1 Then
                                        m_objListener.Worker.ReportProgress(Convert.ToInt32(_overallProgress), New String() {_progTitle, "Building clause…"})
                                    Else
                                        m_objListener.Worker.ReportProgress(Convert.ToInt32(_overallProgress), New String() {_progTitle, "Building clauses…"})
                                    End If
                                Else
                                    If _progressEntitiesCount = 1 Then
                                        m_objListener.Worker.ReportProgress(Convert.ToInt32(_overallProgress), New String() {_progTitle, "Adding clause to system…"})
                                    Else
                                        m_objListener.Worker.ReportProgress(Convert.ToInt32(_overallProgress), New String() {_progTitle, "Adding clauses to system…"})
                                    End If
                                End If
                            End If
                        Case DorvaBex.Entity.enumEntityType.Section, DorvaBex.Entity.enumEntityType.Preliminary
                            _overallProgress += 9
                            ' Progress is reported as a fixed 95 rather than the accumulated
                            ' _overallProgress value.
                            m_objListener.Worker.ReportProgress(95, New String() {_progTitle, "Adding clause to section…"})
                        Case Else
                            ' This throws after the entity has already been created, linked and
                            ' recorded in the lookup.
                            Throw New ArgumentException("Invalid clause type")
                    End Select
                End If
            End If

            ' One telemetry event is sent per attempt, including the chosen route, whether or not
            ' an entity was produced.
            TrackImportClauseTelemetry(objNodeTagInfo, objUserStateWrapper, enuImportRoute, objNewEnt)

            'Step 4 - If the user cancels, discard any changes made so far in the transaction
            If m_objListener.Worker.CancellationPending = True Then
                ' A cancel during this clause discards everything cached so far, not just this
                ' clause.
                m_objUserSpecification.CacheAccessor.Discard()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds a telemetry event named from the import source and target, with the route, clause
    ''' name and notation as properties.
    ''' </summary>
    Private Sub TrackImportClauseTelemetry(objNodeTagInfo As QUAVOVEXNavigatorNodeTag,
                                           objUserStateWrapper As UserStateWrapper,
                                           objImportRoute As enumImportClauseRoute,
                                           objNewEnt As DorvaBex.Entity)

        Dim ImportTo As String = If(m_objUserSpecification.IsOfficeMasterEditor, "OfficeMaster", "Job")
        Dim ImportRoute As String = [Enum].GetName(GetType(enumImportClauseRoute), objImportRoute)
        Dim ImportFrom As String = If(objUserStateWrapper.IsOfficeMaster, "Office Master", "QUAVOVEX")
        Dim ClauseName As String = objNodeTagInfo.ClauseName
        ' The notation is Nothing when no entity was created, and it is sent that way.
        Dim ClauseNotation As String = objNewEnt?.FormatedNotation

        Client.Telemetry.AddEvent(
            $"Add {ImportFrom} clause to {ImportTo}",
            New Dictionary(Of String, String) From {{"Import type", ImportRoute}, {"Clause Name", ClauseName}, {"Clause Notation", ClauseNotation}},
            Nothing)
    End Sub

#End Region

End Class
