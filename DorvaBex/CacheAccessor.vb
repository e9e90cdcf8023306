Option Strict Off
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Web
Imports JalriVik.Insights
Imports QUAVOVEXLogging
Imports SelmeLia
Imports SelmeLia.Extensions
Imports DorvaBex.Indexer.Contract
Imports QUAVOVEXSpecificationUtil
Imports QUAVOVEXSpecificationUtil.Extensions


Partial Public Class CacheAccessor

    Private _objListener As ICacheProgress
    Private WithEvents _objSpec As Specification
    Private _objAddQueue As Dictionary(Of Type, Hashtable)
    Private _objCache As Dictionary(Of Type, Hashtable)
    Private _ProgressTitle As String
    Private _hasCancelled As Boolean
    ReadOnly _indexService As Indexer.IndexService

    Public Sub New(ByVal objSpec As Specification)
        _objSpec = objSpec

        _objCache = New Dictionary(Of Type, Hashtable)()
        _objAddQueue = New Dictionary(Of Type, Hashtable)()

        _indexService = New Indexer.IndexService()
    End Sub

#Region "Priming"

    ''' <summary>Populates the cache from the data store in a thread-safe way</summary>
    ''' <param name="sender">Should always be a BackgroundWorkerProgressListener</param>
    ''' <param name="e">Argument must be an ICacheProgress</param>
    ''' <remarks>To be used from synchronous containers such as the Form Specification</remarks>
    Public Sub PrimeCache(sender As Object, e As DoWorkEventArgs)

        ' Reset first so a cancel left over from an earlier run on this instance does not make
        ' this load discard its results.
        _hasCancelled = False
        ' This cast sits outside the Try, so an argument that is not an ICacheProgress fails on
        ' the worker itself instead of being logged.
        _objListener = e.Argument
        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Priming cache from data store " & _objSpec.URL)

        Try
            Using objConn As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)

                objConn.Open()

                PrimeCache(objConn)

                ' _hasCancelled may be set by the inner load or by the progress task. A cancelled
                ' load clears the cache and discards the queued adds, so a half-loaded project is
                ' never committed. Setting e.Cancel tells the BackgroundWorker that the run was
                ' cancelled.
                If _hasCancelled Then
                    e.Cancel = True
                    ClearCache()
                    Discard()
                Else
                    Commit()
                End If

                objConn.Close()
            End Using
        Catch Ex As Exception
            ' The inner load rethrows after sending telemetry. A failed load is dropped, as a
            ' cancelled one is, and the error reaches the caller.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("PrimeCache | {0}", Ex.Message))
            ClearCache()
            Discard()
            Throw
        End Try

    End Sub

    ''' <summary>Populates the cache from the database in a thread-safe way</summary>
    ''' <remarks>To be used from asynchronous containers such as Excel and the Sync Worker</remarks>
    Public Sub PrimeCache()
        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Priming cache from data store " & _objSpec.URL)
        Try
            Using objConn As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)

                objConn.Open()

                PrimeCache(objConn)

                If _hasCancelled Then
                    ClearCache()
                    Discard()
                Else
                    'Commit
                    Commit()
                End If
                objConn.Close()
            End Using

        Catch Ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("PrimeCache | {0}", Ex.Message))
            ClearCache()
            Discard()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' This core never commits or discards. The public overloads decide that from _hasCancelled
    ''' once it returns. Exceptions are tracked and then rethrown to the caller.
    ''' </summary>
    Private Sub PrimeCache(conn As IDbConnection)

        Try
            Dim currentPercentage As Decimal = 0
            Dim prefix As String = "Getting"
            ' Weights are percentage points per stage and add up to 99 (5+4+1+80+9). The 80 for
            ' "clauses" is not passed to ReportProgress. SimulateProgressForPrimingEntities spends
            ' it while the remaining tables load.
            Dim actionLists As New Dictionary(Of String, Integer)
            'When Updating this data make sure you also update the Project Navigator VBA equivalent
            'PNav specific code used during a refresh from there amount of actions and will allow for different percentage allocations during refresh operations
            actionLists.Add("Opening job", 5)
            actionLists.Add("libraries", 4)
            actionLists.Add("Getting clauses", 1)
            actionLists.Add("clauses", 80)
            actionLists.Add("Building job contents", 9)
            'Update the cache from the database

            PrimeCacheUsingRepository(Of JobDetails)(conn, False, Nothing)
            ' Must be set before the first report and before the progress task starts, because
            ' both read _ProgressTitle.
            _ProgressTitle = $"Opening {_objSpec.ProjectNumber} {_objSpec.Title}"
            'Report the progress
            ReportProgress(actionLists.First, New List(Of String) From {"Opening job"}, currentPercentage, Nothing)
            If _hasCancelled Then Exit Sub

            'Prime cache from database
            PrimeCacheUsingRepository(Of Specification)(conn, False, Nothing)
            PrimeCacheUsingRepository(Of SourceDocument)(conn, False, Nothing)

            Dim referenceDocumentNames = Read(Of SourceDocument).Select(Function(f) f.Title).ToList()

            'Report the progress
            ReportProgress(actionLists.FirstOrDefault(Function(f) f.Key = "libraries"), referenceDocumentNames, currentPercentage, prefix)
            If _hasCancelled Then Exit Sub

            'Report the progress
            ReportProgress(actionLists.FirstOrDefault(Function(f) f.Key = "Getting clauses"), New List(Of String) From {"Getting clauses"}, currentPercentage, Nothing)
            If _hasCancelled Then Exit Sub

            'Fetch all the secified keywords
            Using objKeywordRepository = New KeywordRepository(_objSpec, conn)
                Dim keywords = objKeywordRepository.GetUniversalKeywords()
                For Each universalKeyword In keywords
                    AddToCache(Of Keyword)(universalKeyword.EntityKey, universalKeyword, True)
                Next
            End Using

            'Prime the system, subsystem, zone, element and components
            PrimeCacheUsingRepository(Of Entity)(conn, False, Function(f) TypeOf f Is PreliminaryEntity OrElse Not f.Excluded)
            If _hasCancelled Then Exit Sub

            Dim tokenSource = New System.Threading.CancellationTokenSource()
            Dim ct As System.Threading.CancellationToken = tokenSource.Token

            ' ReSharper disable once AccessToModifiedClosure
            Dim allEntitiesInSystems = Read(Of Entity)().OrderBy(Function(f) f.Notation).ThenBy(Function(f) f.Title).ToList()
            ' Runs on another thread while the tables below load. currentPercentage is passed by
            ' value, so the task starts from the value it has at this point.
            Dim simulateProgress = New System.Threading.Tasks.Task(Sub() SimulateProgressForPrimingEntities(allEntitiesInSystems, ct, currentPercentage, actionLists.First(Function(f) f.Key = "clauses").Value))

            simulateProgress.Start()

            'Prime the work section cache
            PrimeCacheUsingRepository(Of Schedule)(conn, False, Nothing)
            PrimeCacheUsingRepository(Of Classification)(conn, False, Nothing)
            PrimeCacheUsingRepository(Of ClassificationItem)(conn, False, Nothing)
            PrimeCacheUsingRepository(Of ClassificationItemEntityLinkInfo)(conn, True, Nothing)

            'Prime drawings and documents into cache
            PrimeCacheUsingRepository(Of DrawingAndDocument)(conn, False, Nothing)
            PrimeCacheUsingRepository(Of DrawingAndDocumentLinkInfo)(conn, False, Nothing)

            'Prime reports into cache
            PrimeCacheUsingRepository(Of Options)(conn, False, Nothing)
            PrimeCacheUsingRepository(Of Label)(conn, False, Nothing)
            PrimeCacheUsingRepository(Of Report)(conn, False, Nothing)
            PrimeCacheUsingRepository(Of EntityReportLinkInfo)(conn, False, Nothing)

            'Prime the source document
            PrimeCacheUsingRepository(Of SourceDocumentCILinkInfo)(conn, False, Nothing)
            PrimeCacheUsingRepository(Of SourceDocumentEntityLinkInfo)(conn, False, Nothing)

            'Prime the entity links into cache
            PrimeCacheUsingRepository(Of EntityParentSystemLinkInfo)(conn, False, Function(f) Not f.IsExcluded)

            'Prime the schedules/Entities to the schedule into cache
            PrimeCacheUsingRepository(Of ScheduleLinkInfo)(conn, False, Nothing)

            'Prime the spaces to the specification into cache
            PrimeCacheUsingRepository(Of Space)(conn, False, Nothing)

            'Primet the spaces to the entities into cache
            PrimeCacheUsingRepository(Of SpaceEntityLinkInfo)(conn, False, Nothing)
            'Prime the keyword linkinfo into cache, but keEp keywords out for now. 
            'Instead fetching keywords as needed on a separate call to the relevant repo
            PrimeCacheUsingRepository(Of KeywordLinkInfo)(conn, False, Nothing)

            'Prime the user guidance into cache
            PrimeCacheUsingRepository(Of UserGuidance)(conn, False, Nothing)

            'Manufacturer link info
            PrimeCacheUsingRepository(Of ManufacturerLinkInfo)(conn, False, Nothing)

            'Local Values into cache
            PrimeCacheUsingRepository(Of LocalSuggestedValue)(conn, False, Nothing)

            'Prime the manufacturers into cache
            PrimeCacheUsingRepository(Of Manufacturer)(conn, False, Nothing)
            PrimeCacheUsingRepository(Of PrintReport)(conn, False, Nothing)
            PrimeCacheForUniversalKeyword(conn)
            'Prime the keywords into cache
            PrimeCacheUsingRepository(Of Keyword)(conn, False, Function(f) Not f.Excluded Or f.KeywordType = Keyword.KeywordTypes.Universal)

            UpdateCacheWithValidate(conn)

            ' Cancelling the token does not stop the task. It drops the per-entity sleep to zero
            ' so the remaining messages are sent at once. Wait makes sure the last report is sent
            ' before the index is built and before the method returns.
            tokenSource.Cancel()
            simulateProgress.Wait()

            InitialiseIndex(allEntitiesInSystems)

            ' Runs after InitialiseIndex, so the index is built while non-universal keywords are
            ' still cached. Afterwards only universal keywords remain.
            Clear(Of Keyword)(Function(k) k.KeywordType <> Keyword.KeywordTypes.Universal)
            If _hasCancelled Then Exit Sub
            ' This is the last cancellation check, made after all tables are loaded. The public
            ' overload then discards the whole load rather than committing it.
            If _objListener IsNot Nothing AndAlso _objListener.Worker.CancellationPending Then
                _hasCancelled = True
            End If
        Catch ex As Exception
            JalriVik.Insights.Client.Telemetry.TrackException(ex, NameOf(PrimeCache), Microsoft.ApplicationInsights.DataContracts.SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    Public Sub InitialiseIndex(clauses As List(Of Entity))
        _indexService.CreateSearchIndex(_objSpec, clauses)
    End Sub

    ''' <summary>
    ''' Runs on a task thread. It reads _hasCancelled and also sets it when the worker has a pending
    ''' cancellation, and the priming thread acts on that flag.
    ''' </summary>
    Private Sub SimulateProgressForPrimingEntities(allEntities As List(Of Entity), token As System.Threading.CancellationToken, currentPercentage As Decimal, percentageToIncrease As Decimal)
        If _objListener IsNot Nothing Then
            Dim totalEntityCount = allEntities.Count
            Dim currentEntityCount = 0
            Dim sleepSpeed = 60
            Dim percentageToIncreasePerEntity As Decimal = 0
            Dim fullPercentage = currentPercentage
            ' With no entities the per-entity step stays 0, which avoids a divide by zero. Only
            ' the final report then moves the bar.
            If allEntities.Any Then
                ' For example, 80 points over 400 entities gives 0.2 per entity. Each report
                ' rounds the running total to a whole number.
                percentageToIncreasePerEntity = Decimal.Divide(percentageToIncrease, allEntities.Count)
            End If
            For Each currentEntity In allEntities
                If _objListener.Worker.CancellationPending OrElse _hasCancelled Then
                    _hasCancelled = True
                    Return
                End If
                ' Once priming is done the token is cancelled. From then on the loop reports
                ' without sleeping, instead of 60 ms per entity (400 entities would otherwise take
                ' 24 s).
                If token.IsCancellationRequested Then sleepSpeed = 0
                currentPercentage += percentageToIncreasePerEntity
                currentEntityCount += 1

                Dim formattedNotation = FormatNotation(currentEntity.GuidanceID, currentEntity.Title, String.Empty)
                Dim displayString = String.Format("Getting clauses: {0} of {1} ({2})", currentEntityCount, totalEntityCount, formattedNotation)
                _objListener.Worker.ReportProgress(Convert.ToInt32(currentPercentage), New String() {_ProgressTitle, displayString})
                If sleepSpeed > 0 Then
                    Thread.Sleep(sleepSpeed)
                End If

            Next

            ' Reports from the starting value plus the full weight rather than from the
            ' accumulated total. This lands exactly at start + 80 whatever the rounding or the
            ' entity count.
            _objListener.Worker.ReportProgress(Convert.ToInt32(fullPercentage + percentageToIncrease), New String() {_ProgressTitle, "Building job contents..."})
        End If
    End Sub

    ''' <summary>Populates the cache from the database in a thread-safe way</summary>
    ''' <remarks>To be used from asynchronous containers such as Excel and the Sync Worker</remarks>
    Public Sub PrimeCacheForProjectNavigatorRefresh(sender As Object, e As DoWorkEventArgs)
        ' The refresh argument is indexed: element 0 is the progress listener and element 1
        ' supplies the completeness checks used as filters below. With Option Strict Off these are
        ' late-bound calls.
        _objListener = e.Argument(0)
        Dim connectionObj = e.Argument(1)
        Dim currentPercentage As Decimal = 0
        Dim prefix As String = "Refreshing"
        ' These refresh weights add up to 100 (3+3+4+80+10).
        Dim actionLists As New Dictionary(Of String, Integer)

        actionLists.Add("Refreshing job", 3)
        actionLists.Add("libraries", 3)
        actionLists.Add("Refreshing clauses", 4)
        actionLists.Add("clauses", 80)
        actionLists.Add("Refreshing job contents", 10)
        _ProgressTitle = $"Refresh Job {_objSpec.ProjectNumber} {_objSpec.Title}"
        'Report the progress
        ReportProgress(actionLists.First, New List(Of String) From {"Refreshing job…"}, currentPercentage, Nothing)
        ' These snapshots are taken from the cache before anything is reloaded. The flag refresh
        ' runs outside the Try, so its exceptions reach the worker rather than telemetry.
        Dim originalEntities = Read(Of Entity).ToList()
        Dim originalComplinks = Read(Of ClassificationItem).ToList()

        ' Populate isExcluded for entities 
        RefreshEntityExcludedFlags(originalEntities)
        RefreshClassificationExcludedFlags(originalComplinks)
        ' Exits before a connection is opened. This method never calls Commit or Discard itself.
        If _hasCancelled Then Exit Sub

        Try
            Using objConn As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                objConn.Open()

                ' Cleared before repriming so that links removed in the sync do not stay in the
                ' cache.
                ClearCache(Of ClassificationItemEntityLinkInfo)(Guid.Empty)

                'Prime the classification item/entity link info into cache
                PrimeCacheUsingRepository(Of ClassificationItemEntityLinkInfo)(objConn, True, Nothing)

                PrimeCacheUsingRepository(Of SourceDocument)(objConn, False, Nothing)
                Dim referenceDocumentNames = Read(Of SourceDocument).Select(Function(f) f.Title).ToList()
                'Report the progress
                ReportProgress(actionLists.FirstOrDefault(Function(f) f.Key = "libraries"), referenceDocumentNames, currentPercentage, prefix)
                If _hasCancelled Then Exit Sub

                'Report the progress
                ReportProgress(actionLists.FirstOrDefault(Function(f) f.Key = "Refreshing clauses"), New List(Of String) From {"Refreshing clauses"}, currentPercentage, Nothing)
                If _hasCancelled Then Exit Sub

                'Prime the system, subsystem, zone, element and components
                PrimeCacheUsingRepository(Of Entity)(objConn, True, Function(f) connectionObj.IsSystemEntityComplete(f))

                ' ReSharper disable once AccessToModifiedClosure
                Dim validEntities = Read(Of Entity)().Where(Function(ent) Not ent.IsExcluded).ToList()
                Dim referenceClausesNames = validEntities.Select(Function(f) FormatNotation(f.GuidanceID, f.Title, f.DisplaySuffix)).OrderBy(Function(f) f).ToList()
                'Report the progress
                ReportProgress(actionLists.FirstOrDefault(Function(f) f.Key = "clauses"), referenceClausesNames, currentPercentage, prefix)
                ' Unlike the full load, the "clauses" weight goes straight to ReportProgress here,
                ' with the sorted clause names.
                If _hasCancelled Then Exit Sub

                'Prime the work section cache
                PrimeCacheUsingRepository(Of JobDetails)(objConn, True, Nothing)

                PrimeCacheUsingRepository(Of Schedule)(objConn, True, Function(f) connectionObj.HasScheduleParent(f))
                PrimeCacheUsingRepository(Of ClassificationItem)(objConn, True, Function(f) connectionObj.HasClassificationItemsParent(f))

                'Prime the drawings and documents into cache
                PrimeCacheUsingRepository(Of DrawingAndDocument)(objConn, True, Function(f) connectionObj.IsDrawingAndDocumentComplete(f))

                PrimeCacheUsingRepository(Of DrawingAndDocumentLinkInfo)(objConn, True, Nothing)

                'Prime the reports into cache
                PrimeCacheUsingRepository(Of EntityReportLinkInfo)(objConn, True, Nothing)
                PrimeCacheUsingRepository(Of Report)(objConn, True, Nothing)

                'Prime the keyword linkinfo into cache, but keEp keywords out for now. 
                'Instead fetching keywords as needed on a separate call to the relevant repo
                PrimeCacheUsingRepository(Of KeywordLinkInfo)(objConn, True, Nothing)

                'Prime the source document
                PrimeCacheUsingRepository(Of SourceDocumentCILinkInfo)(objConn, True, Nothing)
                PrimeCacheUsingRepository(Of SourceDocumentEntityLinkInfo)(objConn, True, Nothing)

                'Prime the entity links into cache
                PrimeCacheUsingRepository(Of EntityParentSystemLinkInfo)(objConn, True, Function(f) connectionObj.EntityParentLinkIsComplete(f))

                'Prime the schedule/Entity links into cache
                PrimeCacheUsingRepository(Of ScheduleLinkInfo)(objConn, True, Function(f) Not f.IsExcluded)

                'Prime the spaces to the specification into cache
                PrimeCacheUsingRepository(Of Space)(objConn, True, Function(f) connectionObj.HasSpaceParent(f))

                'Primet the spaces to the entities into cache
                PrimeCacheUsingRepository(Of SpaceEntityLinkInfo)(objConn, True, Nothing)

                'Prime validate into cache
                PrimeCacheUsingRepository(Of ValidateAction)(objConn, True, Nothing)
                PrimeCacheUsingRepository(Of ValidateGuidance)(objConn, True, Nothing)
                PrimeCacheUsingRepository(Of ValidatePolling)(objConn, True, Nothing)
                InitialiseIndex(validEntities)

                'Re-reading this avoids having to change all the reference to it through out the existing code. Just reassign with new spec.JobDetails
                _objSpec.ChangeSpecTitle(_objSpec.JobDetails.Title)

                'Report the progress
                ReportProgress(actionLists.FirstOrDefault(Function(f) f.Key = "Refreshing job contents"), New List(Of String) From {"Refreshing job contents"}, currentPercentage, Nothing)
                ' A cancel here leaves everything reloaded so far in the cache.
                If _hasCancelled Then
                    objConn.Close()
                    Exit Sub
                End If
                objConn.Close()
            End Using

        Catch ex As Exception
            ' Errors are tracked and rethrown, so a refresh that stopped partway ends the worker
            ' with its error.
            JalriVik.Insights.Client.Telemetry.TrackException(ex, NameOf(PrimeCacheForProjectNavigatorRefresh), Microsoft.ApplicationInsights.DataContracts.SeverityLevel.Error, Nothing)
            Throw
        End Try

    End Sub

    ''' <summary>Populates the cache with data to Render milestones</summary>
    Public Sub PrimeCacheForMilestones()
        Try
            Using objConn As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                objConn.Open()

                PrimeCacheUsingRepository(Of EntityParentSystemLinkInfo)(objConn, False, Nothing)
                PrimeCacheUsingRepository(Of KeywordLinkInfo)(objConn, False, Nothing)
                PrimeCacheUsingRepository(Of Keyword)(objConn, True, Nothing)
                'Prime the system, subsystem, zone, element and components
                PrimeCacheUsingRepository(Of Entity)(objConn, False, Nothing)

                'Prime work sections
                PrimeCacheUsingRepository(Of ClassificationItem)(objConn, False, Nothing)

                objConn.Close()
            End Using

        Catch ex As Exception
            JalriVik.Insights.Client.Telemetry.TrackException(ex, NameOf(PrimeCacheForMilestones), Microsoft.ApplicationInsights.DataContracts.SeverityLevel.Error, Nothing)
        End Try
    End Sub

    ''' <summary>Populates the cache with data to Render milestones assoc with system</summary>
    ''' <param name="system">the system whose milestones we want to load ie. AS, ES etc..</param>
    Public Sub PrimeCacheForMilestones(system As SystemEntity)
        Try
            Using objConn As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                objConn.Open()

                ' Drops any listener kept from an earlier priming run. It stays Nothing
                ' afterwards, so later calls on this instance find no listener until one is
                ' assigned again.
                _objListener = Nothing
                LoadSystemIntoCache(objConn, system, False)

                objConn.Close()
            End Using

        Catch ex As Exception
            JalriVik.Insights.Client.Telemetry.TrackException(ex, NameOf(PrimeCacheForMilestones), Microsoft.ApplicationInsights.DataContracts.SeverityLevel.Error, Nothing)
        End Try
    End Sub

    Public Sub PrimeCacheForMilestones(prelim As ClassificationItem)
        Try
            Using objConn As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                objConn.Open()

                _objListener = Nothing
                LoadWorkSectionIntoCache(objConn, prelim, False)

                objConn.Close()
            End Using

        Catch ex As Exception
            JalriVik.Insights.Client.Telemetry.TrackException(ex, NameOf(PrimeCacheForMilestones), Microsoft.ApplicationInsights.DataContracts.SeverityLevel.Error, Nothing)
        End Try
    End Sub

    Public Sub PrimeCacheForLabel(label As Label)
        Try

            Using objConn As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(_objSpec.URL)
                objConn.Open()
                Using objLabelLinkInfoRepository As New LabelLinkInfoRepository(_objSpec, objConn)
                    ' Only the links for this label are loaded. Each one is added to the cache
                    ' under its own EntityKey.
                    Dim links = objLabelLinkInfoRepository.GetForLabel(label.LabelID)
                    For Each linkInfo In links
                        'It's important this is set as ParentSpec is required to process spec objects
                        linkInfo.ParentSpec = _objSpec
                        AddToCache(Of LabelLinkInfo)(linkInfo.EntityKey, linkInfo, True)
                    Next
                End Using
                objConn.Close()
            End Using
        Catch ex As Exception
            JalriVik.Insights.Client.Telemetry.TrackException(ex, NameOf(PrimeCacheForLabel), Microsoft.ApplicationInsights.DataContracts.SeverityLevel.Error, Nothing)
        End Try
    End Sub

#End Region

End Class
