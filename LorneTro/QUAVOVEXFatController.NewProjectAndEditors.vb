Imports DevComponents.DotNetBar
Imports System.Windows.Forms
Imports QUAVOVEXSpecificationUtil
Imports DorvaBex
Imports DorvaBex.Factories
Imports ElteNex
Imports System
Imports System.ComponentModel
Imports System.Configuration
Imports NorleZo
Imports QuataLix
Imports PriraVio

Partial Public Class QUAVOVEXFatController
    Implements IDisposable
    Implements INBSUIManager

#Region " Class Scoped Variables "
    '******************************************************************************
    ' ### Class Scoped Variables
    '
    '******************************************************************************
    ' Commands

    '******************************************************************************
    ' CreateNewProjectWithWizard
    '
    '******************************************************************************
    ''' <summary>
    ''' This method deals with the creation of a new job via wizard
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub CreateNewProjectWithWizard(ByVal sender As Object, ByVal e As System.EventArgs)
        'start wait cursor
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Both flags are filled in by the wizard and by the selected options, and are read
        ' after the Try block's early exits have been passed.
        Dim blnWasExisting As Boolean
        Dim blnNeedsOOMUpdate As Boolean
        Try
            'close start button 
            m_objOwner.Office2007StartButton1.ClosePopup()

            'check for an open document and split flow depending
            If Not m_objSpec Is Nothing Then
                ' If the open job refuses to close, creation is abandoned and the current job
                ' stays open.
                If CloseDocument(False, False) Then
                    m_objSpec = Nothing
                Else
                    Exit Sub
                End If
            End If

            'set initial file locations
            Dim strFileLocation As String = String.Empty
            Dim strTemporaryFileLocation As String = String.Empty
            blnNeedsOOMUpdate = False

            ' Returns Nothing when the wizard is cancelled. Otherwise the target path is
            ' settled, and any existing file at that path has already been moved to
            ' strTemporaryFileLocation.
            Dim objFrmNew As frmNew = DisplayJobWizard(blnWasExisting, strFileLocation, strTemporaryFileLocation)

            'Check for reject of job wizard
            If objFrmNew Is Nothing Then
                ' An earlier attempt in the wizard may have suppressed polling, so it is
                ' released here.
                If Not m_objValidateManager Is Nothing Then m_objValidateManager.SuppressPolling = False
                Exit Sub
            End If

            ' Index 1 of cbWorkToExisting is the only choice that asks the creator for the OOM
            ' update.
            If objFrmNew.cbWorkToExisting.SelectedIndex = 1 Then blnNeedsOOMUpdate = True

            'Manage contract clause download
            Dim wrkWorkSectionsToDownload = GetContractClausesFileCreation(objFrmNew, blnWasExisting, strTemporaryFileLocation)

            'Check for reject of Insert Contract Clauses dialog on previous step in wizard
            If wrkWorkSectionsToDownload Is Nothing Then
                ' Nothing means the clause dialog was cancelled. The wizard left polling
                ' suppressed, so it must be released here as well as closing.
                CloseAndUnlockSpecification()
                Exit Sub
            End If

            'set wait cursor
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            'call creator manager
            m_objSpec = m_objSpecMan.CreateNewSpecificationFile(strFileLocation, objFrmNew.JobRef, objFrmNew.JobTitle, CType(objFrmNew.cbCurrentStage.SelectedIndex + 1, DorvaBex.Specification.enumStages), blnNeedsOOMUpdate)

            'Set contract details on spec if selected
            If objFrmNew.cbAddContract.SelectedIndex > 1 Then
                ' Indexes 0 and 1 of cbAddContract are the fixed entries and name no contract.
                ' Every later item is a SuggestedContractItemTag.
                Dim strContractCode As String = CType(objFrmNew.cbAddContract.Items(objFrmNew.cbAddContract.SelectedIndex), FenneTro.SuggestedContractItemTag).Code
                SetSpecificationContract(strContractCode)
            End If

            QuadaTix.StatLogger.Log("Job", "CreateNewProject", $"{objFrmNew.JobRef} - {objFrmNew.JobTitle}", False)
            JalriVik.Insights.Client.Telemetry.AddEvent("New Job via Wizard", Nothing, Nothing)

            'open spec
            OpenSpecification(m_objSpec)

            ' Set the wait cursor
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            'Load work sections if required
            LoadWorkSectionsIntoSpec(wrkWorkSectionsToDownload, blnWasExisting, strTemporaryFileLocation)

            ' Resume polling
            m_objValidateManager.SuppressPolling = False

            ' The rollback inside LoadWorkSectionsIntoSpec closes the document, so the
            ' validator is only attached while a specification is still held.
            If Not m_objSpec Is Nothing Then
                m_objValidateManager.OpenSpecification(m_objSpec)
            End If

        Catch ex As DorvaBex.DorvaBexException
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)

            ' Data-layer exceptions wrap the underlying cause, so the inner message is shown
            ' when there is one.
            If Not ex.InnerException Is Nothing Then
                MessageBox.Show(ex.InnerException.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As System.Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)

            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        ' Polling suppressed by the wizard is released on every path that reaches here
        If Not m_objValidateManager Is Nothing Then m_objValidateManager.SuppressPolling = False

        ' Reset the cursor to default
        System.Windows.Forms.Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Pairs with the wizard, which set SuppressPolling to True. Closing alone would leave
    ''' validation polling switched off.
    ''' </summary>
    Private Sub CloseAndUnlockSpecification()

        'Close the Job
        CloseCommand.Execute()

        'Unlock spec
        m_objValidateManager.SuppressPolling = False

        'Reset cursor
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Shows the same dialog again until the user cancels or a usable target path is found. The
    ''' three ByRef values are only meaningful when a form is returned. Example: JobRef " A1 "
    ''' and title "Office " in folder C:\Jobs give C:\Jobs\A1 Office.spex.
    ''' </summary>
    Private Function DisplayJobWizard(ByRef wasExisting As Boolean, ByRef specFileLocation As String, ByRef temporaryFileLocation As String) As frmNew
        Dim objFrmNew = New frmNew(Me.m_objLicenceInfo)
        Dim isDone As Boolean = False
        While Not isDone
            Dim dlgResult As DialogResult = objFrmNew.ShowDialog(m_objOwner)

            Select Case dlgResult
                Case DialogResult.OK
                    ' set await cursor
                    Cursor.Current = Cursors.WaitCursor

                    'set variables from dialog selections
                    Dim strJobTitle As String = objFrmNew.JobTitle
                    Dim strJobRef As String = objFrmNew.JobRef
                    Dim strBaseFolder As String = objFrmNew.FolderLocation

                    Try
                        'assemble job reference and title
                        Dim strJobRefTitle As String = String.Format("{0} {1}.spex", strJobRef.Trim, strJobTitle.Trim)
                        Dim strSanitisedJobRefTitle As String = strJobRefTitle.ToString
                        Dim strFileLocation As String = IO.Path.Combine(strBaseFolder, strSanitisedJobRefTitle.Trim)
                        specFileLocation = strFileLocation

                        'suppress validate polling
                        If Not m_objValidateManager Is Nothing Then
                            ' Polling is stopped before any job is closed or any file is
                            ' moved. It stays suppressed until the caller resets it.
                            m_objValidateManager.AbortPollingTimer(True, False)
                            m_objValidateManager.SuppressPolling = True
                        End If

                        'Close any open specification
                        If Not m_objSpec Is Nothing Then
                            ' Set before CloseCommand so that closing does not write empty
                            ' values back.
                            m_objSpec.SuppressEmptyValueUpdate = True
                            CloseCommand.Execute()
                            m_objSpec = Nothing
                        End If

                        ' GetTempPath ends with a separator, so plain concatenation gives a
                        ' valid path, e.g. the temp folder plus spec_<guid>.spex.
                        temporaryFileLocation = $"{IO.Path.GetTempPath()}spec_{Guid.NewGuid()}.spex"

                        If Not IO.File.Exists(strFileLocation) Then
                            wasExisting = False

                            'Close the dialog by exiting the loop
                            isDone = True
                        Else
                            wasExisting = True

                            ' An existing job file is moved aside so the new file can take its
                            ' name. The returned path replaces the proposed one because
                            ' TryMoveSpecFile may pick another name.
                            temporaryFileLocation = TryMoveSpecFile(strFileLocation, temporaryFileLocation)

                            ' An empty result means the move failed and the file-in-use dialog
                            ' was shown. The loop then redisplays the wizard.
                            If temporaryFileLocation IsNot String.Empty Then
                                'Close the dialog by exiting the loop
                                isDone = True
                            End If
                        End If
                    Catch ex As Exception
                        ' Any failure here is logged and shown to the user, and the wizard is
                        ' shown again. It never ends the loop.
                        QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                        MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try

                ' Any result other than OK ends the wizard with no job.
                Case Else
                    Return Nothing
            End Select
        End While

        Return objFrmNew
    End Function

    ''' <summary>
    ''' Returns the sections to load once the new job is open. It returns Nothing only when the
    ''' contract clause dialog is cancelled, which the caller treats as an abort.
    ''' </summary>
    Private Function GetContractClausesFileCreation(objFrmNew As frmNew, wasExisting As Boolean, temporaryFileLocation As String) As List(Of FenneTro.QUAVOVEXNavigatorNodeTag)
        Dim wrkWorkSectionsToDownload As New List(Of FenneTro.QUAVOVEXNavigatorNodeTag)

        'Manage contract clause download
        Dim arrAutomaticallyIncludedSections As FenneTro.QUAVOVEXNavigatorNodeTag() = objFrmNew.AutomaticallyIncludedSections
        ' Automatically included sections are always part of the list.
        ' AutomaticallyIncludedSections must not be Nothing.
        If arrAutomaticallyIncludedSections.Length > 0 Then wrkWorkSectionsToDownload.AddRange(arrAutomaticallyIncludedSections)

        If objFrmNew.cbAddContract.SelectedIndex > 0 Then
            If objFrmNew.cbAddContract.SelectedIndex = 1 Then
                ' Index 1 returns only the automatic sections, which the caller loads once
                ' the new job is open.

                ' Reset the cursor to default
                System.Windows.Forms.Cursor.Current = Cursors.Default
                Return wrkWorkSectionsToDownload
            End If

            ' Higher indexes let the user pick clauses for the chosen contract, appended to
            ' the automatic ones.
            wrkWorkSectionsToDownload = GetContractSpecificClausesForCreation(objFrmNew, wrkWorkSectionsToDownload)

        End If

        Return wrkWorkSectionsToDownload
    End Function

    ''' <summary>
    ''' Adds the chosen clauses to the list passed in and returns that same list. Cancel returns
    ''' Nothing. OK with no sections, or any other result, returns the list unchanged.
    ''' </summary>
    Private Function GetContractSpecificClausesForCreation(objFrmNew As frmNew, colWorkSectionsToDownload As List(Of FenneTro.QUAVOVEXNavigatorNodeTag)) As List(Of FenneTro.QUAVOVEXNavigatorNodeTag)
        'Open frmSelect contract passing in the selected contract to return to user in UI
        Dim objSelectContract As New FenneTro.frmSelectContract(FenneTro.frmSelectContract.SelectContractDialogType.SelectClause, m_objLicenceInfo)
        Dim strContractCode As String = CType(objFrmNew.cbAddContract.Items(objFrmNew.cbAddContract.SelectedIndex), FenneTro.SuggestedContractItemTag).Code
        ' Preselects the contract already chosen in the wizard.
        objSelectContract.SetSelectedContract(strContractCode)
        Dim dlgResult As DialogResult = objSelectContract.ShowDialog(m_objOwner)
        If dlgResult = DialogResult.OK AndAlso objSelectContract.WorkSections.Count > 0 Then
            If objSelectContract.WorkSections.Count > 0 Then
                colWorkSectionsToDownload.AddRange(objSelectContract.WorkSections)
            End If
        ElseIf dlgResult = DialogResult.Cancel Then
            Return Nothing
        End If

        Return colWorkSectionsToDownload
    End Function

    Private Sub SetSpecificationContract(contractCode As String)
        Try
            ' Contract details come from the SuggestedValues web service endpoint named in
            ' settings.
            Dim selectedContract As ElteNex.QUAVOVEXOnlineService.SuggestedContract
            Using client As New ElteNex.QUAVOVEXOnlineService.SuggestedValuesClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedValues)
                selectedContract = client.ReturnSuggestedContractForCode(contractCode)
            End Using

            If Not selectedContract Is Nothing Then
                SetContractDetailsFromObject(selectedContract)
            End If

        Catch ex As Exception
            ' A failed lookup is only logged, and the job is created without contract details.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Will attempt to download and save work sections into the current specification file open within the application
    ''' </summary>
    ''' <param name="colWorkSectionsToDownload">The list of work sections to handle</param>
    ''' <param name="wasExisting">Boolean identifying whether the specification was an existing one or not</param>
    ''' <param name="temporaryFileLocation"> The temporary location of the specification for saving</param>
    ''' <remarks></remarks>
    Private Sub LoadWorkSectionsIntoSpec(colWorkSectionsToDownload As List(Of FenneTro.QUAVOVEXNavigatorNodeTag), wasExisting As Boolean, temporaryFileLocation As String)

        'Handle rollback if required
        If colWorkSectionsToDownload Is Nothing Then
            ' Nothing signals an aborted clause selection, so the new file is undone.
            RollbackCreationProcess(wasExisting, temporaryFileLocation)
            Exit Sub
        End If

        ' An empty list does nothing, and the moved-aside original stays at the temporary
        ' location.
        If colWorkSectionsToDownload.Count > 0 Then

            Dim blnSuccess As Boolean = Me.m_objProjectNavigatorManager_DownloadWorkSection(colWorkSectionsToDownload.ToArray(), True)
            If blnSuccess Then
                ' The new job now replaces the moved-aside original, so the backup copy is
                ' discarded.
                If wasExisting Then DeleteSpecificationFile(temporaryFileLocation)
            Else
                ' A failed download undoes the creation and puts the original file back.
                RollbackCreationProcess(wasExisting, temporaryFileLocation)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Moves a job file and returns the path actually used. It returns an empty string when the
    ''' source is missing or the move throws, and a throw also shows the file-in-use dialog.
    ''' </summary>
    Private Function TryMoveSpecFile(sourceFileAddress As String, targetFileAddress As String) As String
        Try
            'Save old spec file and rename
            If IO.File.Exists(sourceFileAddress) Then
                'Check if Target exists and change target accordingly
                If IO.File.Exists(targetFileAddress) Then
                    'Target exists
                    Dim components() As String = targetFileAddress.Split("."c)

                    ' An occupied target is replaced by a fresh temp name, so the result may
                    ' differ from the target asked for. This applies to restore paths too.
                    targetFileAddress = $"{IO.Path.GetTempPath()}spec_{Guid.NewGuid()}.spex"
                End If

                ' The paired binary name is built with GetBinaryName. It is moved only if it
                ' exists.
                Dim sourceBinaryName As String = GetBinaryName(sourceFileAddress)
                Dim targetBinaryName As String = GetBinaryName(targetFileAddress)
                Dim tryAttemptCount As Integer = 0
                Dim fileReadOnlySet As Boolean = False

                If IO.File.Exists(sourceFileAddress) Then
                    Dim strBakFile As IO.FileInfo = New IO.FileInfo(sourceFileAddress)

                    If strBakFile.Exists Then strBakFile.MoveTo(targetFileAddress)
                    strBakFile = Nothing

                    Dim strBakBinary As IO.FileInfo = New IO.FileInfo(sourceBinaryName)

                    If strBakBinary.Exists Then strBakBinary.MoveTo(targetBinaryName)
                    strBakBinary = Nothing

                End If

                Return targetFileAddress

            End If

        Catch ex As Exception
            DisplayFileUseError(sourceFileAddress)
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Manages rollbacks to system state prior to creation of the work file for New Spec file and New Spec from Contract.
    ''' </summary>
    ''' <param name="wasFileExisting"></param>
    ''' <param name="tempFilePath"></param>
    ''' <remarks></remarks>
    Private Sub RollbackCreationProcess(wasFileExisting As Boolean, tempFilePath As String)
        'Close the document without saving
        Dim strNewFilePath As String = m_objSpec.URL

        ' Quick jobs are closed with the first flag set to True.
        If m_objSpec.IsQuickJob Then
            CloseDocument(True, False)
        Else
            CloseDocument(False, False)
        End If

        If wasFileExisting Then
            If DeleteSpecificationFile(strNewFilePath) Then
                ' The original returns to its old path only after the new file is gone,
                ' otherwise the move would find the target occupied.
                TryMoveSpecFile(tempFilePath, strNewFilePath)
            Else
                RestoreSpecFile(strNewFilePath, tempFilePath)
            End If
        Else
            DeleteSpecificationFile(strNewFilePath)
        End If
    End Sub

    ''' <summary>
    ''' This function checks the status of the clause.  
    ''' 
    ''' It will verify:
    ''' 1. If it has been deleted - if deleted then the clause will be present in the ClausesToRefresh
    ''' 2. If it has been modified - if modified then the modifiedByDate will be more recent than the clauses modifiedbydate
    ''' 
    ''' If clause is excluded then display messagebox asking to refresh navigator
    ''' If clause is assigned a status of refresh required
    ''' </summary>
    ''' <param name="classificationItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckClassificationItemStatus(classificationItem As ClassificationItem, action As Enums.modEnum.PostRemoveAction) As Boolean
        Dim enuDialogResult As Enums.modEnum.QUAVOVEXDialogResult

        If classificationItem IsNot Nothing Then
            'return list of entities for the classificationitem
            Dim lstEntities As List(Of Entity) = classificationItem.ParentSpec.GetEntitiesByClassificationItemNotation(classificationItem.Notation).ToList
            Dim blnRefreshRequired As Boolean = classificationItem.ParentSpec.ClausesToRefresh.Contains(classificationItem.ClassificationItemID)

            If classificationItem.RefreshExcludedFlag OrElse blnRefreshRequired Then
                ' The oldest excluded entity for the notation is shown to the user. It is
                ' Nothing when no entity is excluded.
                Dim objRefreshFromEntity As Entity = lstEntities.Where(Function(p) p.IsExcluded = True).OrderBy(Function(f) f.LastModifiedDate).FirstOrDefault

                If action = Enums.modEnum.PostRemoveAction.RenumberList Then
                    ' RenumberList uses its own dialog, and a Yes there is the only case where
                    ' a refresh lets the caller continue.
                    enuDialogResult = QUAVOVEXGenericMessageBox.ShowClausesHaveBeenRemoved(action)
                Else
                    enuDialogResult = QUAVOVEXGenericMessageBox.ShowNavigatorRefreshRequired(objRefreshFromEntity, action, $"{classificationItem.FormatedNotation} {classificationItem.Title}")
                End If

                If enuDialogResult = Enums.modEnum.QUAVOVEXDialogResult.Yes Then
                    ' Confirming clears the whole refresh list, not just this item, because
                    ' the navigator refresh covers them all.
                    Me.m_objProjectNavigatorManager_RefreshProjectNavigator()

                    'add calls to clear refresh list for specification
                    classificationItem.ParentSpec.ClausesToRefresh.Clear()

                    'Exit the refresh code
                    If action = Enums.modEnum.PostRemoveAction.RenumberList Then
                        Return True
                    End If
                Else
                    If Not blnRefreshRequired Then
                        ' Declining records the item once, so the prompt comes back on the
                        ' next check.
                        classificationItem.ParentSpec.ClausesToRefresh.Add(classificationItem.ClassificationItemID)
                    End If
                End If
                Return False
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' This function checks the status of the Schedule.  
    ''' 
    ''' It will verify:
    ''' 1. If it has been deleted - if deleted then the clause will be present in the ClausesToRefresh
    ''' 2. If it has been modified - if modified then the modifiedByDate will be more recent than the Schedule's modifiedbydate
    ''' 
    ''' If Schedule is excluded then display messagebox asking to refresh navigator
    ''' If Schedule is assigned a status of refresh required
    ''' </summary>
    ''' <param name="schedule"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckScheduleStatus(schedule As Schedule, action As Enums.modEnum.PostRemoveAction) As Boolean
        ' Returns False when the schedule is excluded, whatever the user answers. The answer
        ' only decides whether the navigator is refreshed now or the schedule is queued.
        Dim enuDialogResult As Enums.modEnum.QUAVOVEXDialogResult

        If schedule IsNot Nothing Then

            'Load schedule if accessed from derived spec
            If schedule.IsPersisted AndAlso schedule.IsExcluded = False Then
                ' Persisted, non-excluded schedules are loaded into the cache first so the
                ' lookup by ID below finds them.
                schedule.ParentSpec.CacheAccessor.LoadScheduleIntoCache(schedule)
            End If

            Dim blnRefreshRequired As Boolean = False
            ' The lookup must find the schedule. An excluded schedule must also have a
            ' ModifiedByDate, or .Value throws.
            Dim refreshSchedule As Schedule = schedule.ParentSpec.GetScheduleByID(schedule.ScheduleID)
            blnRefreshRequired = schedule.ParentSpec.ClausesToRefresh.Contains(schedule.ScheduleID)

            If refreshSchedule.IsExcluded Then
                'display refresh navigator message
                enuDialogResult = QUAVOVEXGenericMessageBox.ShowNavigatorRefreshRequired(refreshSchedule.Title, CStr(refreshSchedule.ModifiedByDate.Value), refreshSchedule.ModifiedByUserID, action)

                If enuDialogResult = Enums.modEnum.QUAVOVEXDialogResult.Yes Then
                    Me.m_objProjectNavigatorManager_RefreshProjectNavigator()

                    'add calls to clear refresh list for specification
                    schedule.ParentSpec.ClausesToRefresh.Clear()
                Else
                    If Not blnRefreshRequired Then
                        schedule.ParentSpec.ClausesToRefresh.Add(refreshSchedule.ScheduleID)
                    End If
                End If

                Return False

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' This function checks the status of the entity.  
    ''' 
    ''' This checks the status of an entity. It also checks if an entity has been scheduled.
    ''' If the entity has been scheduled a resync of the spec is required.  
    ''' 
    ''' It will verify:
    ''' 1. If it has been deleted - if deleted then the clause will be present in the ClausesToRefresh
    ''' 2. If it has been modified - if modified then the modifiedByDate will be more recent than the clauses modifiedbydate
    ''' 
    ''' If clause is excluded then display messagebox asking to refresh navigator
    ''' If clause is assigned a status of refresh required
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function CheckEntityStatus(entity As Entity, action As Enums.modEnum.PostRemoveAction) As Boolean

        ' Returns True when the caller may go on. A Nothing entity returns True.
        If entity IsNot Nothing Then
            'get parentspec
            Dim parentSpec As Specification = entity.ParentSpec

            'check if the editor is opened on the office master
            If parentSpec.IsOfficeMasterEditor = True Then
                ' The office master editor skips every refresh check.
                Return True
            End If

            'Check if refresh required due to modified date set
            'Moved entity to refer directly to parent spec for components and schedule
            Dim blnRefreshRequired As Boolean = parentSpec.ClausesToRefresh.Contains(entity.EntityID)

            ' A queued ID or an exclusion flag means the navigator is out of date. The caller
            ' is stopped whatever the answer.
            If blnRefreshRequired OrElse entity.RefreshExcludedFlag Then
                If QUAVOVEXGenericMessageBox.ShowNavigatorRefreshRequired(entity, action, Nothing) = Enums.modEnum.QUAVOVEXDialogResult.Yes Then
                    SharedController.m_objProjectNavigatorManager_RefreshProjectNavigator()

                    'Clear auto refresh
                    parentSpec.ClausesToRefresh.Clear()
                Else
                    If Not blnRefreshRequired Then
                        parentSpec.ClausesToRefresh.Add(entity.EntityID)
                    End If
                End If
                Return False

            Else
                Dim blnRefreshRequiredDueToSchedule As Boolean = False

                ' Links that were never loaded are primed from the cache. If links then
                ' appear, the clause was scheduled after the navigator was built.
                If entity.HasScheduleLinks = False Then
                    'Check if has schedule links. If not load links and reprocess        
                    parentSpec.CacheAccessor.PrimeScheduleLinksForEntity(entity.EntityID)

                    If entity.HasScheduleLinks = True Then
                        blnRefreshRequiredDueToSchedule = True
                    End If
                ElseIf parentSpec.ClausesToRefresh.Contains(entity.Schedule.ScheduleID) Then
                    blnRefreshRequiredDueToSchedule = True

                End If

                If blnRefreshRequiredDueToSchedule Then
                    ' Yes refreshes and lets the caller go on. No queues the schedule and
                    ' stops the caller.
                    If QUAVOVEXGenericMessageBox.ShowClauseHasBeenScheduled() = Enums.modEnum.QUAVOVEXDialogResult.Yes Then
                        SharedController.m_objProjectNavigatorManager_RefreshProjectNavigator()

                        'Clear auto refresh
                        parentSpec.ClausesToRefresh.Clear()
                    Else
                        If Not parentSpec.ClausesToRefresh.Contains(entity.Schedule.ScheduleID) Then
                            entity.ParentSpec.ClausesToRefresh.Add(entity.Schedule.ScheduleID)
                        End If
                        Return False
                    End If
                End If

            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Keeps the original next to a new file that could not be deleted. Example:
    ''' C:\Jobs\A1.spex restores to "A1 - Restored.spex", then "A1 - Restored (2).spex", "(3)"
    ''' and so on.
    ''' </summary>
    Private Sub RestoreSpecFile(fileLocation As String, tempFilePath As String)
        Dim fiSpecFile As New IO.FileInfo(fileLocation)

        'Book mark spec
        If fiSpecFile.Exists Then
            Dim strFileName As String = IO.Path.GetFileNameWithoutExtension(fiSpecFile.Name)
            Dim strModifiedFileName As String = $"{strFileName} - Restored"

            If Not IO.File.Exists($"{fiSpecFile.DirectoryName}\{strModifiedFileName}.spex") Then
                'Create restored spec    
                TryMoveSpecFile(tempFilePath, $"{fiSpecFile.DirectoryName}\{strModifiedFileName}.spex")
            Else
                'Check for multiple files for the job and increment 
                Dim strNewName As String = $"{fiSpecFile.DirectoryName}\{strModifiedFileName}"
                ' Numbering starts at 2 because the unnumbered name counts as the first copy.
                Dim intCounter As Integer = 2

                Dim strNewNamePlusCounterPlusExtension As String = String.Format(strNewName & " ({0}).spex", intCounter)

                While IO.File.Exists(String.Format(strNewName & " ({0}).spex", intCounter))
                    intCounter += 1
                    strNewNamePlusCounterPlusExtension = String.Format(strNewName & " ({0}).spex", intCounter)
                End While

                'Create restored spec    
                If Not IO.File.Exists(strNewNamePlusCounterPlusExtension) Then
                    TryMoveSpecFile(tempFilePath, strNewNamePlusCounterPlusExtension)
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Delete a file from the hard disk
    ''' </summary>
    ''' <param name="fileLocation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DeleteSpecificationFile(fileLocation As String) As Boolean
        ' Returns True when neither file remains, including when neither existed.
        Try
            If IO.File.Exists(fileLocation) Then
                IO.File.Delete(fileLocation)
            End If

            Dim strBinary As String = GetBinaryName(fileLocation)

            If IO.File.Exists(strBinary) Then
                IO.File.Delete(strBinary)
            End If
            Return True

        Catch ex As Exception
            Dim strExtension As String = IO.Path.GetExtension(fileLocation)
            ' Failures on ".tmp" paths are silent. Others show the file-in-use dialog, and all
            ' failures return False.
            If strExtension IsNot Nothing AndAlso Not strExtension.Contains(".tmp") Then DisplayFileUseError(fileLocation)
            Return False
        End Try
    End Function

    Private Sub DisplayFileUseError(fileLocation As String)
        Dim objFrmFileInUse As New frmFileInUse(fileLocation)

        ' Modal with no owner form.
        objFrmFileInUse.ShowDialog()
    End Sub

    ''' <summary>
    ''' The multi-user file beside the job: C:\Jobs\A1.spex gives C:\Jobs\A1.binary.
    ''' </summary>
    Private Function GetBinaryName(specPath As String) As String
        Dim specFileName As String = IO.Path.GetFileNameWithoutExtension(specPath)
        Dim strDirectory As String = IO.Path.GetDirectoryName(specPath)
        Return $"{strDirectory}\{specFileName}.binary"
    End Function

    ''' <summary>
    ''' The sender's CommandParameter must be text naming an enumStages member, otherwise only
    ''' the cursor changes. A specification must be open.
    ''' </summary>
    Private Sub SetDocumentStage(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim intStage As DorvaBex.Specification.enumStages

        Cursor.Current = Cursors.WaitCursor

        Dim objSource As DevComponents.DotNetBar.ICommandSource

        'get the current stage
        Dim intCurrentStage As DorvaBex.Specification.enumStages = m_objSpec.Stage

        'get the action name passed
        objSource = TryCast(sender, ICommandSource)

        If Not objSource Is Nothing Then
            If Not objSource.CommandParameter Is Nothing Then
                ' TryParse also accepts numeric text, so "2" selects the stage with value 2.
                If [Enum].TryParse(CType(objSource.CommandParameter, String), intStage) Then

                    Select Case intStage
                        Case Specification.enumStages.Performance
                            ' The menu check is set even when the stage does not change.
                            Me.PerformanceStageCommand.Checked = True
                        Case Specification.enumStages.Full
                            Me.FullStageCommand.Checked = True
                    End Select

                    ' Choosing the current stage does nothing more, so there is no save and no
                    ' event.
                    If Not intCurrentStage = intStage Then

                        QuadaTix.StatLogger.Log("Job", "Stage", [Enum].GetName(GetType(Specification.enumStages), intStage), False)

                        'Collect the items for the stage from the cache
                        Dim colStagedSavepoints As List(Of Entity) = (From p As Entity In m_objSpec.CacheAccessor.Read(Of Entity)() Where p.Stage = intStage).ToList
                        Dim colDatabaseKeywordSavepoints As List(Of Keyword)
                        Dim colStagedKeywordSavepoints As List(Of Keyword) = (From p As Keyword In m_objSpec.CacheAccessor.Read(Of Keyword)() Where p.Stage = intStage).ToList
                        Dim colDatabaseSavepoints As List(Of Entity)

                        'Check the database for items not backfilled to the cache
                        Using connExternal As IDbConnection = ConnectionFactory.GetIDBConnection(m_objSpec.URL)
                            'Retrieve savepoint entities for stage
                            connExternal.Open()

                            ' One connection is opened and shared by both repositories.
                            Using repClauses As EntityRepository = New EntityRepository(m_objSpec, connExternal)
                                ' The database query covers excluded=False entities without
                                ' keywords that the cache may not have yet.
                                colDatabaseSavepoints = repClauses.GetAll(Function(p As DorvaBex.Entity) p.Stage = intStage And p.HasKeywords = False And p.IsExcluded = False).ToList
                            End Using

                            'Retrieve keywords for the savepoint
                            Using repKeywords As New KeywordRepository(m_objSpec, connExternal)
                                colDatabaseKeywordSavepoints = repKeywords.GetAll(Function(p As DorvaBex.Keyword) p.Stage = intStage).ToList
                                connExternal.Close()
                            End Using
                        End Using

                        ' Cache items are taken first and database items are added by Union.
                        colDatabaseSavepoints = colStagedSavepoints.Union(colDatabaseSavepoints).ToList
                        colDatabaseKeywordSavepoints = colStagedKeywordSavepoints.Union(colDatabaseKeywordSavepoints).ToList

                        'set the document stage
                        m_objSpec.Stage = intStage
                        ' The stage is stored before the event so that handlers see the new
                        ' stage.
                        m_objSpec.Update(Nothing, DorvaBex.SaveListItemType.Update)

                        'fire stage changed document event
                        m_objSpec.RaiseStageChangedNotification(colDatabaseSavepoints, colDatabaseKeywordSavepoints, intStage)

                        'Display a notifaction for user to create a new revision upon promotion to Full stage
                        If intStage = Specification.enumStages.Full Then
                            ' Only a move to Full offers a new milestone.
                            If MessageBox.Show($"The job stage has been set to Full.{Environment.NewLine}{Environment.NewLine}Would you like to create a new milestone?", "New milestone?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                m_objRevisionsManager.CreateRevisionLabel()
                            End If
                        End If

                        'Update the validate action for the specification
                        'The ValidateUpdateAction function will take action based on the validate setting for the job and stage
                        'If the validate option requires a validation run then this will kick off when the flags are set to true
                        m_objSpec.UpdateValidateActionForCurrentStage()

                        'Save the specification
                        m_objSpec.SaveListManager.SaveStructure()

                        'Update AI on stage change
                        JalriVik.Insights.Client.Telemetry.AddEvent($"Set Job Stage to {[Enum].GetName(GetType(Specification.enumStages), intStage)}", Nothing, Nothing)
                    End If
                End If
            End If
        End If


        'wait cursor
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' This function shows the Scope Editor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowScopeEditor(ByVal sender As Object, ByVal e As System.EventArgs)
        'wait cursor
        Cursor.Current = Cursors.WaitCursor

        'benchmark open editor
        QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create("Editor.Open.Outline", "In FatController code - if this is the creation this has come via the button")

        'Display the Scope Editor in the Document Tab Manager
        m_objDocumentTabManager.DisplayScopeEditor(m_objSpec)
        ' The cursor is reset before the navigator refresh below.
        Cursor.Current = Cursors.Default

        'Set the command button checkstate
        If m_objSpec.GetSystemCount > 0 Then
            ' The scope command shows as checked only while the job has systems. Otherwise the
            ' navigator is refreshed.
            Me.EditScopeCommand.Checked = True
        Else
            Me.EditScopeCommand.Checked = False
            'Refresh the Navigator tree
            m_objProjectNavigatorManager.DoRefreshNavigator()
        End If

    End Sub

    ''' <summary>
    ''' A command sender's parameter must be a SystemEntity, or CType throws. A Nothing
    ''' parameter shows nothing and does not fall back to the navigator selection.
    ''' </summary>
    Public Sub ShowSystemEditor(ByVal sender As Object, ByVal e As System.EventArgs)

        'wait cursor
        Cursor.Current = Cursors.WaitCursor
        ' The form cursor is set too, and only the form cursor is reset at the end.
        OwningForm.Cursor = Cursors.WaitCursor

        Dim objSystem As SystemEntity

        'get the command object
        Dim objSource As DevComponents.DotNetBar.ICommandSource

        'get the action name passed
        objSource = TryCast(sender, DevComponents.DotNetBar.ICommandSource)

        If Not objSource Is Nothing Then
            'get the parameter passed, in this case the system
            objSystem = CType(objSource.CommandParameter, SystemEntity)
        Else
            objSystem = m_objProjectNavigatorManager.SelectedSystem
        End If

        If objSystem IsNot Nothing Then
            m_objDocumentTabManager.DisplaySystemEditor(objSystem)
        End If

        'wait cursor
        OwningForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Chooses the system the same way as ShowSystemEditor: the command parameter first, then
    ''' the navigator selection.
    ''' </summary>
    Public Sub ShowSystemVisualisation(ByVal sender As Object, ByVal e As System.EventArgs)

        QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create("Editor.Open.Visualise", "In FatController code - if this is the creation this has come via the button")

        'Start wait cursor
        Cursor.Current = Cursors.WaitCursor

        Dim objSystem As SystemEntity

        'get the command object
        Dim objSource As DevComponents.DotNetBar.ICommandSource

        'get the action name passed
        objSource = TryCast(sender, DevComponents.DotNetBar.ICommandSource)

        If Not objSource Is Nothing Then
            'get the parameter passed, in this case the system
            objSystem = CType(objSource.CommandParameter, SystemEntity)
        Else
            objSystem = m_objProjectNavigatorManager.SelectedSystem
        End If

        If objSystem IsNot Nothing Then
            m_objDocumentTabManager.DisplaySystemVisualisation(objSystem)
        End If

        'End wait cursor
        Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' A command sender's parameter must be a Schedule. Other senders use the navigator's
    ''' selected schedule.
    ''' </summary>
    Public Sub ShowScheduleEditor(ByVal sender As Object, ByVal e As System.EventArgs)

        'get wait cursor
        Cursor.Current = Cursors.WaitCursor

        Dim objSchedule As Schedule

        'get the command object
        Dim objSource As DevComponents.DotNetBar.ICommandSource

        'get the action name passed
        objSource = TryCast(sender, DevComponents.DotNetBar.ICommandSource)

        If Not objSource Is Nothing Then
            'get the parameter passed, in this case the schedule
            objSchedule = CType(objSource.CommandParameter, Schedule)
        Else
            objSchedule = m_objProjectNavigatorManager.SelectedSchedule
        End If

        If Not objSchedule Is Nothing Then
            m_objDocumentTabManager.DisplayScheduleEditor(objSchedule)
        End If

        'end wait cursor
        Cursor.Current = Cursors.Default


    End Sub


#End Region

End Class
