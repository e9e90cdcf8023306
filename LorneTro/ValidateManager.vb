' Runs periodic background validation polling for the open specification: a timer tick pauses the
' timer and starts a background worker, which uses a running poll count and three configured
' intervals to decide whether to check the web service for validate changes, refresh the
' specification's local validate cache, and ask the shared Office Master cache to update. A server
' check first takes a multiplayer flag as a short lock and records two incomplete poll rows, one
' per server ID, in the specification database. It then fetches guidance in chunks, saves the
' resulting actions, guidance and keywords, and marks the polls complete in one transaction. The
' worker's completion increments the poll count and re-enables the timer, so polls do not overlap.
' Login and opening a specification supply the licence and specification state that every step
' reads.
Imports System.ComponentModel
Imports ElteNex
Imports DorvaBex
Imports NorleZo
Imports ElteNex.Settings
Imports SyvoNo
Imports LorneRen
Imports QUAVOVEXLogging
Imports SelmeLia
Imports ElteNex.QUAVOVEXOnlineService

''' <summary>
''' Implements INBSUIManager so the main form forwards login, library and specification open/close
''' notifications here; LoginComplete must run before OpenSpecification or CloseSpecification,
''' because both read m_objLicenceInfo.
''' </summary>
Public Class ValidateManager
    Implements INBSUIManager, IDisposable

    ''' <summary>
    ''' Payload passed from the worker thread through ReportProgress to m_bwPolling_ProgressChanged;
    ''' only HasOutstandingActions is read there.
    ''' </summary>
    Private Class PollingProgressState
        Public HasOutstandingActions As Boolean = False
        Public ValidateReasons As List(Of ValidateResult) = New List(Of ValidateResult)
    End Class

    Private m_objOwningForm As frmMain

    Private m_objSpecification As Specification
    Private m_objLicenceInfo As LicenceInfo

    ''' <summary>
    ''' Ticks about once a minute (Interval 60000 ms); each tick pauses it and the worker's
    ''' completion re-enables it, so the gap is measured from the end of the previous poll.
    ''' </summary>
    Private m_objPollingTimer As Timer

    Public Property LocalPollIntervalStep As Integer = 1
    Public Property ServerPollIntervalStep As Integer = 5
    ''' <summary>
    ''' Number of finished polls since the last reset; DoPollingWithNewDataLayers takes it modulo
    ''' each UpdateCheck interval, so a count of 0 runs every check. With UpdateCheckSpecInterval 3,
    ''' the spec cache is refreshed on counts 0, 3, 6 and so on.
    ''' </summary>
    Private m_intPollCount As Integer = 0
    ''' <summary>
    ''' Created by a server check that found changes; UpdateSpecWithValidateFlagsWithNewDataLayers
    ''' uses it only when there are results, so on runs without changes a Nothing or earlier helper
    ''' is never touched.
    ''' </summary>
    Private m_ValidateDownloadHelper As ValidateDownloadHelper

    Private Property UpdateCheckServersInterval As Integer
    Private Property UpdateCheckSpecInterval As Integer
    Private Property UpdateCheckOfficeMasterInterval As Integer
    ''' <summary>
    ''' Minutes an incomplete poll row may age before AttemptValidateStart treats it as abandoned;
    ''' InitPollingTimer sets it to twice the server interval.
    ''' </summary>
    Public Property PollingTimeout As Integer

    ''' <summary>
    ''' True only while a worker exists and BackgroundWorker reports it running; False once it has
    ''' finished or AbortPollingTimer has set it to Nothing.
    ''' </summary>
    Public ReadOnly Property IsPollingBusy As Boolean
        Get
            If m_bwPolling IsNot Nothing AndAlso m_bwPolling.IsBusy Then
                Return True
            End If
            Return False
        End Get
    End Property

    Private _suppressPolling As Boolean = False
    ''' <summary>
    ''' Setting True disables the timer and makes BeginPollingWorker and DoWork return at once;
    ''' setting False re-enables the timer, so the next poll starts on the following tick rather
    ''' than immediately.
    ''' </summary>
    Public Property SuppressPolling As Boolean
        Get
            Return _suppressPolling
        End Get
        Set(value As Boolean)
            _suppressPolling = value
            If value Then
                PausePollingTimer()
            Else
                ResumePollingTimer()
            End If
        End Set
    End Property

    Private WithEvents m_bwPolling As AbortableBackgroundWorker

    Public Sub New(objOwningForm As frmMain)
        m_objOwningForm = objOwningForm
        Me.InitPollingTimer()
    End Sub

#Region "Validate Polling - Work To Perform"

    ''' <summary>
    ''' Starts one background poll. Returning early leaves the timer as it is, so after a tick with
    ''' no specification it stays paused until OpenSpecification, SuppressPolling = False or another
    ''' resume.
    ''' </summary>
    Public Sub BeginPollingWorker()

        If SuppressPolling OrElse m_objSpecification Is Nothing Then
            Return
        End If

        ' When the options suppress validation no worker runs, so the timer must be resumed here;
        ' otherwise RunWorkerCompleted resumes it.
        If Not ValidateOptions.CurrentOptions.GetIsSuppressed() Then

            ' Hidden mode still polls; it only lets the UI hide the indicator first.
            If ValidateOptions.CurrentOptions.GetIsHidden() Then
                RaiseEvent ValidateHidden()
            End If

            ' A fresh worker for each poll; assigning the WithEvents field rebinds the Handles
            ' clauses below to the new instance.
            m_bwPolling = New AbortableBackgroundWorker
            m_bwPolling.WorkerSupportsCancellation = True
            m_bwPolling.WorkerReportsProgress = True

            RaiseEvent PollingStarted()

            m_bwPolling.RunWorkerAsync()
        Else
            RaiseEvent ValidateSuppressed()
            Me.ResumePollingTimer()
        End If

    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread, so UI notifications go only through ReportProgress or
    ''' RunWorkerCompleted. Returning early still raises RunWorkerCompleted, which counts the poll
    ''' and resumes the timer.
    ''' </summary>
    Private Sub m_bwPolling_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_bwPolling.DoWork
        If SuppressPolling Then
            Return
        End If
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim originalArgumentCancelValue As Boolean = e.Cancel
        Dim workerArgument = CType(e.Argument, Date)
        DoPollingWithNewDataLayers(worker)
        If originalArgumentCancelValue Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Runs up to three independent checks chosen by m_intPollCount. A zero interval setting makes
    ''' Mod throw DivideByZeroException; the Catch logs it and the remaining checks are skipped for
    ''' that poll.
    ''' </summary>
    Private Sub DoPollingWithNewDataLayers(ByRef bwPolling As BackgroundWorker)
        If m_objSpecification Is Nothing Then
            Return
        End If
        Try

            'Check for updates in its databases that the QUAVOVEX ValidateClient tells it about
            If (m_intPollCount Mod UpdateCheckServersInterval = 0) Then
                ' Any exception from the server job, including the rethrown web-service errors,
                ' also skips the spec and Office Master checks for this poll because all three
                ' share one Try.
                DoUpdateCheckJobAgainstServers()
            End If

            'Check for updates to its specification using the new Validate layers
            If (m_intPollCount Mod UpdateCheckSpecInterval = 0) Then
                'Updates its local database, check to see if it has updates to local Validate data
                m_objSpecification.UpdateCacheWithValidate()

                'Inform the UI whether it needs to show anything on the status bar
                Dim objProgressState As New PollingProgressState
                ' Summary across all source types; the value crosses to the UI thread via
                ' ReportProgress and becomes the HasOutstandingActions event.
                objProgressState.HasOutstandingActions = m_objSpecification.HasOutstandingValidateActions(OutstandingValidateSummary.SourceType.All)
                bwPolling.ReportProgress(0, objProgressState)
            End If

            'Checks for Office Master updates
            If (m_intPollCount Mod UpdateCheckOfficeMasterInterval = 0) Then
                OfficeMasterCache.SharedManager.UpdateCacheAsync(True, False)
            End If
        Catch objException As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(objException)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: the flag lock covers only AttemptValidateStart, so two clients cannot both
    ''' see no running poll and insert their own. Once the poll rows exist they act as the guard,
    ''' and the lock is dropped before the slower web-service calls.
    ''' </summary>
    Private Sub DoUpdateCheckJobAgainstServers()
        'Obtain Exclusive lock to begin Validate Update check against the Validate Web Service
        If Not SetValidateStartLock(My.Computer.Name, m_objLicenceInfo.CurrentUser.EmailAddress) Then
            Return
        End If

        'Attempt to start Validate, obtain the times when last successful update occurred
        Dim dteLastSuccessfulQUAVOVEXPollDate As Date = Nothing
        Dim dteLastSuccessfulOfficeMasterPollDate As Date = Nothing
        Dim guidQUAVOVEXPollingID As Guid
        Dim guidOMPollingID As Guid
        ' False means another client's poll on either server is still within PollingTimeout; the
        ' lock must still be released before returning.
        If Not AttemptValidateStart(dteLastSuccessfulQUAVOVEXPollDate, dteLastSuccessfulOfficeMasterPollDate, guidQUAVOVEXPollingID, guidOMPollingID) Then
            ReleaseValidateStartLock(My.Computer.Name, m_objLicenceInfo.CurrentUser.EmailAddress)
            Return
        End If

        'Release lock to validate QUAVOVEX Web service, all further polling jobs actions are local
        ReleaseValidateStartLock(My.Computer.Name, m_objLicenceInfo.CurrentUser.EmailAddress)

        'Sees if the Web Service implies changes have been made to QUAVOVEX or Office Master
        Dim dteEarliestQUAVOVEXGuidanceSinceLastPoll As New Date
        Dim dteEarliestOfficeMasterGuidanceSinceLastPoll As New Date
        ' Each call sends the last successful date and receives, through the ByRef argument, the
        ' earliest guidance date the service reports since then; those dates are passed on to
        ' BuildListOfItemsToValidate.
        Dim bQUAVOVEXHasChanges As Boolean = CheckForValidateChangesInQUAVOVEX(dteLastSuccessfulQUAVOVEXPollDate, dteEarliestQUAVOVEXGuidanceSinceLastPoll)
        Dim bOfficeMasterHasChanges As Boolean = CheckForValidateChangesInOfficeMaster(dteLastSuccessfulOfficeMasterPollDate, dteEarliestOfficeMasterGuidanceSinceLastPoll)

        'Iterates through all valid, self referential items in QUAVOVEX since the last successful Poll to accomodate
        'any changes made to QUAVOVEX.  The same process is repeated for any new Office Master items
        Dim lstAllItemsToValidate As New List(Of ValidateItemWrapper)
        Dim lstNewValidateResults = New List(Of ValidateResult)
        ' With no changes on either side both lists stay empty, but
        ' UpdateSpecWithValidateFlagsWithNewDataLayers still runs to mark this run's polls
        ' complete.
        If bQUAVOVEXHasChanges OrElse bOfficeMasterHasChanges Then
            'Create a download helper if we're going to check for updates
            m_ValidateDownloadHelper = New ValidateDownloadHelper(m_objSpecification)
            GetAllNewValidateGuidanceWithNewDataLayers(lstAllItemsToValidate,
               lstNewValidateResults, dteEarliestQUAVOVEXGuidanceSinceLastPoll, dteEarliestOfficeMasterGuidanceSinceLastPoll,
               bQUAVOVEXHasChanges, bOfficeMasterHasChanges)
        End If

        ' Maps each new poll GUID to its server ID; the update step uses the keys to find this
        ' run's rows and the values to find older rows for the same servers.
        Dim dicPollingIDs As New Dictionary(Of Guid, String)
        dicPollingIDs.Add(guidQUAVOVEXPollingID, "QUAVOVEX")
        dicPollingIDs.Add(guidOMPollingID, m_objLicenceInfo.LicenceID)

        UpdateSpecWithValidateFlagsWithNewDataLayers(lstAllItemsToValidate, ValidateMappers.MapOnlineValidateResultsToWrapper(lstNewValidateResults),
           dicPollingIDs, dteLastSuccessfulQUAVOVEXPollDate,
           dteLastSuccessfulOfficeMasterPollDate)
    End Sub

    ''' <summary>
    ''' Returns True only when the flag was created and reads back as held by this machine and user
    ''' and not expired; if another client holds it or CreateFlag fails, it returns False and the
    ''' server job is skipped.
    ''' </summary>
    Private Function SetValidateStartLock(MachineName As String, UserID As String) As Boolean
        Dim objMPManager = m_objSpecification.MultiplayerManager
        If objMPManager.CreateFlag(BinaryFlagType.Validate, True) Then
            Dim objExisting = objMPManager.GetFlag(BinaryFlagType.Validate)
            If objExisting.MachineName = MachineName AndAlso objExisting.User = UserID AndAlso Not objExisting.IsExpired Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Removes the Validate flag by type alone; the machine and user arguments are not consulted.
    ''' </summary>
    Private Function ReleaseValidateStartLock(MachineName As String, UserID As String) As Boolean
        Return m_objSpecification.MultiplayerManager.RemoveFlag(BinaryFlagType.Validate)
    End Function

    ''' <summary>
    ''' Decides whether this client may run a server check and, if so, claims it. Example with
    ''' PollingTimeout 10: an incomplete QUAVOVEX poll started 8 minutes ago returns False; one
    ''' started 12 minutes ago is queued for deletion. The ByRef GUIDs identify the two new rows.
    ''' </summary>
    Private Function AttemptValidateStart(ByRef LastSucessfullQUAVOVEXValidate As Date, ByRef LastSucessfullOMValidate As Date,
                                          ByRef quavovexPollGUID As Guid, ByRef omPollGUID As Guid) As Boolean


        Using objConnection As IDbConnection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(m_objSpecification.URL)
            objConnection.Open()
            Using objRepo As ValidatePollRepository = New ValidatePollRepository(m_objSpecification, objConnection)

                Dim lstAllCompleteOrFailedPolls As List(Of ValidatePolling) = objRepo.GetAll(Nothing)

                Dim lstOldPollsToDelete As New List(Of ValidatePolling)

                '1st check that on remaining QUAVOVEX polls, assume being worked on (are not complete & (not failed or failed & < timeout)
                For Each objPoll As ValidatePolling In (From p In lstAllCompleteOrFailedPolls Where Not p.Complete AndAlso p.ServerID = "QUAVOVEX")
                    ' A missing StartDate becomes Date.MinValue, so the computed age is enormous
                    ' and the row counts as timed out.
                    Dim tsTime As TimeSpan = Date.Now.Subtract(objPoll.StartDate.GetValueOrDefault())
                    If tsTime.TotalMinutes > Me.PollingTimeout Then
                        'Old Poll waiting to be deleted
                        lstOldPollsToDelete.Add(objPoll)
                    Else
                        'Occurring currently, has not timed out yet
                        Return False
                    End If
                Next

                '2nd check remaining Licence server polls, assume being worked on (are not complete & (not failed or failed & < timeout)
                For Each objPoll As ValidatePolling In (From p In lstAllCompleteOrFailedPolls Where Not p.Complete AndAlso p.ServerID = m_objLicenceInfo.LicenceID)
                    ' Same rule for the licence server's polls; a live poll on either server
                    ' blocks the whole run.
                    Dim tsTime As TimeSpan = Date.Now.Subtract(objPoll.StartDate.GetValueOrDefault())
                    If tsTime.TotalMinutes > Me.PollingTimeout Then
                        'Old Poll waiting to be deleted
                        lstOldPollsToDelete.Add(objPoll)
                    Else
                        'Occurring currently, has not timed out yet
                        Return False
                    End If
                Next

                'GET Updates to Beging validate on the Spec and OfficeMaster
                LastSucessfullQUAVOVEXValidate = (From p In lstAllCompleteOrFailedPolls Where p.Complete AndAlso p.ServerID = "QUAVOVEX" Select p.StartDate).
                    FirstOrDefault.GetValueOrDefault(Date.MinValue)
                ' With no completed poll, FirstOrDefault yields a Nothing Date?, which
                ' GetValueOrDefault turns into Date.MinValue, and the specification's DateCreated
                ' becomes the starting point. With several completed rows, the first in the
                ' repository's order is used.
                If LastSucessfullQUAVOVEXValidate = Date.MinValue Then
                    LastSucessfullQUAVOVEXValidate = m_objSpecification.DateCreated.Value
                End If

                LastSucessfullOMValidate = (From p In lstAllCompleteOrFailedPolls Where p.Complete AndAlso p.ServerID = m_objLicenceInfo.LicenceID Select p.StartDate).
                    FirstOrDefault.GetValueOrDefault(Date.MinValue)
                If LastSucessfullOMValidate = Date.MinValue Then
                    LastSucessfullOMValidate = m_objSpecification.DateCreated.Value
                End If

                'LET US START AND UPDATE CHECK, CREATE NEW POLLS AND DELETE OLD COMPLETE/FAILED
                Dim objNewQUAVOVEXPoll As New ValidatePolling With {.ValidatePollingID = System.Guid.NewGuid,
                                                        .Complete = False, .StartDate = Date.Now(), .StartedByUserID = m_objLicenceInfo.CurrentUser.DID,
                                                        .ServerID = "QUAVOVEX", .ParentSpec = m_objSpecification}
                quavovexPollGUID = objNewQUAVOVEXPoll.ValidatePollingID

                Dim objNewOMPoll As New ValidatePolling With {.ValidatePollingID = System.Guid.NewGuid,
                                                        .Complete = False, .StartDate = Date.Now(), .StartedByUserID = m_objLicenceInfo.CurrentUser.DID,
                                                        .ServerID = m_objLicenceInfo.LicenceID, .ParentSpec = m_objSpecification}
                omPollGUID = objNewOMPoll.ValidatePollingID

                ' Deleting stale rows and inserting both new incomplete rows commit together, so
                ' other clients see both new polls or neither.
                Using objTrans As IDbTransaction = objConnection.BeginTransaction
                    'Delete old polls
                    For Each objOldPoll As ValidatePolling In lstOldPollsToDelete
                        objRepo.Delete(objOldPoll, objTrans, Nothing)
                    Next

                    'Add new polls in complete = false
                    objRepo.Add(objNewQUAVOVEXPoll, objTrans, Nothing)
                    objRepo.Add(objNewOMPoll, objTrans, Nothing)
                    objTrans.Commit()
                End Using

            End Using
            objConnection.Close()
        End Using

        Return True

    End Function

    ''' <summary>
    ''' Fills the caller's lists in place. lstAllItemsToValidate is passed before the new items are
    ''' appended, so GetNewValidateGuidance only skips items gathered by earlier calls, and there
    ''' are none on the single call from DoUpdateCheckJobAgainstServers.
    ''' </summary>
    Private Sub GetAllNewValidateGuidanceWithNewDataLayers(
       ByRef lstAllItemsToValidate As List(Of ValidateItemWrapper),
       ByRef lstValidateResults As List(Of ValidateResult),
       dteEarliestQUAVOVEXGuidanceSinceLastPoll As Date, dteEarliestOMGuidanceSinceLastPoll As Date,
       bQUAVOVEXHasChanges As Boolean, bOfficeMasterHasChanges As Boolean)

        Dim lstNewItemsToValidate As List(Of ValidateItemWrapper) = m_ValidateDownloadHelper.BuildListOfItemsToValidate(m_objSpecification, dteEarliestQUAVOVEXGuidanceSinceLastPoll, dteEarliestOMGuidanceSinceLastPoll)
        lstValidateResults.AddRange(GetNewValidateGuidance(lstNewItemsToValidate, lstAllItemsToValidate, bQUAVOVEXHasChanges, bOfficeMasterHasChanges))
        lstAllItemsToValidate.AddRange(lstNewItemsToValidate)

    End Sub

    ''' <summary>
    ''' Saves the outcome of a server check. The download helper produces actions, guidance and
    ''' keywords only when there are results; the poll bookkeeping runs either way. If the commit is
    ''' not reached, this run's poll rows stay incomplete, and AttemptValidateStart blocks further
    ''' server checks until PollingTimeout minutes have passed.
    ''' </summary>
    Private Sub UpdateSpecWithValidateFlagsWithNewDataLayers(lstSpecItems As List(Of ValidateItemWrapper), lstValidateResults As List(Of ValidateResultWrapper), dicPollingIDs As Dictionary(Of Guid, String),
                                   LastSucessfullQUAVOVEXValidate As Date, LastSucessfullOMValidate As Date)
        Try

            Dim lstAllItemsToUpdate As New List(Of QUAVOVEXSpecObject)
            If m_objSpecification IsNot Nothing Then
                If lstValidateResults.Any() Then

                    lstAllItemsToUpdate = m_ValidateDownloadHelper.UpdateSpecWithValidateFlagsUsingNewDataLayers(
                        lstSpecItems, lstValidateResults, dicPollingIDs, m_objLicenceInfo.LicenceID)

                End If

                Using objConnection As IDbConnection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(m_objSpecification.URL)
                    objConnection.Open()

                    Dim lstFailedPollsToDelete As New List(Of ValidatePolling)
                    Dim lstPollsToUpdate As New List(Of ValidatePolling)

                    Dim objRepo As New ValidatePollRepository(m_objSpecification, objConnection)
                    Dim objValActions As New ValidateActionRepository(m_objSpecification, objConnection)
                    Dim objValGuidanceRepo As New ValidateGuidanceRepository(m_objSpecification, objConnection)
                    Dim objKeywordRepo As New KeywordRepository(m_objSpecification, objConnection)

                    Dim lstAllCompleteOrFailedPolls As List(Of ValidatePolling) = objRepo.GetAll(Nothing)

                    ' Three cases: this run's rows are marked complete; any other row whose
                    ' ServerID matches one of this run's servers is deleted, including earlier
                    ' completed runs; rows for other servers stay. Each of the two servers is then
                    ' left with only this run's row.
                    For Each objPoll As ValidatePolling In lstAllCompleteOrFailedPolls
                        If dicPollingIDs.ContainsKey(objPoll.ValidatePollingID) Then
                            objPoll.Complete = True
                            If dicPollingIDs(objPoll.ValidatePollingID) = "QUAVOVEX" Then
                                ' The completed row stores the last-successful date passed in as
                                ' its StartDate, which AttemptValidateStart reads back on the next
                                ' run.
                                objPoll.StartDate = LastSucessfullQUAVOVEXValidate
                            Else
                                objPoll.StartDate = LastSucessfullOMValidate
                            End If
                            lstPollsToUpdate.Add(objPoll)
                        ElseIf dicPollingIDs.ContainsValue(objPoll.ServerID) Then
                            lstFailedPollsToDelete.Add(objPoll)
                        Else
                            'Poll unchanged
                        End If
                    Next

                    Using objTrans As IDbTransaction = objConnection.BeginTransaction()

                        ' Separate TypeOf tests route each object to its repository; keywords
                        ' already saved are updated and new ones are added.
                        For Each objQUAVOVEXSpecObject As QUAVOVEXSpecObject In lstAllItemsToUpdate
                            If TypeOf objQUAVOVEXSpecObject Is ValidateAction Then
                                objValActions.Add(CType(objQUAVOVEXSpecObject, ValidateAction), objTrans, Nothing)
                            End If
                            If TypeOf objQUAVOVEXSpecObject Is DorvaBex.ValidateGuidance Then
                                objValGuidanceRepo.Add(CType(objQUAVOVEXSpecObject, DorvaBex.ValidateGuidance), objTrans, Nothing)
                            End If
                            If TypeOf objQUAVOVEXSpecObject Is Keyword Then
                                If objQUAVOVEXSpecObject.IsPersisted Then
                                    objKeywordRepo.Update(CType(objQUAVOVEXSpecObject, Keyword), objTrans, Nothing)
                                Else
                                    objKeywordRepo.Add(CType(objQUAVOVEXSpecObject, Keyword), objTrans, Nothing)
                                End If
                            End If
                        Next


                        ' Poll deletes and updates share the transaction with the spec objects
                        ' above, so nothing is committed unless every step succeeds.
                        For Each objItem As ValidatePolling In lstFailedPollsToDelete
                            objRepo.Delete(objItem, objTrans, Nothing)
                        Next
                        For Each objItem As ValidatePolling In lstPollsToUpdate
                            objRepo.Update(objItem, objTrans, Nothing)
                        Next
                        objTrans.Commit()

                        objValActions.Dispose()
                        objRepo.Dispose()
                        objValGuidanceRepo.Dispose()
                        objKeywordRepo.Dispose()

                    End Using
                End Using
            End If


        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Sends spec-sourced items and Office Master items in separate calls of at most 2000 source
    ''' items each, with an empty array for the other side. Example: 4500 spec items and no Office
    ''' Master items make three calls of 2000, 2000 and 500. A side whose flag is False makes no
    ''' calls. Failures are logged as critical and rethrown.
    ''' </summary>
    Public Function GetNewValidateGuidance(lstItemsToValidate As List(Of ValidateItemWrapper),
                                       lstAllItemsSoFar As List(Of ValidateItemWrapper),
                                       bQUAVOVEXHasChanges As Boolean, bOfficeMasterHasChanges As Boolean) As List(Of ValidateResult)

        Dim lstValidateResults As New List(Of ValidateResult)

        If lstItemsToValidate Is Nothing Then
            Return lstValidateResults
        End If

        Dim lstSourceItems As New List(Of ValidateSourceItem)
        Dim lstOfficeMasterSourceItems As New List(Of ValidateSourceItem)

        ' Each conversion checks lstAllItemsSoFar so that items already sent in this run are
        ' skipped.
        If bQUAVOVEXHasChanges Then
            lstSourceItems = GetSourceItemsFromSpecItems(lstItemsToValidate, lstAllItemsSoFar, False)
        End If
        If bOfficeMasterHasChanges Then
            lstOfficeMasterSourceItems = GetSourceItemsFromSpecItems(lstItemsToValidate, lstAllItemsSoFar, True)
        End If

        Try
            Using objValidateClient As New ValidateClient(OnlineResourceSettings.WebServiceEndpointName_Validate)
                ' One token serves every chunk request made by this call.
                Dim strToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
                'Pass both Spec and Office Master items to get Validate guidance in 1 call
                Dim lstSourceItemChunks = BreakIntoChunks(lstSourceItems, 2000)
                Dim lstOMSourceItemChunks = BreakIntoChunks(lstOfficeMasterSourceItems, 2000)

                For Each chunk In lstSourceItemChunks
                    lstValidateResults.AddRange(objValidateClient.GetValidateGuidance(
                                                chunk.ToArray(),
                                                {}, False, strToken))
                Next

                For Each chunk In lstOMSourceItemChunks
                    lstValidateResults.AddRange(objValidateClient.GetValidateGuidance(
                                            {},
                                            chunk.ToArray(), False, strToken))
                Next
            End Using
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Critical, ex.Message)
            Throw
        End Try

        Return lstValidateResults

    End Function


    ''' <summary>
    ''' Splits list into consecutive slices of chunkSize, with the remainder in the last slice, and
    ''' empties list as it goes, so callers must not need the original contents afterwards. An empty
    ''' list gives an empty result; a chunkSize of 0 or less throws ArgumentException.
    ''' </summary>
    Public Shared Function BreakIntoChunks(Of T)(list As List(Of T), chunkSize As Integer) As List(Of List(Of T))
        If chunkSize <= 0 Then
            Throw New ArgumentException("chunkSize must be greater than 0.")
        End If

        Dim retVal As New List(Of List(Of T))
        While list.Count > 0
            Dim range As Integer = If(list.Count > chunkSize, chunkSize, list.Count)
            retVal.Add(list.GetRange(0, range))
            list.RemoveRange(0, range)
        End While
        Return retVal
    End Function

    ''' <summary>
    ''' BackgroundWorker raises this on the context that started the worker, so
    ''' HasOutstandingActions subscribers can update the UI. A UserState that is not a
    ''' PollingProgressState fails the cast and is only logged.
    ''' </summary>
    Private Sub m_bwPolling_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles m_bwPolling.ProgressChanged
        Try
            Dim objState As PollingProgressState = CType(e.UserState, PollingProgressState)
            RaiseEvent HasOutstandingActions(objState.HasOutstandingActions)
        Catch ue As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Critical, ue.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Cancellation or an error hides the status bar. Counting the poll here and re-enabling the
    ''' timer is what schedules the next poll.
    ''' </summary>
    Private Sub m_bwPolling_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_bwPolling.RunWorkerCompleted
        Dim bHideStatusBar As Boolean = False
        If e.Cancelled Then
            bHideStatusBar = True
        ElseIf Not (e.Error Is Nothing) Then
            bHideStatusBar = True
        Else
            bHideStatusBar = False
        End If

        RaiseEvent PollingEnded(bHideStatusBar)

        m_intPollCount += 1
        Me.ResumePollingTimer()
    End Sub

#End Region

    ''' <summary>
    ''' Converts wrappers into distinct ValidateSourceItems for one side. Spec mode takes only items
    ''' with no Office Master ID, keyed by SourceItemID. Office Master mode takes items with an
    ''' Office Master ID, keyed by that ID, plus Written items keyed by SourceItemID. Items already
    ''' in lstAllItemsSoFar are skipped, and the Hashtable keeps the first wrapper per key.
    ''' </summary>
    Private Function GetSourceItemsFromSpecItems(lstItemsToValidate As List(Of ValidateItemWrapper), lstAllItemsSoFar As List(Of ValidateItemWrapper), Optional bIsBasedOnOfficeMaster As Boolean = False) As List(Of ValidateSourceItem)

        Dim lstSourceItems As New List(Of ValidateSourceItem)
        Dim dicOfficeMasterItemIDsOnly As New Hashtable

        For Each objItem As ValidateItemWrapper In lstItemsToValidate
            ' A failure on one item is logged, and only that item is dropped.
            Try
                If bIsBasedOnOfficeMaster Then

                    Dim guidOfficeMasterItemID As Guid = objItem.OfficeMasterItemID
                    If guidOfficeMasterItemID <> Guid.Empty Then
                        If Not lstAllItemsSoFar.Where(Function(v) v.OfficeMasterItemID = guidOfficeMasterItemID).Any Then
                            'Error state would be for the else case
                            If Not dicOfficeMasterItemIDsOnly.ContainsKey(objItem.OfficeMasterItemID) Then
                                dicOfficeMasterItemIDsOnly.Add(objItem.OfficeMasterItemID, objItem)
                            End If
                        Else
                            'This should be impossible, every single OM item is unique
                        End If
                    End If
                    'Technically we don't need to revalidate those WRITTEN sections no longer backed by the Office Master
                    If objItem.ItemType = ValidateItemWrapper.ItemWrapperType.Written Then
                        Dim guidSourceItemID As Guid = objItem.SourceItemID
                        If Not lstAllItemsSoFar.Where(Function(v) v.SourceItemID = guidSourceItemID).Any Then
                            'Error state would be for the else case
                            If Not dicOfficeMasterItemIDsOnly.ContainsKey(objItem.SourceItemID) Then
                                dicOfficeMasterItemIDsOnly.Add(objItem.SourceItemID, objItem)
                            End If
                        Else
                            'This should be impossible, every single OM item is unique
                        End If
                    End If
                Else
                    Dim guidOfficeMasterItemID As Guid = objItem.OfficeMasterItemID
                    If guidOfficeMasterItemID = Guid.Empty Then
                        Dim guidSourceItemID As Guid = objItem.SourceItemID
                        If Not lstAllItemsSoFar.Where(Function(v) v.SourceItemID = guidSourceItemID).Any Then
                            'Error state would be for the else case
                            If Not dicOfficeMasterItemIDsOnly.ContainsKey(objItem.SourceItemID) Then
                                dicOfficeMasterItemIDsOnly.Add(objItem.SourceItemID, objItem)
                            End If
                        Else
                            'This should be impossible, every single OM item is unique
                        End If
                    End If
                End If

            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Critical, ex.Message)
            End Try
        Next

        'Ret to source items
        For Each item As ValidateItemWrapper In dicOfficeMasterItemIDsOnly.Values
            Dim objSourceItem As New ValidateSourceItem
            With objSourceItem
                ' In Office Master mode the ID sent is the Office Master ID, except for Written
                ' items, which send SourceItemID; spec mode always sends SourceItemID.
                If bIsBasedOnOfficeMaster And Not item.ItemType = ValidateItemWrapper.ItemWrapperType.Written Then ' NOT written
                    .ItemID = item.OfficeMasterItemID
                Else
                    .ItemID = item.SourceItemID
                End If
                .ItemSourceType = item.ItemSourceType
                .ItemType = item.ItemType
                .LastValidatedDate = item.LastValidatedDate
                .ContractCode = item.ContractCode
            End With
            ' The result follows Hashtable enumeration order, which is unspecified and need not
            ' match the input order.
            lstSourceItems.Add(objSourceItem)
        Next

        Dim lstWebreference As List(Of ValidateSourceItem)
        lstWebreference = (From e As ValidateSourceItem In lstSourceItems Where e.ItemType = ValidateSourceItem.ValidateSourceItemType.ExplicitSource).ToList

        Return lstSourceItems

    End Function

#Region "Check for Validate Changes (Send Last validate date"
    ''' <summary>
    ''' Asks the service whether QUAVOVEX changed since the given date; the service fills
    ''' dteEarliestQUAVOVEXGuidanceSinceLastPoll through ByRef. Each call uses its own client and
    ''' token, and errors are logged as critical and rethrown.
    ''' </summary>
    Public Function CheckForValidateChangesInQUAVOVEX(ByRef dteLastSuccessfulQUAVOVEXPollDate As Date, ByRef dteEarliestQUAVOVEXGuidanceSinceLastPoll As Date) As Boolean
        Dim bQUAVOVEXHasChanges As Boolean = False
        Try
            Dim strToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
            Using objValidateClient As New ValidateClient(OnlineResourceSettings.WebServiceEndpointName_Validate)
                bQUAVOVEXHasChanges = objValidateClient.IsQUAVOVEXChanged(dteLastSuccessfulQUAVOVEXPollDate, dteEarliestQUAVOVEXGuidanceSinceLastPoll, strToken)
            End Using
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Critical, ex.Message)
            Throw
        End Try
        Return bQUAVOVEXHasChanges
    End Function

    ''' <summary>
    ''' Office Master counterpart of CheckForValidateChangesInQUAVOVEX, with the same date contract
    ''' and error handling.
    ''' </summary>
    Public Function CheckForValidateChangesInOfficeMaster(ByRef dteLastSuccessfulOfficeMasterPollDate As Date, ByRef dteEarliestOfficeMasterGuidanceSinceLastPoll As Date) As Boolean
        Dim bOfficeMasterHasChanges As Boolean = False
        Try
            Dim strToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
            Using objValidateClient As New ValidateClient(OnlineResourceSettings.WebServiceEndpointName_Validate)
                bOfficeMasterHasChanges = objValidateClient.IsOfficeMasterChanged(dteLastSuccessfulOfficeMasterPollDate, dteEarliestOfficeMasterGuidanceSinceLastPoll, strToken)
            End Using
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Critical, ex.Message)
            Throw
        End Try
        Return bOfficeMasterHasChanges
    End Function

#End Region


#Region " The Polling Timer: Start, Stop, Restart, Abort ... "

    ''' <summary>
    ''' Creates a new timer and rereads the three intervals from settings; nothing here enables it,
    ''' so polling waits for ResumePollingTimer. PollingTimeout follows the server interval: a
    ''' setting of 5 gives 10 minutes.
    ''' </summary>
    Public Sub InitPollingTimer()
        m_objPollingTimer = New Timer
        m_objPollingTimer.Interval = 60000
        UpdateCheckServersInterval = My.Settings.UpdateCheckServerInterval
        UpdateCheckSpecInterval = My.Settings.UpdateCheckSpecInterval
        UpdateCheckOfficeMasterInterval = My.Settings.UpdateCheckOMInterval
        PollingTimeout = UpdateCheckServersInterval * 2
        AddHandler m_objPollingTimer.Tick, AddressOf m_objPollingTimer_Tick
    End Sub

    ''' <summary>
    ''' This and ResumePollingTimer do nothing after EndPollingTimer until InitPollingTimer runs
    ''' again.
    ''' </summary>
    Public Sub PausePollingTimer()
        If Not m_objPollingTimer Is Nothing Then
            m_objPollingTimer.Enabled = False
        End If
    End Sub

    Public Sub ResumePollingTimer()
        If Not m_objPollingTimer Is Nothing Then
            m_objPollingTimer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Unhooks Tick so the discarded timer cannot start a poll.
    ''' </summary>
    Public Sub EndPollingTimer()
        If Not m_objPollingTimer Is Nothing Then
            m_objPollingTimer.Stop()
            RemoveHandler m_objPollingTimer.Tick, AddressOf m_objPollingTimer_Tick
            m_objPollingTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Resets the poll count so the next poll runs all three checks, stops a running worker, and
    ''' leaves the timer paused; PollingEnded is raised only when bRaiseNotificationToUI is True.
    ''' </summary>
    Public Sub AbortPollingTimer(ByVal bHideStatusBar As Boolean, Optional bRaiseNotificationToUI As Boolean = True)
        m_intPollCount = 0 'Opening assumes things like comparisons as to how many updateCheckServers the validate timer has got before updating
        If Not m_bwPolling Is Nothing Then
            If m_bwPolling.IsBusy Then
                m_bwPolling.Abort()
                m_bwPolling.Dispose()
                m_bwPolling = Nothing
            End If
        End If
        Me.PausePollingTimer()
        If bRaiseNotificationToUI Then
            RaiseEvent PollingEnded(bHideStatusBar)
        End If
    End Sub

    ''' <summary>
    ''' Starts a full poll at once instead of waiting for a tick, since the count was just reset to
    ''' 0.
    ''' </summary>
    Public Sub ForceResetPollingTimer()
        Me.AbortPollingTimer(False)
        Me.BeginPollingWorker()
    End Sub

    ''' <summary>
    ''' Pausing first keeps ticks from piling up while a poll runs; BeginPollingWorker or
    ''' RunWorkerCompleted re-enables the timer.
    ''' </summary>
    Protected Sub m_objPollingTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.PausePollingTimer()
        Me.BeginPollingWorker()
    End Sub

#End Region

#Region "Shutdown - Disposing this Manager, unhook events ... "

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region


#Region "Respond to UIManager events"
    ''' <summary>
    ''' Clearing the specification first makes any later tick or BeginPollingWorker return at once.
    ''' In read-only mode polling is never started, so there is nothing to abort; otherwise the
    ''' worker is stopped and a fresh timer replaces the old one.
    ''' </summary>
    Public Sub CloseSpecification(ByRef bCancel As Boolean, Optional isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification
        m_objSpecification = Nothing
        If m_objLicenceInfo.ReadOnlyMode Then Return
        Me.AbortPollingTimer(True)
        Me.InitPollingTimer() ' We don't want the following specs to inherit this specs current poll count, nuke and reset
    End Sub

    ''' <summary>
    ''' Outside read-only mode, network specifications get a fresh timer, and every opened
    ''' specification polls at once; that poll's completion enables the timer.
    ''' </summary>
    Public Sub OpenSpecification(ByVal objSpecification As Specification) Implements INBSUIManager.OpenSpecification
        m_objSpecification = objSpecification
        If m_objLicenceInfo.ReadOnlyMode Then Return

        If m_objSpecification.IsNetworkSpec Then
            Me.InitPollingTimer()
        End If

        Me.BeginPollingWorker()
    End Sub

    ''' <summary>
    ''' Supplies the licence used for the read-only test, the lock identity, the poll row user ID,
    ''' the Office Master server ID and the web-service tokens.
    ''' </summary>
    Public Sub LoginComplete(ByVal objLicenceInfo As LicenceInfo) Implements INBSUIManager.LoginComplete
        m_objLicenceInfo = objLicenceInfo
    End Sub

    Public Sub LibrariesChanged(ByVal objLicenceInfo As LicenceInfo) Implements INBSUIManager.LibrariesChanged
        m_objLicenceInfo = objLicenceInfo
    End Sub

#End Region


    Event PollingStarted()

    Event HasOutstandingActions(bOustanding As Boolean)

    ''' <summary>
    ''' bHideStatusBar is True after cancellation or an error, or when an abort passes True.
    ''' </summary>
    Event PollingEnded(bHideStatusBar As Boolean)

    Event ValidateSuppressed()

    Event ValidateHidden()

End Class
