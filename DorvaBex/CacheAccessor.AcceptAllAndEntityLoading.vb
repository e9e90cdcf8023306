' Loads database rows into the class's cache so that later work can read them from memory. The
' uses are accepting all changes, publishing, opening a project-details editor, and loading or
' deleting entities that other users may be editing. The public DoWork handlers store the listener
' from e.Argument(0) in _objListener and reset _hasCancelled. Each opens a connection to
' _objSpec.URL and hands it to a private overload, which calls PrimeCacheUsingRepository once per
' type. The two shared fields carry cancellation back to the handler. That handler then commits,
' or clears and discards the cache, or removes an editor flag.
Imports System.ComponentModel
Imports System.Data
Imports System.Windows.Forms
Imports JalriVik.Insights.Client
Imports QUAVOVEXLogging
Imports SelmeLia
Imports DorvaBex.Factories
Imports JalriVik.Search

Partial Public Class CacheAccessor


#Region "Priming the cache"

    ''' <summary>
    ''' Primes the same types in the same order as the accept-all overload, but reports no progress
    ''' and builds no notation list. Within this method, _hasCancelled is set only at the end, from
    ''' CancellationPending. The earlier checks therefore see only a value that other members of the
    ''' class have set.
    ''' </summary>
    Private Sub PrimeCacheForPublishing(ByVal conn As IDbConnection)
        Try
            PrimeCacheUsingRepository(Of JobDetails)(conn, False)
            If _hasCancelled Then Exit Sub

            PrimeCacheUsingRepository(Of Specification)(conn, False)
            PrimeCacheUsingRepository(Of SourceDocument)(conn, False)
            ' Secondary prime of SourceDocument allows rollups to happen
            ' and cached view is populated with updated versions
            Dim allSources = From s In Read(Of SourceDocument)() Select s.Title
            ' ToList is what runs the deferred LINQ query, which reads every cached SourceDocument
            ' through Read. The list of titles is thrown away; only the reading matters.
            allSources.ToList()

            ' Rollups of Prelim entities must look at the non-prelim values that will eventually be overwritten
            If _hasCancelled Then Exit Sub
            ' The predicate leaves excluded entities out of this prime. Link types further down
            ' apply the same idea through IsExcluded.
            PrimeCacheUsingRepository(Of Entity)(conn, False, Function(e) Not e.Excluded)

            PrimeCacheUsingRepository(Of Schedule)(conn, False)
            PrimeCacheUsingRepository(Of Classification)(conn, False)
            PrimeCacheUsingRepository(Of ClassificationItem)(conn, False)
            PrimeCacheUsingRepository(Of DrawingAndDocument)(conn, False)
            PrimeCacheUsingRepository(Of DrawingAndDocumentLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of Options)(conn, False)
            PrimeCacheUsingRepository(Of Label)(conn, False)
            PrimeCacheUsingRepository(Of Report)(conn, False)
            PrimeCacheUsingRepository(Of EntityReportLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of SourceDocumentCILinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of SourceDocumentEntityLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of EntityParentSystemLinkInfo)(conn, False, Function(e) Not e.IsExcluded)
            PrimeCacheUsingRepository(Of ScheduleLinkInfo)(conn, False, Function(s) Not s.IsExcluded)
            PrimeCacheUsingRepository(Of Space)(conn, False)
            PrimeCacheUsingRepository(Of SpaceEntityLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of KeywordLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of UserGuidance)(conn, False)
            PrimeCacheUsingRepository(Of Keyword)(conn, False)
            PrimeCacheUsingRepository(Of ManufacturerLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of LocalSuggestedValue)(conn, False)
            PrimeCacheUsingRepository(Of Manufacturer)(conn, False)

            ' Runs only after every type above has been primed, so validation can see all of them
            ' in the cache.
            UpdateCacheWithValidate(conn)

            If _hasCancelled Then Exit Sub
            ' Turns a pending BackgroundWorker cancellation into _hasCancelled, which the calling
            ' handler checks once priming returns.
            If _objListener.Worker.CancellationPending Then _hasCancelled = True
        Catch ex As Exception
            ' The exception is recorded and rethrown unchanged, so the outer handler still does
            ' its own rollback.
            Telemetry.TrackException(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' BackgroundWorker DoWork handler, so e.Argument must be indexable with the listener at
    ''' position 0. A cancellation is signalled through _objListener.Cancel rather than e.Cancel,
    ''' and the primed cache is cleared and discarded. A normal finish commits it.
    ''' </summary>
    Public Sub PrimeCacheForAcceptAll(sender As Object, e As DoWorkEventArgs)

        _objListener = e.Argument(0)
        _hasCancelled = False

        Try
            ' The connection stays open for the whole priming pass and is shared by every
            ' repository call in the overload.
            Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()
                PrimeCacheForAcceptAll(conn)
                If _hasCancelled Then
                    _objListener.Cancel = True
                    ClearCache()
                    Discard()
                Else
                    Commit()
                End If
                conn.Close()
            End Using
        Catch ex As Exception
            ' Any failure clears and discards the cache before rethrowing, so a partly primed
            ' cache is not committed.
            ClearCache()
            Discard()
            Telemetry.TrackException(ex)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Reports progress values of 1, 2, 5, 15 and 20 as groups of types finish. Cancellation is
    ''' checked after JobDetails, before Entity and at the end.
    ''' </summary>
    Private Sub PrimeCacheForAcceptAll(ByVal conn As IDbConnection)
        Try
            _objListener.Worker.ReportProgress(1)

            PrimeCacheUsingRepository(Of JobDetails)(conn, False)
            If _hasCancelled Then Exit Sub

            PrimeCacheUsingRepository(Of Specification)(conn, False)
            _objListener.Worker.ReportProgress(2)
            PrimeCacheUsingRepository(Of SourceDocument)(conn, False)
            ' Secondary prime of SourceDocument allows rollups to happen
            ' and cached view is populated with updated versions
            Dim allSources = From s In Read(Of SourceDocument)() Select s.Title
            allSources.ToList()
            _objListener.Worker.ReportProgress(5)

            ' Rollups of Prelim entities must look at the non-prelim values that will eventually be overwritten
            If _hasCancelled Then Exit Sub
            PrimeCacheUsingRepository(Of Entity)(conn, False, Function(e) Not e.Excluded)
            ' Build list now of entity notations to reuse for validation
            Dim allEntities = From e In Read(Of Entity)() Select notation = FormatNotation(e.GuidanceID, e.Title, e.DisplaySuffix) Order By notation
            ' ToList forces FormatNotation to run over every cached entity, in notation order. The
            ' resulting list itself is not stored here.
            allEntities.ToList()

            _objListener.Worker.ReportProgress(15)
            PrimeCacheUsingRepository(Of Schedule)(conn, False)
            PrimeCacheUsingRepository(Of Classification)(conn, False)
            PrimeCacheUsingRepository(Of ClassificationItem)(conn, False)
            PrimeCacheUsingRepository(Of DrawingAndDocument)(conn, False)
            PrimeCacheUsingRepository(Of DrawingAndDocumentLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of Options)(conn, False)
            PrimeCacheUsingRepository(Of Label)(conn, False)
            PrimeCacheUsingRepository(Of Report)(conn, False)
            PrimeCacheUsingRepository(Of EntityReportLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of SourceDocumentCILinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of SourceDocumentEntityLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of EntityParentSystemLinkInfo)(conn, False, Function(e) Not e.IsExcluded)
            PrimeCacheUsingRepository(Of ScheduleLinkInfo)(conn, False, Function(s) Not s.IsExcluded)
            PrimeCacheUsingRepository(Of Space)(conn, False)
            PrimeCacheUsingRepository(Of SpaceEntityLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of KeywordLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of UserGuidance)(conn, False)
            PrimeCacheUsingRepository(Of Keyword)(conn, False)
            PrimeCacheUsingRepository(Of ManufacturerLinkInfo)(conn, False)
            PrimeCacheUsingRepository(Of LocalSuggestedValue)(conn, False)
            PrimeCacheUsingRepository(Of Manufacturer)(conn, False)

            UpdateCacheWithValidate(conn)

            _objListener.Worker.ReportProgress(20)
            If _hasCancelled Then Exit Sub
            If _objListener.Worker.CancellationPending Then _hasCancelled = True
        Catch ex As Exception
            Telemetry.TrackException(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads one ObjectStore by ID and caches it under its GetEntityKey. If the repository returns
    ''' Nothing, the cache is left as it was and Nothing is returned to the caller.
    ''' </summary>
    Public Function PrimeObjectStoreByID(ByVal objID As Guid) As ObjectStore

        Try
            Dim objStore As ObjectStore = Nothing

            Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                Using objRepo As ObjectStoreRepository = New ObjectStoreRepository(_objSpec, conn)
                    conn.Open()
                    objStore = objRepo.Get(objID)
                    conn.Close()
                End Using
            End Using

            ' The add happens after both Using blocks end, so the connection and repository are
            ' already disposed when the cache is written.
            If objStore IsNot Nothing Then AddToCache(Of ObjectStore)(objStore.GetEntityKey, objStore, True)

            Return objStore

        Catch ex As Exception
            Telemetry.TrackException(ex)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Loads every ObjectStore row (GetAll with Nothing) and caches each one under its own key. The
    ''' returned list is the repository's list, which replaces the empty one created first.
    ''' </summary>
    Public Function PrimeObjectStoreItems() As List(Of ObjectStore)

        Try
            Dim objList As New List(Of ObjectStore)

            Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()
                Using objRepo As ObjectStoreRepository = New ObjectStoreRepository(_objSpec, conn)
                    objList = objRepo.GetAll(Nothing)
                End Using
            End Using

            For Each obj In objList
                AddToCache(Of ObjectStore)(obj.GetEntityKey, obj, True)
            Next

            Return objList
        Catch ex As Exception
            Telemetry.TrackException(ex)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' DoWork handler for opening a project-details editor; e.Argument(1) selects the editor type.
    ''' e.Result is the negation of success, so True means failure. The two access exceptions
    ''' propagate unchanged. Any other exception is swallowed, the editor flag is removed and the
    ''' result becomes True.
    ''' </summary>
    Public Sub CacheProjectDetails(sender As Object, e As DoWorkEventArgs)

        _hasCancelled = False
        _objListener = e.Argument(0)

        Dim success As Boolean = True
        ' This conversion sits outside the Try, so an argument that cannot be converted throws
        ' straight to the worker without any flag cleanup.
        Dim projectDetailsEditorType As Integer = Convert.ToInt32(e.Argument(1))

        Try
            Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()
                success = CacheProjectDetails(conn, projectDetailsEditorType)
                If _hasCancelled Then
                    e.Cancel = True
                    ' On cancellation, the flag created for this editor type is removed again.
                    RemoveGenericEditorFlag(projectDetailsEditorType)
                End If
                conn.Close()
            End Using
        Catch ex As CannotAccessSpecLocationException
            Throw
        Catch ex As CannotAccessBinaryLocationException
            Throw
        Catch exNotSpecific As Exception
            ' An unsupported type such as 2 also lands here, after CacheProjectDetails throws
            ' InvalidEnumArgumentException. RemoveGenericEditorFlag(2) then throws the same
            ' exception from inside this Catch. The handler therefore ends with that exception
            ' instead of setting e.Result.
            success = False
            RemoveGenericEditorFlag(projectDetailsEditorType)
        End Try

        e.Result = Not (success)

    End Sub

    ''' <summary>
    ''' Supports editor types 0, 1, 3 and 6 only; each primes its data and then creates its
    ''' multiplayer flag. The return value is whatever CreateFlag reports, and any other type
    ''' throws. The codes must stay matched with RemoveGenericEditorFlag.
    ''' </summary>
    Private Function CacheProjectDetails(ByVal conn As IDbConnection, ByVal projectDetailsEditorType As Integer) As Boolean

        Const EXMSG As String = "Project details enum argument invalid"

        Dim success As Boolean

        Try
            Select Case projectDetailsEditorType
                Case 0
                    PrimeCacheUsingRepository(Of JobDetails)(conn, True)
                    success = _objSpec.MultiplayerManager.CreateFlag(BinaryFlagType.JobDetailsAreOpen, False)
                Case 1
                    PrimeCacheUsingRepository(Of Contract)(conn, True)
                    ' Contract info is refreshed from the specification row after the Contract
                    ' rows are primed, before the flag is created.
                    UpdateContractInfo(conn)
                    success = _objSpec.MultiplayerManager.CreateFlag(BinaryFlagType.ContractInfoIsOpen, False)
                Case 3
                    ClearCache(Of DrawingAndDocument)(Guid.Empty)
                    PrimeCacheUsingRepository(Of DrawingAndDocument)(conn, False)
                    success = _objSpec.MultiplayerManager.CreateFlag(BinaryFlagType.DrawingsAndDocumentsAreOpen, False)
                Case 6
                    ClearCache(Of Space)(Guid.Empty)
                    PrimeCacheUsingRepository(Of Space)(conn, False)
                    success = _objSpec.MultiplayerManager.CreateFlag(BinaryFlagType.SpacePropertiesIsOpen, False)
                Case Else
                    Throw New InvalidEnumArgumentException(EXMSG)
            End Select
        Catch ex As Exception
            Telemetry.TrackException(ex)
            Throw
        End Try

        Return success

    End Function

    ''' <summary>
    ''' Reads the contract info stored for this specification's ID. The in-memory value is
    ''' overwritten only when the stored value is non-empty. The assignment is wrapped in
    ''' SuppressPropertyChanged so that setting it does not go through the usual change
    ''' notification.
    ''' </summary>
    Private Sub UpdateContractInfo(ByVal conn As IDbConnection)
        Try
            Dim sNewContractInfo As String = Nothing
            Using specRepository As New SpecificationRepository(_objSpec, conn)
                sNewContractInfo = specRepository.GetContractInfoByID(_objSpec.ID)
            End Using

            If Not String.IsNullOrEmpty(sNewContractInfo) Then ' only change if needed
                _objSpec.SuppressPropertyChanged = True
                _objSpec.ContractInfo = sNewContractInfo
                _objSpec.SuppressPropertyChanged = False
            End If

        Catch ex As Exception
            Telemetry.TrackException(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors CacheProjectDetails' editor codes 0, 1, 3 and 6, removing the matching flag; any
    ''' other code throws InvalidEnumArgumentException.
    ''' </summary>
    Private Sub RemoveGenericEditorFlag(ByVal editorType As Integer)

        Const EXMSG As String = "Project details enum argument invalid"

        Try
            Select Case editorType
                Case 0
                    _objSpec.MultiplayerManager.RemoveFlag(BinaryFlagType.JobDetailsAreOpen)
                Case 1
                    _objSpec.MultiplayerManager.RemoveFlag(BinaryFlagType.ContractInfoIsOpen)
                Case 3
                    _objSpec.MultiplayerManager.RemoveFlag(BinaryFlagType.DrawingsAndDocumentsAreOpen)
                Case 6
                    _objSpec.MultiplayerManager.RemoveFlag(BinaryFlagType.SpacePropertiesIsOpen)
                Case Else
                    Throw New InvalidEnumArgumentException(EXMSG)
            End Select
        Catch ex As Exception
            Telemetry.TrackException(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' DoWork handler that loads one entity, passed in e.Argument(1), through LoadSystemIntoCache.
    ''' On cancellation the entity is checked in and the cache discarded. On failure the entity is
    ''' checked in before the exception is logged and rethrown. The entity is returned in e.Result.
    ''' </summary>
    Public Sub LoadEntityIntoCache(sender As Object, e As DoWorkEventArgs)

        _hasCancelled = False
        _objListener = e.Argument(0)
        Dim objEntity As Entity = e.Argument(1)

        ' ClauseTitleFull is read before the Try, so a missing entity fails here without any
        ' check-in.
        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Loading entity " & objEntity.ClauseTitleFull & " from " & _objSpec.URL)
        Try
            Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()
                LoadSystemIntoCache(conn, objEntity, True)
                If _hasCancelled Then
                    e.Cancel = True
                    objEntity.Checkin()
                    Discard()
                End If
                conn.Close()
            End Using

            If objEntity IsNot Nothing Then
                e.Result = objEntity
            End If

        Catch ex As Exception
            objEntity.Checkin()
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"LoadEntityIntoCache | {ex.Message}")
            Telemetry.TrackException(ex)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' DoWork handler for deletion. It calls the public overload with doCheckout and forceRefresh
    ''' False and showProgress True, so progress goes to the listener stored just above. The entity
    ''' is returned in e.Result even when the work was cancelled.
    ''' </summary>
    Public Sub PrimeSystemForDeletion(sender As Object, e As DoWorkEventArgs)

        _hasCancelled = False
        _objListener = e.Argument(0)
        Dim objEntity As Entity = e.Argument(1)

        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Priming system " & objEntity.ClauseTitleFull & " from " & _objSpec.URL & " for deletion")
        Try
            ' This overload opens its own connection, so none is created in this handler.
            LoadEntityIntoCache(objEntity, False, False, True)
            If _hasCancelled Then
                e.Cancel = True
                objEntity.Checkin()
                Discard()
            End If

            e.Result = objEntity

        Catch ex As Exception
            objEntity.Checkin()
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"LoadEntityIntoCache | {ex.Message}")
            Telemetry.TrackException(ex)
            Throw
        End Try

    End Sub

#Region "Priming of cache for multiplayer updating"
    ''' <summary>
    ''' Non-provisional entry point; makeProvisional is always False here.
    ''' </summary>
    Public Sub LoadEntityIntoCache(ByRef objEntity As Entity, Optional ByVal doCheckout As Boolean = False, Optional ByVal forceRefresh As Boolean = False, Optional ByVal showProgress As Boolean = False)
        LoadEntityIntoCache(objEntity, False, doCheckout, forceRefresh, showProgress)
    End Sub

    ''' <summary>
    ''' Provisional load with no checkout and no progress reporting.
    ''' </summary>
    Public Sub LoadEntityIntoCacheProvisinally(ByRef objEntity As Entity)
        LoadEntityIntoCache(objEntity, True, False, False, False)
    End Sub

    ''' <summary>
    ''' Refreshes the link caches and caches the entity plus, for a system outline, every child
    ''' linked to it. Each cached entity's classification items and keywords are primed as well.
    ''' With doCheckout, all loaded entities are checked out together at the end; otherwise each one
    ''' only has its checkout information updated.
    ''' </summary>
    Private Sub LoadEntityIntoCache(ByRef objEntity As Entity, makeProvisional As Boolean, ByVal doCheckout As Boolean, ByVal forceRefresh As Boolean, ByVal showProgress As Boolean)
        Try
            Dim ccoList As New List(Of Entity)

            Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                Dim progress As Decimal = 0
                ' Progress is reported only when asked for and when a listener was stored by one
                ' of the DoWork handlers.
                If showProgress AndAlso _objListener IsNot Nothing Then
                    _ProgressTitle = $"Removing {FormatNotation(objEntity.GuidanceID, objEntity.Title, objEntity.DisplaySuffix)}"
                    ReportProgress(New KeyValuePair(Of String, Integer)("Initialising", 5), New List(Of String)({"Initialising"}), progress, Nothing)
                    If _hasCancelled Then Exit Sub
                End If

                Dim entityList As New List(Of Guid)

                ' Always need to clear out these items as they are dependent on the DB
                ClearCache(Of EntityParentSystemLinkInfo)()
                ' The manufacturer and schedule links are no longer linked to the parent so need to be refreshed each time
                ' when priming the document for deleting system via multiplayer
                ClearCache(Of ManufacturerLinkInfo)()
                ClearCache(Of ScheduleLinkInfo)()

                ' These link caches were cleared just above, so they are rebuilt from the database
                ' on every call rather than served from stale cached rows.
                PrimeCacheUsingRepository(Of EntityParentSystemLinkInfo)(conn, True, Function(e) Not e.IsExcluded)
                PrimeCacheUsingRepository(Of ManufacturerLinkInfo)(conn, False)
                PrimeCacheUsingRepository(Of Manufacturer)(conn, False)
                PrimeCacheUsingRepository(Of ScheduleLinkInfo)(conn, False)

                If objEntity.Type = Entity.enumEntityType.SystemOutline Then
                    Dim parentSystemID As Guid = objEntity.EntityID
                    ' Child IDs come from the EntityParentSystemLinkInfo cache just reprimed:
                    ' every link whose SystemID is the outline's own EntityID.
                    Dim childEntities = (From e As EntityParentSystemLinkInfo In Read(Of EntityParentSystemLinkInfo)() Where e.SystemID = parentSystemID Select e.EntityID).ToList()

                    Dim checkedOutEntities = (From f In _objSpec.MultiplayerManager.GetAllCheckoutsForOtherUsers(childEntities) Select f.ID).ToList()

                    Dim forceThisRefresh = childEntities.Except(checkedOutEntities).Any()

                    If forceThisRefresh Then forceRefresh = True

                    entityList.AddRange(childEntities)
                End If

                ' The root entity is put first, so it is cached before its children. For example,
                ' an outline with three children gives a list of four IDs.
                entityList.Insert(0, objEntity.EntityID)
                Dim totalEntities = entityList.Count
                Dim increment As Decimal = 20
                ' Spreads 20 progress units across the list. With four IDs, increment = 20 / 4 = 5
                ' per entity. The list always holds at least the root here, so the division is
                ' never by zero.
                If totalEntities > 0 Then increment /= CDec(entityList.Count)

                For Each entityID In entityList

                    ' The root entity is passed along with each ID, so children are cached in the
                    ' context of the entity being loaded.
                    Dim objCurrentEntity As Entity = CacheEntity(conn, objEntity, entityID, makeProvisional)
                    If doCheckout Then
                        ccoList.Add(objCurrentEntity)
                    Else
                        objCurrentEntity.UpdateCheckedOutInformation()
                    End If

                    If showProgress AndAlso _objListener IsNot Nothing Then
                        ' The position is IndexOf + 1, so the first entity reports 1 of
                        ' totalEntities. If an ID appears twice, both passes report the first
                        ' position.
                        ReportProgress(increment, progress, entityList.IndexOf(entityID) + 1, totalEntities, "Initialising")
                        ' Leaving here skips CheckoutEntities, so entities collected so far are
                        ' not checked out. The Using block still disposes the connection.
                        If _hasCancelled Then Exit Sub
                    End If

                    CacheEntityClassificationItem(conn, objCurrentEntity, makeProvisional)

                    ' The notation must split into at least three non-empty parts on "_", or the
                    ' indexing below throws. For example, "A_B_C_D" gives the levels "A", "A_B"
                    ' and "A_B_C". It is taken from the current entity, so each pass primes that
                    ' entity's three levels.
                    Dim classItemNotation = objCurrentEntity.Notation.Split(New Char() {"_"c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim level1Notation As String = classItemNotation(0)
                    Dim level2Notation As String = $"{classItemNotation(0)}_{classItemNotation(1)}"
                    Dim level3Notation As String = $"{classItemNotation(0)}_{classItemNotation(1)}_{classItemNotation(2)}"
                    ' One prime per entity, limited to the three classification levels taken from
                    ' that entity's notation.
                    PrimeCacheUsingRepository(Of ClassificationItem)(conn, False, Function(ci) ci.Notation = level1Notation OrElse ci.Notation = level2Notation OrElse ci.Notation = level3Notation)

                    CacheKeywordsForEntity(conn, objCurrentEntity, makeProvisional)

                Next
                ' Load all source documents for the entity
                PrimeCacheUsingRepository(Of SourceDocumentEntityLinkInfo)(conn, False)
                ' Checks out every entity collected in the loop in one call. Without doCheckout,
                ' the list is empty.
                Entity.CheckoutEntities(ccoList, _objSpec)
                conn.Close()
            End Using
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"LoadEntityIntoCache | {ex.Message}")
            Telemetry.TrackException(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens a fresh connection and re-caches the validate actions for a single system prelim,
    ''' passing False for the final argument.
    ''' </summary>
    Public Sub ReloadValidateActionsForSystemPrelim(ByVal parentSystemPrelimID As Guid)
        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Reloading validate actions for entity " & parentSystemPrelimID.ToString() & " from " & _objSpec.URL)

        Try
            Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(_objSpec.URL)
                conn.Open()

                ' Failures are logged with the "ReloadValidateActionsForSystem" label and then
                ' rethrown to the caller.
                CacheValidateActionsForSystemPrelim(conn, parentSystemPrelimID, False)

                conn.Close()
            End Using
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"ReloadValidateActionsForSystem | {ex.Message}")
            Telemetry.TrackException(ex)
            Throw
        End Try
    End Sub

#End Region

#End Region

End Class
