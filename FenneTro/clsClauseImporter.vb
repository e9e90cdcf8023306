' Imports clauses and work sections from the online clause and office-master services into the
' user's specification, and reports progress through the listener's background worker. The
' DoWork-style worker methods unpack `e.Argument` and call the synchronous methods. Those fetch
' entity data with a token from `NorleZo.LicensingManager`, then pass it to `ImportClause` or
' `ImportOfficeMasterClause`, then commit the specification's cache accessor and save its
' structure. The progress fields are instance state that builds up across calls, so step counts
' are added before `ImportClause` runs. Several paths discard the cache instead of committing when
' the worker has a pending cancellation.
Imports DorvaBex
Imports ElteNex
Imports System.ComponentModel
Imports QUAVOVEXLogging
Imports QuadaTix
Imports JalriVik.Insights.Client

Partial Public Class clsClauseImporter

#Region "Member variables"

    Private Const NUM_BIG_IMPORT_STEPS As Integer = 6
    Private Const CLEANUP_AFTER_N_DOWNLOADS As Integer = 5

    ''' <summary>
    ''' Shared, so a single count serves every importer instance in the process.
    ''' </summary>
    Private Shared m_intNumDownloads As Integer = 0

    ''' <summary>
    ''' The specification, listener and licence are set only by the constructor and are read-only
    ''' after that.
    ''' </summary>
    Private ReadOnly m_objUserSpecification As DorvaBex.Specification
    Private ReadOnly m_objListener As DorvaBex.ICacheProgress
    Private ReadOnly m_objLicenceInfo As NorleZo.LicenceInfo
    ''' <summary>
    ''' Starts as an empty list, so it is never Nothing on a new instance.
    ''' </summary>
    Private m_LstID As List(Of Guid) = New List(Of Guid)
    Private m_UseOfficeMasterFeedback As Boolean = False
    Private m_intOMTotalCount As Integer
    Private m_intOMProgress As Integer

    ''' <summary>
    ''' Progress title text shown by each `ReportProgress` call; every download method overwrites it
    ''' before reporting.
    ''' </summary>
    Private _progTitle As String
    Private _progressTitleItemsCount As Integer
    Private _progressTitleItemsIndex As Integer
    Private _progressMessageItemIndex As Integer
    Private _progressMessageItemsCount As Integer
    ''' <summary>
    ''' Cumulative percentage passed to `ReportProgress`; `DownloadSystemClauseSync` adds to it on
    ''' each call, and only `GetWorkSection` resets it to zero.
    ''' </summary>
    Private _overallProgress As Decimal
    ''' <summary>
    ''' Number of entities the current import will touch, set just before `ImportClause` from the
    ''' clause plus its linked children.
    ''' </summary>
    Private _progressEntitiesCount As Integer
    Private _progressEntitesIndex As Integer
#End Region

#Region "Public methods"

    ''' <summary>
    ''' Only stores the three dependencies without checking them; nearly every method dereferences
    ''' `m_objListener.Worker`, so a listener with a worker is required.
    ''' </summary>
    Public Sub New(ByVal objUserSpec As Specification, ByVal objListener As ICacheProgress, ByVal objLicenceInfo As NorleZo.LicenceInfo)
        m_objUserSpecification = objUserSpec
        m_objListener = objListener
        m_objLicenceInfo = objLicenceInfo
    End Sub

    ''' <summary>
    ''' Downloads the given clause info asynchronously
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub DownloadSystemClause_Worker(ByVal sender As Object, ByVal e As DoWorkEventArgs)

        ' Any exception is logged and swallowed, so the worker completes normally and the listener
        ' is not told through this catch.
        Try
            ' Seeds the message step count at one before `DownloadSystemClauseSync` adds the
            ' clause's entity count to it.
            _progressMessageItemsCount = 1

            ' `e.Argument` is indexed, so the caller passes a collection whose first element is
            ' the node tag; the last argument `True` selects the editor fetch that passes False
            ' for GUID correction.
            DownloadSystemClauseSync(e.Argument(0), True, 0, True)
            m_objUserSpecification.SaveListManager.SaveStructure()

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("Error adding outline system to job: {0}", ex.ToString))
        End Try

    End Sub

    ''' <summary>
    ''' Downloads clauses for the given keyword
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub DownloadSystemClauses_Worker(ByVal sender As Object, ByVal e As DoWorkEventArgs)

        ' No Try here because `DownloadSystemClausesSync` catches its own failures and reports
        ' them to the listener.
        DownloadSystemClausesSync(e.Argument)

    End Sub

    Public Sub DownloadWorkSection_Worker(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Try
            ' Argument slot 0 holds the work-section tags and slot 1 a flag that picks the new-job
            ' import path over the plain one.
            Dim workSectionTags As QUAVOVEXNavigatorNodeTag() = CType(e.Argument(0), QUAVOVEXNavigatorNodeTag())
            If e.Argument(1) Then
                GetNewJobWorkSection(workSectionTags)

            Else
                GetWorkSection(workSectionTags)
            End If

            ' The structure is saved before the cancellation check, so work done up to
            ' cancellation is still saved.
            m_objUserSpecification.SaveListManager.SaveStructure()

            ' Copies a cancel request from the worker onto the listener, and then onto `e.Cancel`
            ' so the completed event reports the run as cancelled.
            If m_objListener.Worker.CancellationPending = True Then
                m_objListener.Cancel = True
            End If
            If m_objListener IsNot Nothing Then
                If m_objListener.Cancel = True Then e.Cancel = True
            End If
        Catch ex As Exception
            ' The exception is reported to the listener and pending changes are discarded.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("Error adding worksection: {0}", ex.ToString))
            m_objUserSpecification.CacheAccessor.Discard()
            ' The `Discard` call runs before the listener is notified, so the handler sees the
            ' cache already rolled back.
            m_objListener.ErrorHandler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Unlike `DownloadSystemClause_Worker`, `e.Argument` is the node tag itself, not a collection.
    ''' </summary>
    Public Sub DownloadOfficeMasterForEdit_Worker(sender As Object, e As DoWorkEventArgs)
        Try
            _progressMessageItemsCount = 1

            ' Passing False for suppression makes the editor fetch below call
            ' `GetOfficeMasterForEditor2` with True for correction.
            DownloadSystemClauseSync(e.Argument, True, 0, False)
            m_objUserSpecification.SaveListManager.SaveStructure()

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("Error adding office master outline system to job: {0}", ex.ToString))
        End Try
    End Sub

    ''' <summary>
    ''' Downloads a clause, including child entities
    ''' </summary>
    ''' <param name="objClauseInfo"></param>
    ''' <remarks></remarks>
    Public Sub DownloadSystemClauseSync(ByVal objClauseInfo As QUAVOVEXNavigatorNodeTag,
                               Optional ByVal isStructural As Boolean = True,
                               Optional existingStepsOverride As Integer = 0,
                               Optional suppressOfficeMasterIdCorrection As Boolean = True)
        ' Fetches one clause from either the clause service or the office-master service, counts
        ' its linked child entities, imports it and commits. Service failures are reported to the
        ' listener and end the method early without throwing. Other exceptions are rethrown.
        Try
            ' This is reset to False when the method returns, on every path.
            m_objUserSpecification.SuppressEmptyValueUpdate = True

            ' Adds ten each call; two clauses downloaded through the same instance report 10 and
            ' then 20.
            _overallProgress += 10
            ' The title says "Opening" only when an office-master editor opens an office master.
            ' For Group A, SubGroup B, WorkSection C, clause 5 named X, the other case gives
            ' "Adding A-B-C/5 X".
            If m_objUserSpecification.IsOfficeMasterEditor AndAlso objClauseInfo.IsOfficeMaster Then
                _progTitle = String.Format("Opening {0}-{1}-{2}/{3} {4}", objClauseInfo.Group, objClauseInfo.SubGroup, objClauseInfo.WorkSection, objClauseInfo.ClauseNumber, objClauseInfo.ClauseName)
            Else
                _progTitle = String.Format("Adding {0}-{1}-{2}/{3} {4}", objClauseInfo.Group, objClauseInfo.SubGroup, objClauseInfo.WorkSection, objClauseInfo.ClauseNumber, objClauseInfo.ClauseName)
            End If
            m_objListener.Worker.ReportProgress(_overallProgress, {_progTitle, "Downloading clause..."})
            ' Initialise new UserStateWrapper to hold info for actual import process
            Dim objUserState As New UserStateWrapper(objClauseInfo)
            objUserState.IsOfficeMaster = objClauseInfo.IsOfficeMaster
            objUserState.OMSuppressGUIDCorrection = suppressOfficeMasterIdCorrection
            Dim objClause As QUAVOVEXOnlineService.EntityInfo = Nothing
            Dim objClassificationItem As QUAVOVEXOnlineService.EntityClassificationItem = Nothing

            ' Clause-service branch. On any failure the client is aborted, the error is logged and
            ' passed to the listener, and the method returns. The Finally block still runs.
            If Not objUserState.IsOfficeMaster Then
                Dim client As QUAVOVEXOnlineService.ClauseDownloadServiceClient = Nothing
                Try
                    client = New QUAVOVEXOnlineService.ClauseDownloadServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
                    Dim token As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
                    objClause = client.GetClause2(objClauseInfo.Group, objClauseInfo.SubGroup, objClauseInfo.WorkSection, objClauseInfo.ClauseNumber, token)
                    ' Uses the `Notation` of the clause just fetched, so it must follow
                    ' `GetClause2`; a Nothing clause here throws into the catch below.
                    objClassificationItem = client.GetClauseClassificationInfo(objClause.Notation, token)
                    ' Close is reached only on success; the catch uses Abort, as is usual for a
                    ' WCF client whose call has failed.
                    client.Close()
                Catch ex As Exception
                    If client IsNot Nothing Then client.Abort()
                    QUAVOVEXLogging.Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)

                    If TypeOf ex Is TimeoutException Then
                        ' Timeouts are wrapped in `AddToJobTimeOutException` so the listener can
                        ' tell them apart from other service errors.
                        m_objListener.ErrorHandler(New AddToJobTimeOutException)
                    Else
                        m_objListener.ErrorHandler(ex)
                    End If

                    Exit Sub
                End Try
            End If

            ' Office-master branch. It imports through its own routine and exits, so the child
            ' counting, classification copy and Commit further down are never reached for office
            ' masters.
            If objUserState.IsOfficeMaster Then
                Dim objInfo As QUAVOVEXOnlineService.OfficeMasterInfoCompressed = Nothing
                Dim svcClient As QUAVOVEXOnlineService.OfficeMastersClient = Nothing

                Try
                    svcClient = New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
                    Dim obfuscatedToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

                    If m_objUserSpecification.IsOfficeMasterEditor Then
                        If objUserState.OMSuppressGUIDCorrection Then
                            ' The correction flag sent to the service is the inverse of
                            ' `OMSuppressGUIDCorrection`: suppress True sends False, and suppress
                            ' False sends True.
                            objInfo = svcClient.GetOfficeMasterForEditor2(objClauseInfo.ClauseID, False, obfuscatedToken, objClauseInfo.IsPublishedOfficeMaster)
                        Else
                            objInfo = svcClient.GetOfficeMasterForEditor2(objClauseInfo.ClauseID, True, obfuscatedToken, objClauseInfo.IsPublishedOfficeMaster)
                        End If

                    Else
                        ' Non-editors fetch by ID without any correction or published-version
                        ' flag.
                        objInfo = svcClient.GetOfficeMasterByID2(objClauseInfo.ClauseID, obfuscatedToken)
                    End If
                    svcClient.Close()

                Catch ex As Exception
                    If svcClient IsNot Nothing Then svcClient.Abort()
                    QUAVOVEXLogging.Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)

                    m_objListener.ErrorHandler(ex)
                    Exit Sub

                End Try

                ImportOfficeMasterClause(objInfo, objUserState, isStructural)
                ' Checkout of children runs only when the fetched master has a real ID; a Nothing
                ' info or `Guid.Empty` skips it.
                If objInfo IsNot Nothing AndAlso objInfo._OfficeMaster_ID <> Guid.Empty Then
                    CheckoutQUAVOVEXChildrenWithCheckedOutOMParents()
                End If
                Exit Sub
            End If

            'Override NBSID with the GuidanceID for PM Project Types 
            If objClauseInfo.OMPMClauseNumber.HasValue Then
                objClause.Notation = objClauseInfo.ClauseGuidanceID
                objClauseInfo.ClauseNumber = objClauseInfo.OMPMClauseNumber
                objClause.GuidanceID = objClauseInfo.ClauseGuidanceID
            End If

            'Set the linkcodes on the objClauseInfo
            objClauseInfo.GroupClassificationItemID = objClassificationItem.GroupClassificationItemID
            objClauseInfo.SubGroupClassificationItemID = objClassificationItem.SubGroupClassificationItemID
            objClauseInfo.WorkSectionClassificationItemID = objClassificationItem.WorkSectionClassificationItemID
            objClauseInfo.ClausePrimaryClassificationItemID = objClassificationItem.PrimaryClassificationItemID
            objClauseInfo.WorkSectionName = objClassificationItem.WorkSectionName
            objClauseInfo.SubGroupName = objClassificationItem.SubGroupName
            objClauseInfo.GroupName = objClassificationItem.GroupName

            ' An office-master editor adding a system clause needs an office-master ID on the
            ' clone; a missing or empty ID gets a fresh GUID, and an existing one is kept.
            If m_objUserSpecification.IsOfficeMasterEditor AndAlso objClauseInfo.IsOfficeMaster = False Then
                'Assign office master uuid to cloned system clause
                If Not objClause.OfficeMasterID.HasValue OrElse Guid.Empty.Equals(objClause.OfficeMasterID) Then
                    objClause.OfficeMasterID = Guid.NewGuid
                End If
            End If

            ' When `Type` is Nothing or zero no linked clauses are looked up and the count stays
            ' 1. With the worker's seed of 1 and no override, the message step count then becomes
            ' 2.
            Dim intNumChildEntities As Integer = 1
            'itemsCount = 1 > the entity for the system clause itself
            If objClause.Type.HasValue AndAlso objClause.Type.Value <> 0 Then
                m_objListener.Worker.ReportProgress(_overallProgress, {_progTitle, "Checking for linked clauses..."})
                Dim objChildEntities As New List(Of QUAVOVEXOnlineService.EntityInfo)
                GetRecursiveChildEntites(objClause, intNumChildEntities, objChildEntities)
            End If

            'Now add to the total number of steps the number of child entities we have
            'to process. We do this after, because along with determining the child entities
            'we're getting counts for the header/footer/margin paragraphs which will tell 
            'us how many steps the next part (filling in the clause but not content) will take
            _progressMessageItemsCount += intNumChildEntities + existingStepsOverride
            ' `existingStepsOverride` lets a caller add steps it already knows about to the same
            ' total.
            _progressEntitiesCount = intNumChildEntities
            ImportClause(objClause, objClauseInfo, Nothing, False, False, objUserState, isStructural, False, Nothing, False)

            ' Cleared before `Commit` so the commit itself does not run with empty-value updates
            ' suppressed.
            m_objUserSpecification.SuppressEmptyValueUpdate = False
            m_objUserSpecification.CacheAccessor.Commit()

        Catch ex As Exception
            ' A bare `Throw` keeps the original stack trace for the caller.
            Throw
        Finally
            m_objUserSpecification.SuppressEmptyValueUpdate = False
        End Try

    End Sub

    ''' <summary>
    ''' Downloads the given clause dto objects
    ''' </summary>
    ''' <param name="objClauseInfo"></param>
    ''' <remarks></remarks>
    Public Sub DownloadSystemClausesSync(ByVal objClauseInfo() As QUAVOVEXNavigatorNodeTag)
        ' Each tag gets its own client and its own `Commit`, so clauses imported before a failure
        ' stay committed. The first failure logs, notifies the listener and leaves the method,
        ' which skips the remaining tags and the flag reset at the end.
        For Each objWrapper As QUAVOVEXNavigatorNodeTag In objClauseInfo
            ' Progress is a fixed 10 for every clause here, with an empty title slot.
            m_objListener.Worker.ReportProgress(10, {"", String.Format("Downloading clause {0}", objWrapper.ClauseName)})
            Dim client As New QUAVOVEXOnlineService.ClauseDownloadServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
            Dim objClause As QUAVOVEXOnlineService.EntityInfo
            Try
                Dim token As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
                objClause = client.GetClause2(objWrapper.Group, objWrapper.SubGroup, objWrapper.WorkSection, objWrapper.ClauseNumber, token)
                client.Close()
                ' A fresh `UserStateWrapper` with no tag is used, and no classification info is
                ' fetched on this path.
                ImportClause(objClause, objWrapper, Nothing, False, False, New UserStateWrapper, True, False, Nothing, False)
                m_objUserSpecification.CacheAccessor.Commit()


            Catch ex As Exception
                client.Abort()
                QUAVOVEXLogging.Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                m_objListener.ErrorHandler(ex)
                Exit Sub

            End Try
        Next

        m_objUserSpecification.SuppressEmptyValueUpdate = False
    End Sub

    ''' <summary>
    ''' Downloads one clause for a keyword and returns its local specification entity ID. Office
    ''' masters go through `DownloadOfficeMasterSync`; other clauses are fetched, imported through
    ''' the private overload and committed.
    ''' </summary>
    Public Function DownloadClauseSync(objEntity As QUAVOVEXOnlineService.EntityClassificationItem, objKeyword As Keyword, ByVal bCheckOut As Boolean,
                                       ByVal isStructural As Boolean, primaryParentSystemId As Guid, parentSystemIds As List(Of Guid)) As Guid
        If objKeyword Is Nothing Then
            Throw New ArgumentNullException("objKeyword", "Keyword cannot be null!")
        End If

        If objEntity Is Nothing Then
            Throw New ArgumentNullException("objEntity", "Entity cannot be null!")
        End If
        ' Here the clause text goes in the title slot of the progress array, not the message slot.
        m_objListener.Worker.ReportProgress(10, {String.Format("Downloading clause {0}", objEntity.Title), ""})
        Dim objLocalSpecEntityID As Guid
        Dim objClause As QUAVOVEXOnlineService.EntityInfo

        ' The token is fetched before branching, although only the clause-service branch below
        ' uses it.
        Dim token As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
        If objEntity.IsOfficeMaster = True Then
            ' `parentSystemIds` is not forwarded on the office-master path.
            objLocalSpecEntityID = DownloadOfficeMasterSync(objEntity, objKeyword, Nothing, Nothing, 1, bCheckOut, isStructural, primaryParentSystemId)
        Else
            Dim client As New QUAVOVEXOnlineService.ClauseDownloadServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
            Try
                objClause = client.GetClause2(objEntity.Group, objEntity.SubGroup, objEntity.WorkSection, objEntity.ClauseNumber, token)
                client.Close()
            Catch
                client.Abort()
                ' After aborting the client, the service failure propagates to the caller
                ' unchanged.
                Throw
            End Try

            ' If the service returns Nothing, nothing is imported or committed and the result
            ' stays at the default `Guid.Empty`.
            If objClause IsNot Nothing Then
                objLocalSpecEntityID = DownloadClauseSync(objEntity, objClause, objKeyword, Nothing, Nothing, 1, bCheckOut,
                                                          isStructural, primaryParentSystemId, parentSystemIds)
                m_objUserSpecification.CacheAccessor.Commit()

            End If
        End If

        Return objLocalSpecEntityID

    End Function


    ''' <summary>
    ''' Downloads the given clause dto objects
    ''' </summary>
    ''' <param name="entityClassificationItems"></param>
    ''' <remarks></remarks>
    Public Function DownloadSuperBoxClausesSync(ByVal entityClassificationItems() As QUAVOVEXOnlineService.EntityClassificationItem,
                                                ByVal objKeyword As Keyword, ByRef objClauseLookup As ClauseImportLookup,
                                                ByRef intItem As Integer, ByVal intOfTotal As Integer, ByVal bCheckOut As Boolean,
                                                ByVal isStructural As Boolean, primaryParentSystemId As Guid,
                                                editorIds As List(Of Guid)) As List(Of Guid)
        ' Runs in two passes: the first fetches every clause and counts all linked child entities,
        ' and the second imports them in input order once the full step count is known.
        Dim numChildEntities As Integer = 0
        Dim objChildEntities As New List(Of QUAVOVEXOnlineService.EntityInfo)

        ' `CInt` rounds the quotient: 3 items give 3.33, which becomes 3; 4 items give 2.5, which
        ' becomes 2 (round half to even); 25 items give 0.4, which becomes 0. An empty array makes
        ' the quotient infinite and `CInt` throws `OverflowException`.
        Dim progressChunk As Integer = CInt(10 / entityClassificationItems.Count)

        ' Store these for later use (performance)
        Dim entitiesByClassifications As New Dictionary(Of QUAVOVEXOnlineService.EntityClassificationItem, QUAVOVEXOnlineService.EntityInfo)

        If (objKeyword Is Nothing) Then
            Throw New ArgumentNullException("objKeyword", "Keyword cannot be null!")
        End If

        If (entityClassificationItems Is Nothing) Then
            Throw New ArgumentNullException("objEntity", "Entity cannot be null!")
        End If

        ' Set once for the fetch pass; the second pass sets it again before each import.
        m_objUserSpecification.SuppressEmptyValueUpdate = True


        ' The first loop to download clauses and figure out the full number of child entities that we have
        If entityClassificationItems.Count > 1 Then
            _progTitle = "Adding clauses"

        ElseIf entityClassificationItems.Count = 1 Then
            _progTitle = String.Format("Adding {0}-{1}-{2}/{3} {4}", entityClassificationItems(0).Group, entityClassificationItems(0).SubGroup,
                 entityClassificationItems(0).WorkSection, entityClassificationItems(0).ClauseNumber, entityClassificationItems(0).Title)
        End If

        For Each objEntityClassificationItem As QUAVOVEXOnlineService.EntityClassificationItem In entityClassificationItems

            ' Counts the top-level clause itself, then `GetRecursiveChildEntites` adds its linked
            ' children. `intItem` is ByRef, so the caller sees one increment per input item.
            numChildEntities += 1
            intItem += 1
            _overallProgress += progressChunk
            m_objListener.Worker.ReportProgress(_overallProgress, {_progTitle, "Checking for linked clauses…"})

            ' Logs a usage statistic for each clause requested, before the fetch, so failed
            ' fetches are logged as well.
            QuadaTix.StatLogger.Log("Download", "Clause", String.Format("{0}_{1}_{2}/{3} - {4}", objEntityClassificationItem.Group, objEntityClassificationItem.SubGroup,
                 objEntityClassificationItem.WorkSection, objEntityClassificationItem.ClauseNumber, objEntityClassificationItem.Title), False)

            Dim token As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
            Dim objEntity As QUAVOVEXOnlineService.EntityInfo
            Dim objClassificationItem As QUAVOVEXOnlineService.EntityClassificationItem

            'Get the full details for this clause that we need to actually download it
            If objEntityClassificationItem.IsOfficeMaster Then
                Dim svcClient As QUAVOVEXOnlineService.OfficeMastersClient = Nothing
                Try
                    Dim objInfo As QUAVOVEXOnlineService.OfficeMasterInfoCompressed = Nothing
                    svcClient = New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)

                    If m_objUserSpecification.IsOfficeMasterEditor Then
                        ' Editors always ask for ID correction and for the unpublished version in
                        ' this batch path.
                        objInfo = svcClient.GetOfficeMasterForEditor2(objEntityClassificationItem.ClauseID, True, token, False)
                    Else
                        objInfo = svcClient.GetOfficeMasterByID2(objEntityClassificationItem.ClauseID, token)
                    End If
                    svcClient.Close()
                    objEntity = MapOfficeMasterInfoCompressedToEntityInfo(objInfo)

                    ' Prefers the classification sent with the office master and falls back to the
                    ' one on the mapped entity.
                    If objInfo._QUAVOVEXEntityClassificationItem IsNot Nothing Then
                        objClassificationItem = objInfo._QUAVOVEXEntityClassificationItem
                    Else
                        objClassificationItem = objEntity.ClassificationItem
                    End If

                Catch ex As Exception
                    If svcClient IsNot Nothing Then svcClient.Abort()
                    ' Unlike the single-clause method, fetch errors here propagate to the caller
                    ' and end the whole batch before any import.
                    Throw
                End Try

            Else
                Dim clauseDownloadClient As QUAVOVEXOnlineService.ClauseDownloadServiceClient = Nothing
                Try
                    clauseDownloadClient = New QUAVOVEXOnlineService.ClauseDownloadServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
                    objEntity = clauseDownloadClient.GetClause2(objEntityClassificationItem.Group, objEntityClassificationItem.SubGroup, objEntityClassificationItem.WorkSection, objEntityClassificationItem.ClauseNumber, token)
                    objClassificationItem = clauseDownloadClient.GetClauseClassificationInfo(objEntityClassificationItem.Notation, token)
                    clauseDownloadClient.Close()

                Catch ex As Exception
                    If clauseDownloadClient IsNot Nothing Then clauseDownloadClient.Abort()
                    Throw

                End Try
            End If
            'Assign the codes used by QUAVOVEX to the item
            objEntityClassificationItem.GroupClassificationItemID = objClassificationItem.GroupClassificationItemID
            objEntityClassificationItem.SubGroupClassificationItemID = objClassificationItem.SubGroupClassificationItemID
            objEntityClassificationItem.WorkSectionClassificationItemID = objClassificationItem.WorkSectionClassificationItemID
            objEntityClassificationItem.PrimaryClassificationItemID = objClassificationItem.PrimaryClassificationItemID

            ' Get the child entities recursively
            GetRecursiveChildEntites(objEntity, numChildEntities, objChildEntities)

            ' Only fetched entities are stored, so the second pass silently skips any item without
            ' an entry.
            If objEntity IsNot Nothing Then entitiesByClassifications.Add(objEntityClassificationItem, objEntity)
        Next

        'NOTE: Can't show progress here, as some clauses could have no need to be downloaded at all if they clash on IDs

        ' The array approach for item count was deemed too confusing, so simplify our
        ' progress counting to merely adding up the total number of items
        _progressMessageItemsCount += numChildEntities
        ' Every clause imported by this batch shares this one entity count.
        _progressEntitiesCount = numChildEntities

        Dim lstIDs = New List(Of Guid)
        For Each objIdentifier As QUAVOVEXOnlineService.EntityClassificationItem In entityClassificationItems
            If entitiesByClassifications.ContainsKey(objIdentifier) Then
                Dim entity As QUAVOVEXOnlineService.EntityInfo = entitiesByClassifications(objIdentifier)
                ' Set again before each import because the private overload clears the flag when
                ' it returns.
                m_objUserSpecification.SuppressEmptyValueUpdate = True
                Dim workSectionID As Guid = DownloadClauseSync(objIdentifier, entity, objKeyword, objClauseLookup, intItem, intOfTotal, bCheckOut,
                                                               isStructural, primaryParentSystemId, editorIds)
                ' The returned IDs are in input order, minus any item skipped above.
                lstIDs.Add(workSectionID)
            End If

        Next

        ' A single Commit or Discard covers every clause in the batch, decided by the cancel state
        ' once all imports have run.
        If Not m_objListener.Worker.CancellationPending Then
            m_objUserSpecification.CacheAccessor.Commit()
            m_objUserSpecification.SaveListManager.SaveStructure()

        Else
            m_objUserSpecification.CacheAccessor.Discard()

        End If

        Return lstIDs

    End Function

    ''' <summary>
    ''' Imports one already-fetched clause under a keyword and returns the local entity ID. It
    ''' builds the tag and user state from the classification item, and reuses an existing clause
    ''' from the lookup when one exists.
    ''' </summary>
    Private Function DownloadClauseSync(ByVal objEntityClassificationItem As QUAVOVEXOnlineService.EntityClassificationItem,
                                        ByVal objEntityinfo As QUAVOVEXOnlineService.EntityInfo, ByVal objKeyword As Keyword,
                                        ByRef objClauseLookup As ClauseImportLookup, ByRef intItem As Integer, ByVal intOfTotal As Integer,
                                        ByVal bCheckOut As Boolean, ByVal isStructural As Boolean, primaryParentSystemId As Guid,
                                        editorIds As List(Of Guid)) As Guid
        Dim objNodeTagInfo As QUAVOVEXNavigatorNodeTag = GetClassificationItemInfo(objEntityClassificationItem)
        Dim objUserState As New UserStateWrapper(objKeyword, objEntityClassificationItem.LinkTitle, objNodeTagInfo)
        ' Only a non-empty parent system ID is copied; both checks reject `Guid.Empty`.
        If primaryParentSystemId <> Nothing AndAlso primaryParentSystemId <> Guid.Empty Then objUserState.ParentSystemID = primaryParentSystemId
        'We do it this way, because sometimes the item has been explicitly flagged, but the value is nothing
        objUserState.IsOfficeMaster = If(objEntityClassificationItem.IsOfficeMaster,
                                         False)

        'We will check and reuse clauses if it's not an office master (case in point being user clauses like project info clauses)
        If Not objUserState.IsOfficeMaster AndAlso objClauseLookup IsNot Nothing AndAlso objClauseLookup.GetByID(objEntityinfo.EntityID) IsNot Nothing Then objUserState.IfExistsDontCreate = True

        ' Feedback is always suppressed on this path, unlike `DownloadSystemClauseSync`.
        ImportClause(objEntityinfo, objNodeTagInfo, objClauseLookup, True, bCheckOut, objUserState, isStructural, False, editorIds, False)

        m_objUserSpecification.SuppressEmptyValueUpdate = False

        ' Read from the state's `ClauseInfo` after `ImportClause` has run, so the ID assigned
        ' during import is what is returned.
        Return objUserState.ClauseInfo.LocalSpecEntityID
    End Function


    ''' <summary>
    ''' add a clause on AddNewClause
    ''' </summary>
    ''' <param name="objClause"></param>
    ''' <param name="objNodeTagInfo"></param>
    ''' <param name="objClauseLookup"></param>
    ''' <param name="objParentKeyword"></param>
    ''' <param name="bSuppressFeedback"></param>
    ''' <remarks></remarks>
    Public Sub AddNewClause(ByVal objClause As QUAVOVEXOnlineService.EntityInfo, ByVal objNodeTagInfo As QUAVOVEXNavigatorNodeTag, ByRef objClauseLookup As ClauseImportLookup,
                          ByVal objParentKeyword As Keyword, ByVal bSuppressFeedback As Boolean, ByVal bCheckOut As Boolean, ByVal bIsNewPrelimClause As Boolean,
                          ByVal bIsImportedPrelimClause As Boolean, ByVal isStructural As Boolean, ByVal objParentSystemID As Guid, editorIds As List(Of Guid))
        ' Adds one step for the single clause and sets the entity count to one, since a new clause
        ' has no linked children to count.
        _progTitle = String.Format("Adding {0}-{1}-{2}/{3} {4}", objNodeTagInfo.Group, objNodeTagInfo.SubGroup,
                                  objNodeTagInfo.WorkSection, objNodeTagInfo.ClauseNumber, objNodeTagInfo.ClauseName)

        _progressMessageItemsCount += 1
        _progressEntitiesCount = 1

        m_objListener.Worker.ReportProgress(10, {_progTitle, ""})

        ' Initialise new UserStateWrapper to hold info for actual import process
        Dim objUserState As New UserStateWrapper
        With objUserState
            .ParentKeyword = objParentKeyword
            .LinkTitleOverride = objClause.Title
            .ClauseInfo = objNodeTagInfo
            .IsNewPrelimClause = bIsNewPrelimClause
            ' An imported prelim clause is treated as a library clause whose keywords are not
            ' overridden; any other new clause is a user clause with universal keywords
            ' overridden.
            If bIsImportedPrelimClause Then
                .IsUserClause = False
                .UniversalKeywordsOverriden = False
            Else
                .IsUserClause = True
                .UniversalKeywordsOverriden = True
            End If
            .ParentSystemID = objParentSystemID

        End With

        Telemetry.AddEvent("Add new clause", Nothing, Nothing)

        ImportClause(objClause, objNodeTagInfo, objClauseLookup, bSuppressFeedback, bCheckOut, objUserState, isStructural, False, editorIds, False)

        ' Commit is skipped on cancellation, but the structure is saved either way.
        If Not m_objListener.Worker.CancellationPending Then m_objUserSpecification.CacheAccessor.Commit()
        m_objUserSpecification.SaveListManager.SaveStructure()

    End Sub

    ''' <summary>
    ''' Downloads the worksection asynchronously
    ''' </summary>
    ''' <param name="objWorkSectionInfo"></param>
    ''' <remarks></remarks>
    <Obsolete("This method becomes obsolete in v1.5 - all async operations should go through the progress bar")>
    Public Sub DownloadWorkSection(ByVal objWorkSectionInfo() As QUAVOVEXNavigatorNodeTag)
        ' Runs `GetWorkSection` on a thread-pool thread with no callback; nothing waits for it to
        ' finish or receives its exceptions.
        Dim objAsync As New DownloadWorkSectionDelegate(AddressOf GetWorkSection)
        objAsync.BeginInvoke(objWorkSectionInfo, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Fetches the clauses for every work section first, using one pair of service clients, then
    ''' imports each section. A fetch failure therefore stops the method before any import begins.
    ''' </summary>
    Private Sub GetWorkSection(ByVal workSectionInfo() As QUAVOVEXNavigatorNodeTag)
        Dim lstWorksectionEntityInfos As New List(Of clsWorksectionToEntityInfoWrapper)

        ' Resets the cumulative progress, so any earlier percentage from this instance is
        ' discarded.
        _overallProgress = 0
        _progressTitleItemsCount = 1 ' Just do on worksection at a time - it will be too confusing otherwise

        ' Download clauses for each worksection and cache data at the same time
        Dim officeMastersClient As New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
        Dim clausedownLoadClient As New QUAVOVEXOnlineService.ClauseDownloadServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
        ' Perform data caching
        Try
        For Each objWorksectionClauseInfo As QUAVOVEXNavigatorNodeTag In workSectionInfo
            _progTitle = String.Format("Adding {0}-{1}-{2} {3}", objWorksectionClauseInfo.Group,
                                       objWorksectionClauseInfo.SubGroup, objWorksectionClauseInfo.WorkSection, objWorksectionClauseInfo.WorkSectionName)

            Dim entityInfos As List(Of QUAVOVEXOnlineService.EntityInfo) = ProcessWorksectionTag(objWorksectionClauseInfo, clausedownLoadClient, officeMastersClient)
            ' Adds each section's entity count to the message step total during the fetch pass, so
            ' the total is known before importing starts.
            _progressMessageItemsCount += entityInfos.Count
            lstWorksectionEntityInfos.Add(New clsWorksectionToEntityInfoWrapper(objWorksectionClauseInfo, entityInfos))
        Next
        Finally
            ' The Finally block closes both clients whether or not the fetch pass succeeded.
            CloseServiceClient(officeMastersClient)
            CloseServiceClient(clausedownLoadClient)
        End Try

        ' Perform actual clause import
        For Each workSection As clsWorksectionToEntityInfoWrapper In lstWorksectionEntityInfos
            _progTitle = String.Format("Adding {0}-{1}-{2} {3}", workSection.WorkSectionInfo.Group,
                                      workSection.WorkSectionInfo.SubGroup, workSection.WorkSectionInfo.WorkSection, workSection.WorkSectionInfo.WorkSectionName)
            ' Each section is imported with the entities fetched for it, in the same order as the
            ' input tags.
            ImportWorksection(workSection.WorkSectionInfo, workSection.EntityInfos.ToArray)
        Next

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        ' Like the batch clause path, the cancel state is checked once after all imports, and
        ' decides between a single Commit and a Discard.
        If Not m_objListener.Worker.CancellationPending Then
            _overallProgress += 5
            m_objUserSpecification.CacheAccessor.Commit()
        Else
            m_objUserSpecification.CacheAccessor.Discard()
        End If

        ' The final message is sent on both the commit and the discard path.
        UpdateProgressMessage(0, "Finalising...")

    End Sub

#End Region

End Class
