Imports System.ComponentModel
Imports DorvaBex
Imports ElteNex

Namespace ControlForms

    ''' <summary>
    ''' The progress dialog of the program's longer pieces of work (open a job, add a section, publish
    ''' to the Office Master...). A piece of work runs on Worker while the dialog is shown modally over
    ''' its owner; the work reports {title, message} through Worker.ReportProgress, checks
    ''' Worker.CancellationPending, and leaves its outcome in the DoWork result, read back as Result.
    ''' Cancel is True when the user cancelled or the work failed. Where the work lives with the
    ''' caller (its DoWork handler is a public method of the object passed first), the argument holds
    ''' this dialog and then the caller's values, in the order the handler reads them.
    ''' </summary>
    Public Class frmCacheProgress
        Inherits Form
        Implements ICacheProgress, FenviTo.IMilestoneCacheProgress

        Private ReadOnly m_objOwner As IWin32Window
        Private ReadOnly m_objDialogType As CacheProgressDialogType
        Private WithEvents m_objWorker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        Private ReadOnly lblTitle As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 24}
        Private ReadOnly lblMessage As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 20}
        Private ReadOnly pbProgress As New System.Windows.Forms.ProgressBar With {.Dock = DockStyle.Top, .Height = 20}
        Private WithEvents btnCancel As New System.Windows.Forms.Button With {.Text = "Cancel", .Dock = DockStyle.Bottom}

        Public Sub New(objOwner As IWin32Window, objDialogType As CacheProgressDialogType)
            m_objOwner = objOwner
            m_objDialogType = objDialogType
            Text = Application.ProductName
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            StartPosition = FormStartPosition.CenterParent
            ShowInTaskbar = False
            ClientSize = New Size(360, 100)
            Controls.Add(pbProgress)
            Controls.Add(lblMessage)
            Controls.Add(lblTitle)
            Controls.Add(btnCancel)
        End Sub

#Region "ICacheProgress"

        Public ReadOnly Property Worker As BackgroundWorker Implements ICacheProgress.Worker
            Get
                Return m_objWorker
            End Get
        End Property

        Public Property Cancel As Boolean Implements ICacheProgress.Cancel

        Public ReadOnly Property IsMarquee As Boolean Implements ICacheProgress.IsMarquee
            Get
                Return pbProgress.Style = ProgressBarStyle.Marquee
            End Get
        End Property

        Public Sub ReportProgress(percentProgress As Integer, userState As Object) Implements ICacheProgress.ReportProgress
            m_objWorker.ReportProgress(percentProgress, userState)
        End Sub

        Public Sub SetCancelEnabled(enabled As Boolean) Implements ICacheProgress.SetCancelEnabled
            OnUIThread(Sub() btnCancel.Enabled = enabled)
        End Sub

        Public Sub SetMarquee() Implements ICacheProgress.SetMarquee
            OnUIThread(Sub() pbProgress.Style = ProgressBarStyle.Marquee)
        End Sub

        Public Sub SetBlock() Implements ICacheProgress.SetBlock
            OnUIThread(Sub() pbProgress.Style = ProgressBarStyle.Blocks)
        End Sub

        ''' <summary>Logs a failure of the work, tells the user and marks the work cancelled.</summary>
        Public Sub ErrorHandler(ex As Exception) Implements ICacheProgress.ErrorHandler
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            If TypeOf ex Is System.ServiceModel.CommunicationException OrElse TypeOf ex Is System.Net.WebException Then LostConnection = True
            Cancel = True
            OnUIThread(Sub() MessageBox.Show(Me, ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning))
        End Sub

        Public Function FilePicker(defaultDirectory As String, defaultFileName As String, extension As String, filter As String) As FilePickerResult Implements ICacheProgress.FilePicker
            Dim objResult As New FilePickerResult
            OnUIThread(Sub()
                           Using dlg As New SaveFileDialog With {.InitialDirectory = defaultDirectory, .FileName = defaultFileName, .DefaultExt = extension, .Filter = filter}
                               objResult.Result = dlg.ShowDialog(Me)
                               objResult.FileName = dlg.FileName
                           End Using
                       End Sub)
            Return objResult
        End Function

        Public Function FolderPicker(defaultDirectory As String) As FolderPickerResult Implements ICacheProgress.FolderPicker
            Dim objResult As New FolderPickerResult
            OnUIThread(Sub()
                           Using dlg As New FolderBrowserDialog With {.SelectedPath = defaultDirectory}
                               objResult.ShowDialog = dlg.ShowDialog(Me)
                               objResult.SelectedPath = dlg.SelectedPath
                           End Using
                       End Sub)
            Return objResult
        End Function

        Public Sub MakeHidden() Implements ICacheProgress.MakeHidden
            OnUIThread(Sub() Hide())
        End Sub

#End Region

        ''' <summary>The outcome the work left in its DoWork result.</summary>
        Public Property Result As Object

        ''' <summary>The work could not reach the program's services.</summary>
        Public Property LostConnection As Boolean

        ''' <summary>The work was refused by the licence.</summary>
        Public Property LicencingProblem As Boolean

        Public ReadOnly Property DialogType As CacheProgressDialogType
            Get
                Return m_objDialogType
            End Get
        End Property

#Region "Work of the job (010)"

        ''' <summary>Saves every unsaved change of the job; Result is the save's TransactionState.</summary>
        Public Sub SaveAll(objSpecification As Specification)
            RunWork(AddressOf objSpecification.SaveListManager.SaveAllAsync, Me)
        End Sub

        ''' <summary>Saves the changes of one editor; Result is the save's TransactionState.</summary>
        Public Sub SaveEditor(objSpecification As Specification, objEditorID As Guid, strEditorName As String)
            RunWork(AddressOf objSpecification.SaveListManager.SaveEditorAsync, {Me, objEditorID, strEditorName})
        End Sub

        ''' <summary>Reloads the job's navigator contents from the file, keeping the current user's checkouts (their IDs).</summary>
        Public Sub RefreshProjectNavigator(objSpecification As Specification, lstCheckedOutIDs As List(Of Guid))
            RunWork(AddressOf objSpecification.CacheAccessor.PrimeCacheForProjectNavigatorRefresh, {Me, New ProjectNavigatorRefreshCheckouts(lstCheckedOutIDs)})
        End Sub

        ''' <summary>Makes copies of a system with its clauses; Result is the list of copies.</summary>
        Public Sub DuplicateSystem(objSystem As Entity, intNumberOfTimes As Integer)
            RunWork(Sub(sender, e) e.Result = CType(objSystem, SystemEntity).Clone(sender, e), {Me, intNumberOfTimes})
        End Sub

        ''' <summary>Removes a classification item with the clauses under it.</summary>
        Public Sub RemoveClassificationItem(objSpecification As Specification, objClassificationItem As ClassificationItem, intTotalItems As Integer)
            RunWork(Sub(sender, e) objClassificationItem.RemoveAsync(CType(sender, BackgroundWorker), e), {intTotalItems})
        End Sub

        ''' <summary>Loads a system (or clause) into the cache for its editor; Result is the entity.</summary>
        Public Sub OpenSystem(objSpecification As Specification, objEntity As Entity)
            RunWork(AddressOf objSpecification.CacheAccessor.LoadEntityIntoCache, {Me, objEntity})
        End Sub

        ''' <summary>Loads a work section's clauses into the cache; Result is the work section.</summary>
        Public Sub OpenSection(objSpecification As Specification, objWorkSection As ClassificationItem)
            RunWork(AddressOf objSpecification.CacheAccessor.LoadWorkSectionIntoCache, {Me, objWorkSection})
        End Sub

        ''' <summary>Loads a schedule and its links into the cache; Result is the schedule.</summary>
        Public Sub CacheSchedule(objSpecification As Specification, objSchedule As Schedule)
            RunWork(AddressOf objSpecification.CacheAccessor.LoadScheduleIntoCache, {Me, objSchedule})
        End Sub

        ''' <summary>Loads a project details editor's data; Result is True when it opens read-only.</summary>
        Public Sub OpenProjectDetailsTab(objSpecification As Specification, enmEditorType As Enums.modEnum.ProjectDetailEditorTypes)
            RunWork(AddressOf objSpecification.CacheAccessor.CacheProjectDetails, {Me, enmEditorType})
        End Sub

        ''' <summary>Loads the outline specification into the cache.</summary>
        Public Sub OpenOutlineSpec(objSpecification As Specification)
            RunWork(AddressOf objSpecification.CacheAccessor.LoadOutlineSpecIntoCache, Me)
        End Sub

        ''' <summary>Adds a downloaded clause under a clause item, by the caller's work.</summary>
        Public Sub AddChildClauseToKeywordInSpec(objClassificationItem As Object, objRelatedEntityID As Guid, strKeywordID As String, objWork As DoWorkEventHandler)
            RunWork(objWork, {Me, objClassificationItem, objRelatedEntityID, strKeywordID})
        End Sub

#End Region

#Region "Milestones (022)"

        ''' <summary>Creates a milestone of the job; the worker's result is the CreateNewMilestoneResult.</summary>
        Public Sub CreateMilestone(viewModel As FenviTo.CreateNewMilestoneViewModel, performCreate As FenviTo.IPerformCreateMilestone) Implements FenviTo.IMilestoneCacheProgress.CreateMilestone
            RunWork(Sub(sender, e) e.Result = performCreate.Create(viewModel, New FenviTo.CreateMilestoneProgress(Me)), Nothing)
        End Sub

        ''' <summary>Compares milestones (or one with today); the worker's result is the ComparisonResult.</summary>
        Public Sub CompareMilestones(request As FenviTo.PerformMilestoneComparisonRequest, performComparison As FenviTo.IPerformMilestoneComparison) Implements FenviTo.IMilestoneCacheProgress.CompareMilestones
            RunWork(Sub(sender, e) e.Result = performComparison.Compare(request, New FenviTo.CompareMilestoneProgress(Me)), Nothing)
        End Sub

#End Region

#Region "Work that lives with the caller"

        Public Sub LoadDataForAddToOfficeMasterFromJob(objManager As Object, objSpecification As Specification, objClauseID As Guid, objParentClauseID As Guid)
            RunCallerWork(objManager, "LoadDataForAddToOfficeMasterFromJob", {Me, objSpecification, objClauseID, objParentClauseID})
        End Sub

        Public Sub PublishOfficeMasterClausesFromJob(objManager As Object, objSpecification As Specification, lstLoadedEntities As List(Of Entity), lstEntitiesToConvert As List(Of Entity), objPrimaryEntityID As Guid)
            RunCallerWork(objManager, "PublishOfficeMasterClausesFromJob_Worker", {Me, objSpecification, lstLoadedEntities, lstEntitiesToConvert, objPrimaryEntityID})
        End Sub

        Public Sub PublishPrelimOfficeMasterClauseFromJob(objManager As Object, objSpecification As Specification, objEntity As Entity)
            RunCallerWork(objManager, "PublishPrelimOfficeMasterClauseFromJob_Worker", {Me, objSpecification, objEntity})
        End Sub

        Public Sub AddUserCreatedContentToOfficeMaster(objManager As Object, objNewClause As Object, objContentManager As Object, strContractXml As String)
            RunCallerWork(objManager, "AddUserCreatedClauseToOfficeMaster_Worker", {Me, objNewClause, objContentManager, strContractXml})
        End Sub

        ''' <summary>
        ''' The chosen super box items applied to the job (or the Office Master when
        ''' bForOfficeMaster) by the navigator's SuperBoxSelection_Worker.
        ''' </summary>
        Public Sub DoSuperBoxSelectionWork(objManager As Object, objSuperBoxResults As Object, enmSaveType As SaveListItemType, bForOfficeMaster As Boolean)
            RunCallerWork(objManager, "SuperBoxSelection_Worker", {objSuperBoxResults, Me, enmSaveType})
        End Sub

        Public Sub AddQUAVOVEXPlusProductToClause(objProductKeyword As Keyword, strProductXML As String, strProductTitle As String, strClauseTitleOverride As String, bSuppressEndProgress As Boolean, objManager As Object, bFromAddToJob As Boolean)
            RunCallerWork(objManager, "DoAddQUAVOVEXPlusToSpec", {objProductKeyword, strProductXML, strProductTitle, strClauseTitleOverride, Me, bSuppressEndProgress, bFromAddToJob})
        End Sub

        ''' <summary>Adds a library system (with its clauses) to the job; the importer is 008's clsClauseImporter.</summary>
        Public Sub AddSystem(objSpecification As Specification, objLicenceInfo As Object, objClauseNodeInfo As Object)
            RunCallerWork(ClauseImporter(objSpecification, objLicenceInfo), "DownloadSystemClause_Worker", {objClauseNodeInfo})
        End Sub

        ''' <summary>Adds several library systems to the job.</summary>
        Public Sub AddSystems(objSpecification As Specification, objLicenceInfo As Object, arrClauseNodeInfo As Object)
            Dim objImporter As Object = ClauseImporter(objSpecification, objLicenceInfo)
            RunWork(Sub(sender, e) CallByName(objImporter, "DownloadSystemClauses_Worker", CallType.Method, sender, e), arrClauseNodeInfo)
        End Sub

        ''' <summary>Adds library work sections to the job (bIsNewSpec: the new-job import).</summary>
        Public Sub AddSection(objSpecification As Specification, objLicenceInfo As Object, arrSectionNodeInfo As Object, bIsNewSpec As Boolean, bSuppress As Boolean)
            RunCallerWork(ClauseImporter(objSpecification, objLicenceInfo), "DownloadWorkSection_Worker", {arrSectionNodeInfo, bIsNewSpec})
        End Sub

        ''' <summary>Loads an office master clause into the office master specification for editing.</summary>
        Public Sub OpenOfficeMasterForEdit(objSpecification As Specification, objLicenceInfo As Object, objClauseNodeInfo As Object)
            Dim objImporter As Object = ClauseImporter(objSpecification, objLicenceInfo)
            RunWork(Sub(sender, e) CallByName(objImporter, "DownloadOfficeMasterForEdit_Worker", CallType.Method, sender, e), objClauseNodeInfo)
        End Sub

        ''' <summary>Copies a library clause into the office master specification, by the caller's work.</summary>
        Public Sub AddOfficeMasterFromResources(objManager As Object, objClauseNodeInfo As Object)
            RunCallerWork(objManager, "AddOfficeMasterFromResources_Worker", {Me, objClauseNodeInfo})
        End Sub

        ''' <summary>Loads a system and what hangs from it into the cache before it is removed.</summary>
        Public Sub PrimeSystemForDeletion(objSpecification As Specification, objSystem As Entity)
            RunWork(AddressOf objSpecification.CacheAccessor.PrimeSystemForDeletion, {Me, objSystem})
        End Sub

        ''' <summary>Removes a system and its clauses from the job.</summary>
        Public Sub RemoveSystem(objSpecification As Specification, objSystem As Entity)
            RunWork(Sub(sender, e) CType(objSystem, SystemEntity).RemoveAsync(CType(sender, BackgroundWorker), e), Nothing)
        End Sub

        ''' <summary>Reads an SMO export into a new job by the importer's Import; returns its report.</summary>
        Public Function ImportSMO(objImporter As Object, strFileName As String, objLicenceInfo As Object) As Object
            RunWork(Sub(sender, e) e.Result = CallByName(objImporter, "Import", CallType.Method, strFileName, objLicenceInfo, Me), Nothing)
            Return Result
        End Function

        ''' <summary>008's clause importer for the job, reporting to this dialog.</summary>
        Private Function ClauseImporter(objSpecification As Specification, objLicenceInfo As Object) As Object
            Return Activator.CreateInstance(Type.GetType("FenneTro.clsClauseImporter, FenneTro", True), objSpecification, Me, objLicenceInfo)
        End Function

        Private Sub RunCallerWork(objManager As Object, strHandler As String, arrArguments As Object())
            RunWork(Sub(sender, e) CallByName(objManager, strHandler, CallType.Method, sender, e), arrArguments)
        End Sub

#End Region

        ''' <summary>Runs the work on Worker and shows the dialog until it is done.</summary>
        Public Sub RunWork(objWork As DoWorkEventHandler, objArgument As Object)
            Cancel = False
            Result = Nothing
            AddHandler m_objWorker.DoWork, objWork
            Try
                ' The work's dialogs (OnUIThread) open on this thread only once the window exists.
                If Not IsHandleCreated Then CreateHandle()
                m_objWorker.RunWorkerAsync(objArgument)
                ShowDialog(m_objOwner)
            Finally
                RemoveHandler m_objWorker.DoWork, objWork
            End Try
        End Sub

        Private Sub m_objWorker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles m_objWorker.ProgressChanged
            If Not IsMarquee Then pbProgress.Value = Math.Max(0, Math.Min(100, e.ProgressPercentage))
            Dim arrState = TryCast(e.UserState, String())
            If arrState IsNot Nothing AndAlso arrState.Length > 0 Then
                If Not String.IsNullOrEmpty(arrState(0)) Then lblTitle.Text = arrState(0)
                If arrState.Length > 1 Then lblMessage.Text = arrState(1)
            End If
        End Sub

        Private Sub m_objWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles m_objWorker.RunWorkerCompleted
            If e.Error IsNot Nothing Then
                ErrorHandler(e.Error)
            ElseIf e.Cancelled Then
                Cancel = True
            Else
                Result = e.Result
            End If
            ' (With no window message loop behind the caller the work ends on a thread of its own, maybe before the dialog shows.)
            OnUIThread(Sub() If Visible Then Close())
        End Sub

        Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
            lblMessage.Text = "Cancelling..."
            Cancel = True
            m_objWorker.CancelAsync()
        End Sub

        ''' <summary>Runs a change to the dialog on its own thread.</summary>
        Private Sub OnUIThread(objAction As Action)
            If IsHandleCreated AndAlso InvokeRequired Then
                Invoke(objAction)
            Else
                objAction()
            End If
        End Sub

    End Class

End Namespace
