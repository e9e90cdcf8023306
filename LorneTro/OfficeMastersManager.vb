Imports DorvaBex
Imports DorvaBex.Mappers
Imports DorvaBex.Models
Imports NorleZo
Imports FenneTro
Imports SyvoNo
Imports DralaRel
Imports System.Threading
Imports ElteNex.QUAVOVEXOnlineService
Imports ElteNex
Imports ElteNex.UI.Deadstops
Imports JalriVik.Insights.Client


''' <summary>
''' Handles office master commands and notifications, and the service calls that save, publish,
''' link and check in office master clauses. The spec and the editor flag are Shared, so every
''' instance sees the same ones.
''' </summary>
Public Class OfficeMastersManager
    Implements INBSUIManager, IDisposable

    Private Const APPEARS_WITH_KEYWORD_AUTHORING_ENVIRONMENT_ID As String = "25574"
    ''' <summary>
    ''' Shared across all instances, so there is one office master spec per process. It is
    ''' replaced by InitialiseOfficeMasterSpecification and closed and deleted by Dispose.
    ''' </summary>
    Private Shared OfficeMasterSpecification As Specification
    ''' <summary>
    ''' This is a flag rather than a count, so one DecrementEditors call clears it however many
    ''' IncrementEditors calls came before.
    ''' </summary>
    Private Shared isEditorOpen As Boolean

    Private m_objOwningForm As frmMain
    Private m_objLicenceInfo As LicenceInfo
    ' used for checking if adding to the OM should pop up a warning for duplicates
    Private m_lstAppearsWithIgnoreGuid As List(Of Guid)
    Private m_officeMasterIdsToSave As List(Of Guid)

    Private m_BoolIsInDuplicate As Boolean = False
    Private m_boolCurrentlyPublishing As Boolean
    Public Shared ReadOnly Property GetOfficeSpec() As Specification
        Get
            Return OfficeMasterSpecification
        End Get
    End Property
    Friend Property OfficeMasterBeingCreatedIsBasedOnOfficeMaster As Boolean
    Public Property DownloadingOMforEdit As Boolean ' aka periodic refresh while editing

    ' We should only need to know the office master Guid to identify it - pulling down an office master
    ' in the way done via this method shouldn't give us the description or title
    Public Event DisplayOfficeMasterEditor(ByVal objEntity As Entity)
    Public Event EnableEditForOfficeMasterEditor(officeMasterId As Guid)
    Public Event ReloadOfficeMasterEditor(cacheItem As OMCacheItem)
    Public Event UpdateProjectIcons()
    Public Event UpdateSpecificProjectIcons(entityId As Guid)
    Public Event PromptToSaveInJob(specification As Specification, entitiesWithOutstandingChanges As List(Of Entity), primaryEntity As Entity, primarySystemId As Guid)
    Dim m_disposed As Boolean


    Public Shared ReadOnly Property IsOfficeMasterEditorOpen As Boolean
        Get
            Return isEditorOpen
        End Get
    End Property
    Public Sub New(objOwningForm As frmMain)

        m_objOwningForm = objOwningForm

        NotificationCentre.DefaultCentre.AddObserver(Me, AddressOf NotificationReceived)
        m_lstAppearsWithIgnoreGuid = New List(Of Guid)

        'Manually started office master cache here as the catalogue ones are done when the properties are being initilized
        Dim omCache As OfficeMasterCache = OfficeMasterCache.SharedManager

        ' set up commands, so we can use them for multiple buttons
        InitialiseCommands()
        HookUpCommands()
    End Sub

    ' Dispose(bool disposing) executes in two distinct scenarios.
    ' If disposing equals true, the method has been called directly
    ' or indirectly by a user's code. Managed and unmanaged resources
    ' can be disposed.
    ' If disposing equals false, the method has been called by the 
    ' runtime from inside the finalizer and you should not reference 
    ' other objects. Only unmanaged resources can be disposed.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Check to see if Dispose has already been called. 
        If Not m_disposed Then
            ' If disposing equals true, dispose all managed 
            ' and unmanaged resources. 
            If disposing Then
                ' Dispose managed resources. 
                Try
                    DisposeCommands()
                    NotificationCentre.DefaultCentre.RemoveObserver(Me)
                    ' The spec and the cache are shared, so disposing any instance closes them
                    ' for all instances.
                    If OfficeMasterSpecification IsNot Nothing Then
                        CloseAndDeleteSpecification(OfficeMasterSpecification)
                    End If

                    OfficeMasterCache.SharedManager.Dispose()
                Catch ex As Exception
                    ' Errors while disposing are logged and swallowed, and m_disposed is still
                    ' set below.
                    QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                End Try
            End If

            ' Note that this is not thread safe.
            m_disposed = True
        End If
    End Sub

    Private Sub CloseAndDeleteSpecification(specification As Specification)
        Try
            ' These steps run in order and the file is deleted last, after the spec is closed.
            ' If any step throws, the remaining steps, including the delete, are skipped and
            ' the error is only logged.
            specification.MultiplayerManager.RemoveActiveUser()
            specification.MultiplayerManager.CloseSpecification()
            specification.Close()

            IO.File.Delete(specification.URL)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    Public Sub OpenSpecification(objSpecification As Specification) Implements INBSUIManager.OpenSpecification
    End Sub
    Public Sub CloseSpecification(ByRef bCancel As Boolean, Optional isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification
    End Sub

    ''' <summary>
    ''' Permissions are applied before the cache is initialised with the same licence.
    ''' </summary>
    Public Sub LoginComplete(objLicenceInfo As LicenceInfo) Implements INBSUIManager.LoginComplete
        m_objLicenceInfo = objLicenceInfo

        ' enable or disable commands appropriately
        SetCommandPermissions()
        ' Initalise Cache - with their permissions
        OfficeMasterCache.SharedManager.Init(objLicenceInfo)

    End Sub

    Public Sub LibrariesChanged(objLicenceInfo As LicenceInfo) Implements INBSUIManager.LibrariesChanged
        m_objLicenceInfo = objLicenceInfo
        ' A licence change clears the editor flag, checks in every open office master and
        ' replaces the editor spec.
        DecrementEditors()
        ' UpdateCatche as well as the show guides done by the Service
        OfficeMasterCache.SharedManager.UpdateLicence(objLicenceInfo)
    End Sub

#Region " Commands "

    Public CreateUserSystemOutlineCommand As DevComponents.DotNetBar.Command
    Public CreateUserSystemPerformanceCommand As DevComponents.DotNetBar.Command
    Public CreateUserProductCommand As DevComponents.DotNetBar.Command
    Public CreateUserFabricationCommand As DevComponents.DotNetBar.Command
    Public CreateUserExecutionCommand As DevComponents.DotNetBar.Command
    Public CreateUserSystemCompletionCommand As DevComponents.DotNetBar.Command
    Public CreateUserProjectManagementClauseCommand As DevComponents.DotNetBar.Command
    Public ManageTagsCommand As DevComponents.DotNetBar.Command
    Public OMContentIndexCommand As DevComponents.DotNetBar.Command
    Public DuplicateCommand As DevComponents.DotNetBar.Command
    Public AddCommand As DevComponents.DotNetBar.Command

    Private Sub InitialiseCommands()

        CreateUserSystemOutlineCommand = New DevComponents.DotNetBar.Command
        AddHandler CreateUserSystemOutlineCommand.Executed, AddressOf CreateUserSystemOutline

        CreateUserSystemPerformanceCommand = New DevComponents.DotNetBar.Command
        AddHandler CreateUserSystemPerformanceCommand.Executed, AddressOf CreateUserSystemPerformance

        CreateUserProductCommand = New DevComponents.DotNetBar.Command
        AddHandler CreateUserProductCommand.Executed, AddressOf CreateUserProduct

        CreateUserFabricationCommand = New DevComponents.DotNetBar.Command
        AddHandler CreateUserFabricationCommand.Executed, AddressOf CreateUserCustomProduct

        CreateUserExecutionCommand = New DevComponents.DotNetBar.Command
        AddHandler CreateUserExecutionCommand.Executed, AddressOf CreateUserExecution

        CreateUserSystemCompletionCommand = New DevComponents.DotNetBar.Command
        AddHandler CreateUserSystemCompletionCommand.Executed, AddressOf CreateUserSystemCompletion

        CreateUserProjectManagementClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler CreateUserProjectManagementClauseCommand.Executed, AddressOf CreateUserProjectManagementClause

        ManageTagsCommand = New DevComponents.DotNetBar.Command
        AddHandler ManageTagsCommand.Executed, AddressOf ManageTags

        OMContentIndexCommand = New DevComponents.DotNetBar.Command
        AddHandler OMContentIndexCommand.Executed, AddressOf ExportContentIndex

    End Sub

    Private Sub DisposeCommands()

        ' SetCommandPermissions must not run after this, because the command fields are
        ' Nothing.
        RemoveHandler CreateUserSystemOutlineCommand.Executed, AddressOf CreateUserSystemOutline
        CreateUserSystemOutlineCommand.Dispose()
        CreateUserSystemOutlineCommand = Nothing

        RemoveHandler CreateUserSystemPerformanceCommand.Executed, AddressOf CreateUserSystemPerformance
        CreateUserSystemPerformanceCommand.Dispose()
        CreateUserSystemPerformanceCommand = Nothing

        RemoveHandler CreateUserProductCommand.Executed, AddressOf CreateUserProduct
        CreateUserProductCommand.Dispose()
        CreateUserProductCommand = Nothing

        RemoveHandler CreateUserFabricationCommand.Executed, AddressOf CreateUserCustomProduct
        CreateUserFabricationCommand.Dispose()
        CreateUserFabricationCommand = Nothing

        RemoveHandler CreateUserExecutionCommand.Executed, AddressOf CreateUserExecution
        CreateUserExecutionCommand.Dispose()
        CreateUserExecutionCommand = Nothing

        RemoveHandler CreateUserSystemCompletionCommand.Executed, AddressOf CreateUserSystemCompletion
        CreateUserSystemCompletionCommand.Dispose()
        CreateUserSystemCompletionCommand = Nothing

        RemoveHandler CreateUserProjectManagementClauseCommand.Executed, AddressOf CreateUserProjectManagementClause
        CreateUserProjectManagementClauseCommand.Dispose()
        CreateUserProjectManagementClauseCommand = Nothing

        RemoveHandler ManageTagsCommand.Executed, AddressOf ManageTags
        ManageTagsCommand.Dispose()
        ManageTagsCommand = Nothing

        RemoveHandler OMContentIndexCommand.Executed, AddressOf ExportContentIndex
        OMContentIndexCommand.Dispose()
        OMContentIndexCommand = Nothing

    End Sub

    Private Sub HookUpCommands()
        With QUAVOVEXFatController.SharedController.OwningForm
            ' Each button gets its command, so SetCommandPermissions changes the buttons'
            ' state through these commands.
            .biOMUserSystemOutline.Command = CreateUserSystemOutlineCommand
            .biOMUserSystemPerformance.Command = CreateUserSystemPerformanceCommand
            .biOMUserProduct.Command = CreateUserProductCommand
            .biOMUserFabrication.Command = CreateUserFabricationCommand
            .biOMUserExecution.Command = CreateUserExecutionCommand
            .biOMUserSystemCompletion.Command = CreateUserSystemCompletionCommand
            .biOMUserPMClause.Command = CreateUserProjectManagementClauseCommand
            .biOMTagManagement.Command = ManageTagsCommand
            .OMContentIndex.Command = OMContentIndexCommand
        End With
    End Sub

    ''' <summary>
    ''' Enable or disable commands according to relevant permissions
    ''' </summary>
    Friend Sub SetCommandPermissions()
        Dim bEnabled As Boolean = False

        ' Every office master command shares one permission, so they are enabled or disabled
        ' together.
        If PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
            bEnabled = True
        End If

        CreateUserSystemOutlineCommand.Enabled = bEnabled
        CreateUserSystemPerformanceCommand.Enabled = bEnabled
        CreateUserProductCommand.Enabled = bEnabled
        CreateUserFabricationCommand.Enabled = bEnabled
        CreateUserExecutionCommand.Enabled = bEnabled
        CreateUserSystemCompletionCommand.Enabled = bEnabled
        CreateUserProjectManagementClauseCommand.Enabled = bEnabled
        ManageTagsCommand.Enabled = bEnabled
        OMContentIndexCommand.Enabled = bEnabled
    End Sub

    Public Sub CreateUserSystemOutline(sender As Object, e As EventArgs)
        AddUserCreatedClauseToOfficeMaster(Entity.enumEntityType.SystemParagraph)
    End Sub

    Public Sub CreateUserSystemPerformance(sender As Object, e As EventArgs)
        AddUserCreatedClauseToOfficeMaster(Entity.enumEntityType.DetailParagraph)
    End Sub

    Public Sub CreateUserProduct(sender As Object, e As EventArgs)
        AddUserCreatedClauseToOfficeMaster(Entity.enumEntityType.Product)
    End Sub

    Public Sub CreateUserCustomProduct(sender As Object, e As EventArgs)
        AddUserCreatedClauseToOfficeMaster(Entity.enumEntityType.Fabrication)
    End Sub

    Public Sub CreateUserExecution(sender As Object, e As EventArgs)
        AddUserCreatedClauseToOfficeMaster(Entity.enumEntityType.Execution)
    End Sub

    Public Sub CreateUserSystemCompletion(sender As Object, e As EventArgs)
        AddUserCreatedClauseToOfficeMaster(Entity.enumEntityType.SystemCompletion)
    End Sub

    Public Sub CreateUserProjectManagementClause(sender As Object, e As EventArgs)
        AddUserCreatedClauseToOfficeMaster(Entity.enumEntityType.ProjectManagementClause)
    End Sub

    Public Sub ManageTags(sender As Object, e As EventArgs)
        Dim frmTagManagement As New frmTagManagement(m_objLicenceInfo)
        frmTagManagement.ShowDialog()
        ' The whole cache is refreshed after the tag dialog closes, so tag changes show up.
        OfficeMasterCache.SharedManager.UpdateCacheAsync(True, True)
    End Sub

    Public Sub ExportContentIndex(sender As Object, e As EventArgs)
        ' The new instance is not kept; the next line reads PublishingManager.SharedManager.
        If PublishingManager.SharedManager Is Nothing Then
            Dim pubManager As New PublishingManager
        End If
        PublishingManager.SharedManager.CreateOMContentIndexManager(LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo))
        frmMain.Cursor = Cursors.Default
    End Sub

#End Region ' Commands

#Region " Notifications "
    Private Sub NotificationReceived(ByVal strNotificationName As String, objSender As Object, objUserInfo As System.Collections.Hashtable)
        Try
            ' Notifications can arrive on any thread. This re-enters the same handler on the
            ' UI thread through Invoke, which blocks the sender until the handler returns.
            If m_objOwningForm.InvokeRequired Then
                Dim notificationDelegate As New NotificationCentre.NotificationReceivedDelegate(AddressOf NotificationReceived)
                m_objOwningForm.Invoke(notificationDelegate, strNotificationName, objSender, objUserInfo)
            Else

                ' need to associate notifications with the specification
                ' to guard against notifications being re-broadcast across multiple specifications open in the one UI instance
                If Not strNotificationName.Contains("DirtyFlag") Then
                    ' Notifications carrying a Specification key are handled only when it
                    ' equals the current office master spec, and all of them are dropped while
                    ' no office master spec exists. Names containing DirtyFlag, and user info
                    ' without that key, always pass.
                    If objUserInfo.ContainsKey("Specification") AndAlso (OfficeMasterSpecification Is Nothing OrElse Not OfficeMasterSpecification.Equals(objUserInfo("Specification"))) Then
                        Exit Sub
                    End If
                End If

                Select Case strNotificationName
                    Case "EntityDataMapper.Add"
                        HandleEntityDataMapperAddNotifcation(objSender, objUserInfo)
                    Case "EntityDataMapper.Update"
                        HandleEntityDataMapperUpdate(objSender, objUserInfo)
                    Case "EntityDataMapper.Remove"
                        HandleEntityDataMapperRemove(objSender, objUserInfo)
                    Case "KeywordDataMapper.Update"
                        HandleKeywordDataMapperUpdate(objSender, objUserInfo)
                    Case "OfficeMaster.SaveDraft"
                        HandleSaveDraft(objSender, objUserInfo)
                    Case "OfficeMaster.Publish_All"
                        PublishAllOfficeMastersToCloud()
                    Case "OfficeMaster.EnableEditing"
                        HandleEnableEditing(objSender, objUserInfo)
                    Case "KeywordLinkInfoDataMapper.Remove"
                        HandleKeywordLinkInfoDataMapperRemove(objSender, objUserInfo)
                    Case "OfficeMaster.BeginOfficeMasterUpdate"
                        ' Begin opens a batch, after which AddEntityToSaveList records ids
                        ' instead of ignoring them. A Begin while a batch is open keeps the
                        ' existing list.
                        If m_officeMasterIdsToSave Is Nothing Then
                            m_officeMasterIdsToSave = New List(Of Guid)
                        End If
                    Case "OfficeMaster.EndOfficeMasterUpdate"
                        ' End saves the whole batch to draft in one call and closes the batch
                        ' by setting the list to Nothing.
                        If m_officeMasterIdsToSave IsNot Nothing AndAlso m_officeMasterIdsToSave.Any Then
                            SaveOfficeMastersToDraft(m_officeMasterIdsToSave)
                            ' clear list
                            m_officeMasterIdsToSave = Nothing
                        End If
                End Select
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "Error recieving notification " & ex.Message)
        End Try
    End Sub

    Private Sub HandleEntityDataMapperAddNotifcation(objSender As Object, objUserInfo As Hashtable)
        Dim entity As Entity = TryCast(objSender, Entity)
        If entity IsNot Nothing Then
            ' Additions are recorded only for clauses with an office master tag or for user
            ' clauses, while updates below are recorded for any entity.
            If entity.GetReports.Where(Function(r) r.ReportEnum = Report.enumReportTypes.OfficeMaster).Any OrElse entity.IsUserClause Then
                AddEntityToSaveList(entity)
            End If
        End If
    End Sub

    Private Sub HandleEntityDataMapperUpdate(objSender As Object, objUserInfo As Hashtable)
        Dim entity As Entity = TryCast(objSender, Entity)
        If entity IsNot Nothing Then
            AddEntityToSaveList(entity)
        End If
    End Sub

    Private Sub HandleEntityDataMapperRemove(objSender As Object, objUserInfo As Hashtable)
        Dim entity As Entity = TryCast(objSender, Entity)

        ' ParentLinkedEntities holds parent ids, and parents not found in the office master
        ' spec are skipped.
        If objUserInfo.ContainsKey("ParentLinkedEntities") Then
            For Each entId As Guid In CType(objUserInfo.Item("ParentLinkedEntities"), IEnumerable)
                Dim parentEntity As Entity = OfficeMasterSpecification.GetEntityByID(entId)
                If parentEntity IsNot Nothing Then
                    UnlinkClauses(parentEntity, entity)
                End If
            Next
        End If
    End Sub

    Private Sub HandleKeywordDataMapperUpdate(objSender As Object, objUserInfo As Hashtable)
        Dim keyword As Keyword = TryCast(objSender, Keyword)
        If keyword IsNot Nothing Then
            AddEntityToSaveList(keyword.ParentEntity)
        End If
    End Sub

    Private Sub HandleSaveDraft(objSender As Object, objUserInfo As Hashtable)
        SaveAllOfficeMastersToDraft()
    End Sub

    Private Sub HandleEnableEditing(objSender As Object, objUserInfo As Hashtable)
        Dim entity As Entity = TryCast(objSender, Entity)

        ' Only office master entities can be enabled for editing; other senders are ignored.
        If entity IsNot Nothing AndAlso entity.IsOfficeMaster Then
            EnableEditing(entity)
        End If
    End Sub

    Private Sub HandleKeywordLinkInfoDataMapperRemove(objSender As Object, objUserInfo As Hashtable)
        Dim keywordLinkInfo As KeywordLinkInfo = TryCast(objSender, KeywordLinkInfo)
        If keywordLinkInfo IsNot Nothing Then
            Dim p As Keyword = keywordLinkInfo.ParentKeyword
            Dim ch As Entity = keywordLinkInfo.ChildEntity

            ' Unlinking is sent only when the parent keyword belongs to an office master.
            If p.ParentEntity.IsOfficeMaster Then
                UnlinkClauses(p.ParentEntity, ch)
            End If
        End If
    End Sub

#End Region ' Notifications

#Region " Private Methods "
    Public Sub InitialiseOfficeMasterSpecification()
        Dim omSpecMan As New QUAVOVEXSpecMan
        ' Each office master spec is backed by a new temp file. It is created before the
        ' previous spec is closed, so the old file is deleted only once the replacement
        ' exists.
        Dim omSpec As Specification = omSpecMan.CreateNewSpecificationFile(My.Computer.FileSystem.GetTempFileName, 42, "OfficeMasterContent", Specification.enumStages.Content, False)

        omSpec.SetSaveReminderManager(SaveReminderManagerFactory.GetInstance())
        If OfficeMasterSpecification IsNot Nothing Then
            CloseAndDeleteSpecification(OfficeMasterSpecification)
        End If

        ' The duplicate-ignore list is reset with every new spec.
        m_lstAppearsWithIgnoreGuid = New List(Of Guid)
        OfficeMasterSpecification = omSpec
        OfficeMasterSpecification.IsOfficeMasterEditor = True
    End Sub


    Public Sub IncrementEditors()
        ' call this from OpenObject 
        isEditorOpen = True
    End Sub

    Public Sub DecrementEditors()
        ' call this from CloseOBject - during close we should either save contents to draft or discard
        ' if saving contents to draft, we don't want to trigger validate - when in office masters content
        isEditorOpen = False
        ' The check-in must run before the spec is replaced, because the ids are read from the
        ' old spec. A failure is logged and the spec is replaced anyway.
        Try
            ' Every office master id in the editor spec is checked in, whether or not this
            ' user changed it.
            Dim checkoutList = New List(Of Guid)
            If OfficeMasterSpecification IsNot Nothing Then
                Dim allEntities = OfficeMasterSpecification.GetAllEntities()
                For Each ent As Entity In allEntities
                    If ent.OfficeMasterID.HasValue Then
                        checkoutList.Add(ent.OfficeMasterID.Value)
                    End If
                Next
                CheckinOfficeMasters(checkoutList.ToArray())
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try

        'throw away the existing office master spec
        InitialiseOfficeMasterSpecification()
    End Sub

    Private Sub CheckinOfficeMasters(officeMasterIds() As Guid)
        Try
            Dim omClient As New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim token As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
            ' The asynchronous call is started and not awaited, so DecrementEditors replaces
            ' the spec without waiting for the check-in result.
            omClient.UncheckoutAllOfficeMasterIfThisUserAsync(officeMasterIds, token)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Retrieves the localOM Tags from the cache and ensure they are loaded into the specification
    ''' For when re-opening the office master spec
    ''' </summary>
    Friend Sub WriteAllOfficeMasterTagsFromCacheToSpec()
        Try
            If OfficeMasterSpecification Is Nothing Then Return

            ' Only office master entities are synced, since the cache lookup below needs their
            ' OfficeMasterID.
            Dim allEntities As List(Of Entity) = OfficeMasterSpecification.GetAllEntities().Where(Function(ent) ent.IsOfficeMaster).ToList()

            For Each entity In allEntities
                WriteEntityTagsFromCacheToSpec(OfficeMasterSpecification, entity)
            Next
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' We have a OMCacheItem which contains Tags IDs which maybe represent reports that need to be added or removed
    ''' Sync the Tags from the CacheItem into the Specification
    ''' </summary>
    Private Sub WriteEntityTagsFromCacheToSpec(specification As Specification, entity As Entity)
        If specification IsNot Nothing Then
            Dim entOMTags As Report() = entity.GetReports()
            Dim specOMTags As Report() = OfficeMasterSpecification.GetReports()

            ' This only adds links; a tag linked on the entity but absent from the cache stays
            ' linked.
            Dim omTags As Dictionary(Of Guid, String) = OfficeMasterCache.GetOMTagsByID(entity.OfficeMasterID.Value)

            ' If we do not find the Tag ID in the Specification then create the report and add
            For Each item In omTags
                ' Tags already linked to the entity are skipped, so running this again adds no
                ' duplicate links.
                If entOMTags.Any(Function(existingReport As Report) existingReport.ReportID = item.Key) Then
                    Continue For
                End If

                ' A report with the same id elsewhere in the spec is reused, and a new one is
                ' created only when none exists.
                Dim report As Report = specOMTags.Where(Function(rpt As Report) rpt.ReportID = item.Key).FirstOrDefault()

                If report Is Nothing Then
                    report = Report.CreateReport(OfficeMasterSpecification)
                    report.ReportID = item.Key
                    report.ReportEnum = Report.enumReportTypes.OfficeMaster
                    report.ReportName = item.Value
                    report.Add(False, Nothing, SaveListItemType.None)
                End If

                Dim eRptLink As EntityReportLinkInfo = EntityReportLinkInfo.CreateEntityReportLinkInfo(entity, report)
                eRptLink.Add(False, Nothing, SaveListItemType.None)
            Next
        End If
    End Sub

    Public Sub ShowSingleOfficeMasterEditorMessage(addingNewOfficeMaster As Boolean)
        If m_objOwningForm.InvokeRequired Then
            m_objOwningForm.Invoke(New MethodInvoker(Sub() ShowSingleOfficeMasterEditorMessage(addingNewOfficeMaster)))
        Else
            Dim allEntities = OfficeMasterSpecification.GetAllEntities()
            ' The root clause is the first entity without parents; when there is none, the
            ' dialog shows an empty title and notation.
            Dim parentEntity = allEntities.Where(Function(e) e.GetParentEntities().Count() = 0).FirstOrDefault()
            Dim title = String.Empty
            Dim formatNotation = String.Empty

            If parentEntity IsNot Nothing Then
                title = parentEntity.ClauseTitleFull
                formatNotation = parentEntity.FormatedNotation
            End If
            Dim messageType As frmOneOfficeMasterEditor.MessageType = If(addingNewOfficeMaster, frmOneOfficeMasterEditor.MessageType.AddedSourceOfficeMaster, frmOneOfficeMasterEditor.MessageType.ExistingOfficeMaster)
            Dim frm As New frmOneOfficeMasterEditor(title, formatNotation, messageType)
            frm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when no spec exists, the id is not found, or the lookup throws.
    ''' </summary>
    Public Function GetOMLocalEntityById(entityId As Guid) As Entity
        Dim entity As Entity = Nothing

        Try
            If OfficeMasterSpecification IsNot Nothing Then
                entity = OfficeMasterSpecification.GetEntityByID(entityId)
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try

        Return entity
    End Function

    Private Sub UpdateKeywordsAsOfficeMaster(keywords As List(Of Keyword))
        For Each keyword As Keyword In keywords
            ' Only keywords with no id or Guid.Empty are changed; an existing office master id
            ' is kept, which is why cloned clauses clear theirs first.
            If Not keyword.OfficeMasterID.HasValue OrElse keyword.OfficeMasterID.Value = Guid.Empty Then
                keyword.OfficeMasterID = keyword.KeywordID
                keyword.Update(True, False, True, Nothing, SaveListItemType.Structure)
            End If
        Next
    End Sub

    Private Sub AddEntityToSaveList(entity As Entity, Optional doAddTagIfRequired As Boolean = True)
        Try

            ' Outside a batch the list is Nothing and the change is not recorded at all. Only
            ' the Begin notification and IsDuplicateOk create the list.
            If m_officeMasterIdsToSave Is Nothing Then
                Exit Sub
            End If

            ' The same id may be added several times through the parent recursion below;
            ' SaveOfficeMastersToDraft removes the repeats.
            m_officeMasterIdsToSave.Add(entity.EntityID)

            ' A clause that is not yet an office master is converted on its first recorded
            ' change, and its OfficeMasterID becomes its own EntityID.
            If Not entity.IsOfficeMaster Then
                entity.OfficeMasterID = entity.EntityID
                entity.Update(False, Nothing, SaveListItemType.Structure)

                'the parent office master is published, and we are now changing the child clause to become an office master
                'so we need to set the child keywords office master ID to be the same as the keyword ID
                Dim allKeywords As List(Of Keyword) = entity.GetAllKeywords.ToList()
                UpdateKeywordsAsOfficeMaster(allKeywords)

                'Add the tag (report) to the clause now so that things are in sync
                If doAddTagIfRequired Then
                    AddTagIfRequired(entity)
                End If
                ' Parents are recorded as well, so they are converted and saved along with the
                ' child.
                For Each parent In entity.GetParentEntities()
                    AddEntityToSaveList(parent)
                Next
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the objects sent to the service for saving or publishing; isPublish only switches
    ''' the state between Published and Draft.
    ''' </summary>
    Private Function GenerateOfficeMasterDataTransferObjects(entities As List(Of Entity), isPublish As Boolean) As List(Of OfficeMasterInfoCompressed)
        Dim omList As New List(Of OfficeMasterInfoCompressed)

        ' Only office masters that are not excluded are converted, so the result can be
        ' shorter than the input.
        For Each entity As Entity In entities.Where(Function(ent As Entity) ent.IsOfficeMaster AndAlso Not ent.IsExcluded)
            Dim allKeywords = entity.GetAllKeywords.ToList()
            ' Also a side effect: keywords still without an office master id get their own
            ' KeywordID before the body XML is read.
            UpdateKeywordsAsOfficeMaster(allKeywords)

            Dim valGuids As New List(Of ElteNex.QUAVOVEXOnlineService.ValidateGuidance)
            For Each valGuid As DorvaBex.ValidateGuidance In entity.GetValidateGuidanceForOfficeMasters()
                Dim newValGuidance = New ElteNex.QUAVOVEXOnlineService.ValidateGuidance() With {
                    .ItemID = valGuid.SourceItemID,
                    .TechnicalChangeType = valGuid.TechnicalChangeType,
                    .LastModifiedDate = valGuid.LastModifiedDate,
                    .ValidateGuidanceID = valGuid.ValidateGuidanceID,
                    .ValidateFlagType = valGuid.ValidateFlagType,
                    .GuidanceXML = valGuid.GuidanceXML}
                Dim isKWAdded As Boolean? = newValGuidance.ValidateFlagType = 10
                Dim isKWRemoved As Boolean? = newValGuidance.ValidateFlagType = 12
                ' Flag values 10 and 12 take the same path; after this line isKWRemoved is
                ' true for either of them.
                isKWRemoved = isKWAdded OrElse isKWRemoved
                If isKWRemoved Then
                    ' For those two flag values, the guidance XML sent becomes |PKW| followed
                    ' by the parent keyword id, but only when the keyword still exists and has
                    ' a parent. Otherwise the original XML is kept.
                    Dim kw As Keyword = entity.GetKeywordByID(newValGuidance.ItemID)
                    If kw IsNot Nothing Then
                        If kw.ParentKeyword IsNot Nothing Then
                            newValGuidance.GuidanceXML = "|PKW|" & kw.ParentKeyword.KeywordID.ToString
                        End If
                    End If
                End If
                valGuids.Add(newValGuidance)
                ' Each local guidance item is removed once its copy is in valGuids, so
                ' building the transfer objects changes the specification.
                valGuid.Remove(Nothing, True, True, True)
            Next

            Dim om As OfficeMasterInfoCompressed

            Dim singleCompliancy As Integer = 0
            For Each srcDocLink In entity.GetSourceDocumentLinks()
                ' Service levels of all source document links are combined bitwise, so links
                ' with 1 and 4 give 5. A user clause replaces this with Integer.MaxValue,
                ' which has every bit but the sign bit set.
                singleCompliancy = singleCompliancy Or srcDocLink.SourceDocumentLink.ServiceLevel
            Next
            If entity.IsUserClause = True Then
                singleCompliancy = Integer.MaxValue
            End If
            ' _CreatedDate is the time of this call, not the clause's creation date.
            om = New OfficeMasterInfoCompressed With {
                ._OfficeMaster_ID = entity.OfficeMasterID.Value,
                ._QUAVOVEX_ID = If(entity.SourceEntityID, Guid.Empty),
                ._CreatedDate = Date.Now,
                ._Classification = entity.CAWSNotation.Split("/")(0),
                ._Clause_Number = entity.CAWSNotationShort,
                ._Title = entity.Title,
                ._OM_State = If(isPublish, OfficeMasterInfoCompressed.OfficeMasterState.Published, OfficeMasterInfoCompressed.OfficeMasterState.Draft),
                ._Entity_Type = entity.Type,
                ._ServiceLevel = singleCompliancy,
                .ValGuidance = valGuids.ToArray(),
                ._LastQUAVOVEXValidatedDate = If(entity.LastQUAVOVEXValidatedDate Is Nothing, Nothing, entity.LastQUAVOVEXValidatedDate)}

            ' postCompressedOM is the same object as om, not a copy; the lines below complete
            ' that one instance.
            Dim postCompressedOM As OfficeMasterInfoCompressed = om
            ' set the CompressedBodyXml 
            Dim officeMasterXML As XElement = entity.GetOfficeMasterXML()
            ' The XML is serialised without indentation before compression, so the compressed
            ' body carries no layout whitespace.
            Dim russianDollOMXML As String = Util.Compression.Compress(officeMasterXML.ToString(SaveOptions.DisableFormatting))
            postCompressedOM._CompressedBodyXml = russianDollOMXML


            Dim tags As New List(Of OfficeMasterTagInfo)
            Dim reports As List(Of Report) = entity.GetReports().Where(Function(report) report.ReportEnum = Report.enumReportTypes.OfficeMaster).ToList()
            For Each report In reports
                Dim tagInfo As New OfficeMasterTagInfo With {
                    ._Tag = report.ReportName,
                    ._Tag_ID = report.ReportID
                }
                tags.Add(tagInfo)
            Next
            ' set the Tags
            postCompressedOM._Tags = tags.ToArray()

            ' V2 

            ' set the contract xml
            If Not String.IsNullOrEmpty(entity.BodyXml) AndAlso Not entity.BodyXml.Contains("LinkOMEntID") Then
                postCompressedOM._PMContract = New XElement("Contracts",
                    New XElement("Contract", entity.BodyXml))
            End If

            omList.Add(postCompressedOM)
        Next
        Return omList
    End Function

    Private Sub EnableEditing(entity As Entity)
        Try
            Cursor.Current = Cursors.WaitCursor

            Dim ids As Guid()
            Dim allChildEntities = entity.GetChildEntities(True)
            ' Excluded and non-office-master children are left out of both the refresh and the
            ' checks.
            Dim selectedOMEntities = allChildEntities.Where(Function(e) Not e.IsExcluded AndAlso e.IsOfficeMaster)

            ids = selectedOMEntities.Select(Function(e) e.OfficeMasterID.Value).ToArray()

            ' The selected items are refreshed from the service first, so the checks below use
            ' their latest state.
            OfficeMasterCache.SharedManager.UpdateSpecificItemsInCache(True, ids)

            'now we have freshest version from the cloud, calculate whether all the items can be 'Enabled for Edit'
            'there are three degrees of check out ability
            ' * editable - can be checked out and 'enabled for editing'
            ' * conditional - a newer version of the published office master exists and so user must start edit on a copy (database copy function to be used) - thereby creating a draft from the published office master
            ' * non-editable  - item is currently checked out by another user and / or another editor on the same machine

            Dim officeMasters = OfficeMasterCache.SharedManager.GetAllOM().Where(Function(cacheItem) ids.Contains(cacheItem.OfficeMaster_ID))
            ' Each fetched item falls into one group. Drafts block editing, published items
            ' newer than the local body need a fresh draft first, and the rest can be edited.
            Dim draftMasters As New List(Of OMCacheItem)
            Dim conditionalMasters As New List(Of OMCacheItem)
            For Each o In officeMasters
                If o.IsDraft Then
                    draftMasters.Add(o)
                Else
                    Dim liveClause = selectedOMEntities.FirstOrDefault(Function(e) e.OfficeMasterID.HasValue AndAlso e.OfficeMasterID = o.OfficeMaster_ID)
                    If liveClause IsNot Nothing Then
                        ' A missing date on either side means the item is not treated as
                        ' newer.
                        If o.LastModifiedDate IsNot Nothing AndAlso liveClause.BodyLastModifiedDate IsNot Nothing AndAlso o.LastModifiedDate > liveClause.BodyLastModifiedDate Then
                            conditionalMasters.Add(o)
                        End If
                    End If
                End If
            Next

            ' if any un-editable items exist, then show an error message - user can't publish until those are resolved
            If draftMasters.Any Then
                ' Any draft blocks the whole operation, even when other items are only
                ' conditional.
                Dim errorMasterCantEnableEditing = New frmCantEnableEdit(frmCantEnableEdit.CantEnableEditTypes.Draft, entity, draftMasters)
                ' message box to user
                errorMasterCantEnableEditing.ShowDialog(m_objOwningForm)
                Exit Sub
            ElseIf conditionalMasters.Any Then
                ' show conditional message - to proceed conditional masters must be downloaded (overwriting local copy)
                Dim frm As New frmCantEnableEdit(frmCantEnableEdit.CantEnableEditTypes.PublishedChangesAvailable, entity, conditionalMasters)
                ' Only a Yes answer creates the draft. The editor is then reloaded from the
                ' refreshed draft cache item instead of being switched to edit mode.
                If frm.ShowDialog() = DialogResult.Yes Then
                    If CreateDraftFromPublished(entity.OfficeMasterID.Value) Then
                        OfficeMasterCache.SharedManager.UpdateSpecificItemsInCache(True, ids)
                        Dim cacheItem As OMCacheItem = OfficeMasterCache.SharedManager.GetOMByID(entity.OfficeMasterID.Value, True)
                        If cacheItem IsNot Nothing Then
                            RaiseEvent ReloadOfficeMasterEditor(cacheItem)
                        End If
                    End If
                End If
            Else
                ' With nothing blocking, a draft is created from the published version and the
                ' editor is enabled before the cache catches up.
                If CreateDraftFromPublished(entity.OfficeMasterID.Value) Then
                    RaiseEvent EnableEditForOfficeMasterEditor(entity.OfficeMasterID.Value)
                    OfficeMasterCache.SharedManager.UpdateSpecificItemsInCache(True, ids)
                End If
            End If
            Telemetry.AddEvent("Enable edit Office Master", New Dictionary(Of String, String) From {
                {"Title", entity.Title},
                {"FormatedNotation", entity.FormatedNotation}
            }, Nothing)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            'When enable editing an office master
            Telemetry.TrackException(ex, "Office Master Enable edit", Microsoft.ApplicationInsights.DataContracts.SeverityLevel.Error, Nothing)
        Finally
            ' The wait cursor is reset in Finally, including after the early Exit Sub when
            ' drafts block editing.
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Maps the service result: 1 is success, 0 is logged as an error, and -1 or any other
    ''' value fails quietly.
    ''' </summary>
    Private Function CreateDraftFromPublished(officeMasterId As Guid) As Boolean
        Dim quavovexOnlineServiceResult = (New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)).CreateDraftFromPublished(officeMasterId, LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo))
        Select Case quavovexOnlineServiceResult
            Case 1
                Return True
            Case -1
                Return False
            Case 0
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "Error creating drafts from published office masters. Service returned 0.")
                Return False
            Case Else
                Return False
        End Select
    End Function

    ' clean up links as latest changes remove the need for this link
    Private Sub UnlinkClauses(objParentEntity As Entity, objChildEntity As Entity)
        Dim omClient As New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)

        Dim token = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

        ' The parent must have an OfficeMasterID, because .Value throws otherwise.
        Dim parentOM As Guid = objParentEntity.OfficeMasterID.Value

        Dim isChildOM As Boolean = False
        Dim childId As Guid = objChildEntity.EntityID
        Dim childNBSID, childOMID As Guid?
        childNBSID = objChildEntity.SourceEntityID
        childOMID = objChildEntity.OfficeMasterID
        ' A child with an office master id is sent as an office master link. One with only a
        ' source id is sent as a non-office-master link with Guid.Empty as its office master
        ' id.
        If childNBSID.HasValue AndAlso childOMID.HasValue Then
            isChildOM = True
        ElseIf childOMID.HasValue Then
            isChildOM = True
        ElseIf childNBSID.HasValue Then
            isChildOM = False
            childOMID = Guid.Empty
        End If

        Dim linkObject As OfficeMasterLinkInfo = New OfficeMasterLinkInfo With {
            ._Parent_ID = parentOM,
            ._OM_ID = childOMID.Value,
            ._QUAVOVEX_ID = If(childNBSID, Guid.Empty),
            ._IsOM = isChildOM}
        omClient.UnLinkEntites({linkObject}, token)
    End Sub

    Private Sub LinkAllClauses()
        ' need to link all office masters now that we're pushing them to the web
        Dim linkInfos As List(Of KeywordLinkInfo)
        Dim linkObjects As List(Of OfficeMasterLinkInfo)
        Try
            Dim allKeywordLinkInfo = OfficeMasterSpecification.GetAllActiveKeywordLinks()
            ' Only links whose parent clause has an office master id are pushed.
            linkInfos = allKeywordLinkInfo.Where(Function(l) l.ParentKeyword.ParentEntity.OfficeMasterID.HasValue).ToList()

            Dim linkInfo As OfficeMasterLinkInfo
            linkObjects = New List(Of OfficeMasterLinkInfo)
            For Each link As KeywordLinkInfo In linkInfos
                linkInfo = New OfficeMasterLinkInfo
                linkInfo._Parent_ID = link.ParentKeyword.ParentEntity.OfficeMasterID.Value

                Dim childEnt As Entity = link.ChildEntity
                ' Every parent keyword of the child is sent with each link, not just the
                ' keyword of this link.
                Dim parentKeywordIDs As Guid() = childEnt.GetParentKeywordLinks.Where(Function(kwl) kwl.ParentKeyword IsNot Nothing).Select(Function(kwl) kwl.ParentKeywordID).ToArray()

                linkInfo._ParentKW_IDs = parentKeywordIDs
                linkInfo._QUAVOVEX_ID = childEnt.SourceEntityID.GetValueOrDefault(Guid.Empty)
                linkInfo._OM_ID = childEnt.OfficeMasterID.GetValueOrDefault()
                ' link type 
                ' from om to (custom) clause = false
                ' from om to (cat) clause = true
                ' from om to om = true
                ' from cat clause to cat clause = false
                ' from cat clause to custom clause = false
                ' from custom clause to custom clause = false
                ' from custom clause to cat clause = false
                If childEnt.SourceEntityID.HasValue AndAlso childEnt.OfficeMasterID.HasValue Then
                    linkInfo._IsOM = True
                ElseIf childEnt.OfficeMasterID.HasValue Then
                    linkInfo._IsOM = True
                ElseIf childEnt.SourceEntityID.HasValue Then
                    ' A child with only a source id uses its EntityID as the office master id
                    ' here, whereas UnlinkClauses sends Guid.Empty for the same case.
                    linkInfo._IsOM = False
                    linkInfo._OM_ID = childEnt.EntityID
                End If
                linkObjects.Add(linkInfo)
            Next

            ' No service call is made when there are no links.
            If linkObjects.Any Then
                Dim omService As New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
                Dim token = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
                omService.LinkEntites(linkObjects.ToArray(), token)
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Saves every non-excluded office master checked out to the current user; when there are
    ''' none, no service call is made.
    ''' </summary>
    Public Sub SaveAllOfficeMastersToDraft(Optional suppressValidate As Boolean = True)
        Try

            Dim allEntities = OfficeMasterSpecification.GetAllEntities()
            Dim allOMEntities = allEntities.Where(Function(e) e.IsOfficeMaster AndAlso Not e.IsExcluded AndAlso e.IsCheckedOutToCurrentUser)
            Dim entityIds = allOMEntities.Select(Function(e) e.EntityID).ToList()

            If entityIds.Any Then
                SaveOfficeMastersToDraft(entityIds, suppressValidate)
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.ToString())
        End Try
    End Sub

    Friend Sub SaveOfficeMastersToDraft(entityIds As List(Of Guid), Optional suppressValidate As Boolean = True)
        ' Nothing or an empty list returns before the wait cursor is set.
        If entityIds Is Nothing OrElse entityIds.Count = 0 Then
            Exit Sub
        End If
        ' Whatever happens in this Try, the Finally still refreshes the de-duplicated ids in
        ' the cache and resets the cursors.
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Only publish office masters in listed on the web (
            entityIds = entityIds.Distinct().ToList()

            Dim allEntities = OfficeMasterSpecification.GetAllEntities()
            ' Only non-excluded office masters checked out to the current user are sent; other
            ' ids in the list are dropped without notice.
            Dim officeMasters As List(Of Entity) = allEntities.Where(Function(e) entityIds.Contains(e.EntityID) AndAlso e.IsOfficeMaster AndAlso Not e.IsExcluded AndAlso e.IsCheckedOutToCurrentUser).ToList()

            Dim omPublish As List(Of OfficeMasterInfoCompressed) = GenerateOfficeMasterDataTransferObjects(officeMasters, False)
            Dim omClient As New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)

            ' save everything, then validate
            Dim token As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
            Dim result = omClient.SaveToDraft2(omPublish.ToArray(), token, True)

            ' Links are pushed after the drafts are saved, and for every active keyword link
            ' in the spec, not only those of the saved clauses.
            LinkAllClauses()
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        Finally
            ' because every Office Master now runs as a Cache item independently.

            OfficeMasterCache.SharedManager.UpdateSpecificItemsInCacheAsync(True, suppressValidate, entityIds.ToArray())

            Cursor.Current = Cursors.Default
            Application.UseWaitCursor = False
        End Try
    End Sub

    ''' <summary>
    ''' Publishes every non-excluded office master in the spec, checked out or not, and
    ''' telemetry records only the first clause's title.
    ''' </summary>
    Private Sub PublishAllOfficeMastersToCloud()
        Try
            Dim allEntities = OfficeMasterSpecification.GetAllEntities()
            Dim allOMEntities As List(Of Entity) = allEntities.Where(Function(e) e.IsOfficeMaster AndAlso Not e.IsExcluded).ToList()

            If allOMEntities Is Nothing OrElse allOMEntities.Count() = 0 Then
                'No office master publish, exit sub
                Exit Sub
            Else
                PublishOfficeMastersToCloud(allOMEntities)

                Dim firstEnt As Entity = allOMEntities.First()
                Telemetry.AddEvent("Publish office master", New Dictionary(Of String, String) From {
                    {"Title", firstEnt.Title}
                }, Nothing)
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.ToString())
            Telemetry.TrackException(ex, "Publish Office Master", Microsoft.ApplicationInsights.DataContracts.SeverityLevel.Error, Nothing)
        End Try
    End Sub

    Private Sub PublishOfficeMastersToCloud(entities As List(Of Entity))
        Try

            ' An empty list returns before any service call, which also keeps First() below
            ' from throwing.
            If entities Is Nothing OrElse entities.Count = 0 Then
                Exit Sub
            End If

            Dim omPublish As List(Of OfficeMasterInfoCompressed) = GenerateOfficeMasterDataTransferObjects(entities, True)
            Dim omClient As New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)

            Dim token = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
            omClient.PublishOfficeMaster2(omPublish.ToArray(), token)

            Dim ompEntityIds As Guid() = omPublish.Select(Function(e) e._OfficeMaster_ID).ToArray()

            ' Published office masters are checked back in by office master id straight after
            ' the publish call.
            CheckinOfficeMasters(ompEntityIds)
            Dim omSpec = entities.First().ParentSpec
            ' Inside the office master editor the cache is refreshed synchronously and each
            ' entity's BodyLastModifiedDate is set from the published item. This stops
            ' EnableEditing's newer-than-local test from flagging a clause that was just
            ' published from here.
            If omSpec.IsOfficeMasterEditor Then
                OfficeMasterCache.SharedManager.UpdateSpecificItemsInCache(True, ompEntityIds)
                For Each ompId As Guid In ompEntityIds
                    Dim cacheItem As OMCacheItem = OfficeMasterCache.SharedManager.GetOMByID(ompId, False)
                    ' The entity is looked up by its office master id, so it is found only
                    ' where OfficeMasterID equals EntityID; the others are skipped by the null
                    ' check.
                    Dim ent As Entity = omSpec.GetEntityByID(ompId)
                    If cacheItem IsNot Nothing AndAlso ent IsNot Nothing Then
                        ent.BodyLastModifiedDate = cacheItem.LastModifiedDate
                    End If
                Next
                ' The second argument is the suppressValidate value, as in
                ' SaveOfficeMastersToDraft: False inside the editor, True for specifications
                ' outside it.
                OfficeMasterCache.SharedManager.UpdateSpecificItemsInCacheAsync(True, False, ompEntityIds)
            Else
                OfficeMasterCache.SharedManager.UpdateSpecificItemsInCacheAsync(True, True, ompEntityIds)
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.ToString())
        End Try
    End Sub

#End Region ' Private classes

#Region " Add To Office Master From Job "

    Public Sub LoadDataForAddToOfficeMasterFromJob(sender As System.Object, eventArgs As System.ComponentModel.DoWorkEventArgs)
        ' The argument is an array holding the progress listener, specification, clause id and
        ' parent clause id, in that order.
        Dim worker As ICacheProgress = CType(eventArgs.Argument(0), ICacheProgress)
        Dim specification As Specification = CType(eventArgs.Argument(1), Specification)
        Dim clauseId As Guid = CType(eventArgs.Argument(2), Guid)
        Dim parentClauseId As Guid = CType(eventArgs.Argument(3), Guid)

        Dim entity As Entity 'save as Child
        Dim propertyName As String
        Try
            entity = specification.GetEntityByID(clauseId)
            If entity Is Nothing Then
                Throw New Exception("Unable to find entity in specification")
            End If

            ' load guidance info for entity for later access
            Dim title = CacheAccessor.FormatNotation(entity.Notation, entity.Title, entity.DisplaySuffix)
            propertyName = String.Format("Adding {0}", title)

            ' Progress starts at 30, and the reload loop below spreads a further 30 points.
            Dim progressPercentage As Integer = 30
            worker.Worker.ReportProgress(progressPercentage, {propertyName, "Checking for linked clauses"})
            worker.SetMarquee()

            ' load all down live entities
            Dim allChildEnts = entity.GetDescendantEntities.Where(Function(e) Not e.IsExcluded).ToList()
            Dim entitiesToConvert = allChildEnts
            ' allChildEnts and entitiesToConvert are the same list, and the primary clause is
            ' inserted at index 0, ahead of its descendants.
            entitiesToConvert.Insert(0, entity)
            If worker.Worker.CancellationPending Then Exit Sub

            ' Only checkout records with ActionType 2 are considered, both for blocking here
            ' and for skipping reloads below.
            Dim checkoutItems = specification.MultiplayerManager.GetItems().Where(Function(c) c.ActionType = SelmeLia.CheckoutAction.CheckedOut).ToList()
            ' An item counts as held by someone else when either the machine or the user
            ' differs, so the same user on another machine also blocks.
            Dim checkedOutByOtherUsers As List(Of Entity) = checkoutItems.Join(entitiesToConvert, Function(checkout) checkout.ID, Function(ent) ent.EntityID, Function(checkout, ent) New With {.checkout = checkout, .ent = ent}).Where(Function(a) a.checkout.MachineName <> Environment.MachineName OrElse a.checkout.User <> UserUtility.LoggedInUserID).Select(Function(a) a.ent).ToList()
            For Each checkedOutEntity As Entity In checkedOutByOtherUsers
                checkedOutEntity.UpdateCheckedOutInformation()
            Next
            ' Every check up to the checkout exits before anything is checked out, so none of
            ' them needs a check-in.
            If checkedOutByOtherUsers.Any() Then
                ShowCheckedOutItemMessage(entity, checkedOutByOtherUsers, False)
                Exit Sub
            End If

            Dim entityHasOustandingChanges As List(Of Entity) = EntitiesHaveOutstandingChanges(entitiesToConvert, specification.SaveListManager)
            If entityHasOustandingChanges.Any Then
                ' Cancel is set before the event is raised, so the work ends as cancelled.
                worker.Cancel = True
                RaiseEvent PromptToSaveInJob(specification, entityHasOustandingChanges, entity, parentClauseId)
                Exit Sub
            End If

            'if any are Super Systems then warn the user and cancel Add to office master
            If EntityCollectionContainsSuperSystem(entitiesToConvert, entity) Then
                worker.Cancel = True
                If m_objOwningForm.InvokeRequired Then
                    m_objOwningForm.Invoke(New MethodInvoker(Sub() ShowSuperSystemMessage(entity.Title)))
                Else
                    ShowSuperSystemMessage(entity.Title)
                End If
                Exit Sub
            End If

            'Check if any of the clauses to be added are already part of office master
            Dim allEntitiesWithOMs As Guid() = entitiesToConvert.Where(Function(ent) ent.OfficeMasterID.HasValue AndAlso Not Object.Equals(ent.OfficeMasterID, Guid.Empty)).Select(Function(ent) ent.OfficeMasterID.Value).ToArray()
            Dim allEntitiesWithDistinctOMs As IEnumerable(Of Guid) = allEntitiesWithOMs.Distinct()
            'If the count is unequal then there is atleast 1 Duplicate Office Master
            If allEntitiesWithDistinctOMs.Count() <> allEntitiesWithOMs.Count() Then
                worker.Cancel = True
                ' Only ids carried by more than one clause are passed on, and a message is
                ' built for each of them.
                Dim duplicatedOMGuids() As Guid = allEntitiesWithOMs.GroupBy(Function(g) g).Where(Function(g) g.Count() > 1).Select(Function(g) g.Key).ToArray()
                Dim listOfDuplicates As List(Of String) = GetDuplicatedOfficeMasterErrorMessages(duplicatedOMGuids, entitiesToConvert)
                ShowCantCreateDuplicateOMsMessage(listOfDuplicates)
                Exit Sub
            End If

            'only select those office masters that are not checked out to the specific machine and user
            Dim checkedOutByCurrentUserAndMachine = checkoutItems.Where(Function(c) c.MachineName = Environment.MachineName AndAlso c.User = UserUtility.LoggedInUserID).[Select](Function(c) c.ID)

            ' Clauses already checked out to this user and machine are not reloaded below.
            ' checkedOutByCurrentUserAndMachine is evaluated again on each Contains call.
            Dim entitiesToCheckoutIfNothingHasChanged As List(Of Entity) = entitiesToConvert.Where(Function(ent) Not checkedOutByCurrentUserAndMachine.Contains(ent.EntityID)).ToList()

            If worker.Worker.CancellationPending Then Exit Sub

            ' check all entities out
            Try
                ' Checkout happens before the reload, so the copies read from the cache are of
                ' checked-out clauses.
                Entity.CheckoutEntities(entitiesToConvert, specification)

                If entitiesToCheckoutIfNothingHasChanged.Any() Then

                    If worker.IsMarquee Then
                        worker.SetBlock()
                    End If
                    ' first check out all entities if they haven't changed
                    Dim opName As String = "Getting"
                    ' progressPercentage is an Integer, so each share of the 30 points is
                    ' rounded as it is added. With 3 clauses each step adds 10 and the bar
                    ' ends at 60. With 7 clauses each step is 4.29, rounds to 4, and the bar
                    ' ends at 58.
                    Dim percentageToCompleteForEachOperation As Double = 30 / entitiesToCheckoutIfNothingHasChanged.Count
                    Dim allOperationsCount As Integer = entitiesToCheckoutIfNothingHasChanged.Count
                    For Each childEnt As Entity In entitiesToCheckoutIfNothingHasChanged
                        Dim checkoutClauseTitle = CacheAccessor.FormatNotation(childEnt.Notation, childEnt.Title, childEnt.DisplaySuffix)
                        Dim lastOpTitle As String = $"{opName} {"clauses"}: {entitiesToCheckoutIfNothingHasChanged.IndexOf(childEnt) + 1} of {allOperationsCount} ({checkoutClauseTitle})"
                        progressPercentage += percentageToCompleteForEachOperation
                        worker.Worker.ReportProgress(progressPercentage, {propertyName, lastOpTitle})
                        specification.CacheAccessor.LoadEntityIntoCache(childEnt, False, False, False)
                        ' Exit Sub here still runs the Finally below, which checks every
                        ' entity back in.
                        If worker.Worker.CancellationPending Then Exit Sub
                    Next

                    ' ensure all entities are in cache so we can write the validation changes
                    entitiesToConvert = specification.CacheAccessor.Read(Of Entity).Where(Function(e) entitiesToConvert.Contains(e)).ToList()
                End If
                ' OK, we have the specification and the entities we want to exist in the office master
                ' generate a new specification and add the entities and all ties to that specification
                eventArgs.Result = entitiesToConvert
            Catch ex As Exception
                If Not worker.Worker.CancellationPending Then
                    Entity.CheckinEntities(entitiesToConvert, specification)
                End If
                Throw
            Finally
                ' Entities are checked in here when the work was cancelled, and in the Catch
                ' above when it fails without cancellation. On success
                ' they stay checked out, and AddEntityToOfficeMasterFromJob checks them in
                ' once publishing ends.
                If worker.Worker.CancellationPending Then
                    Entity.CheckinEntities(entitiesToConvert, specification)
                End If
            End Try

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub PublishOfficeMasterClausesFromJob_Worker(sender As System.Object, eventArgs As System.ComponentModel.DoWorkEventArgs)
        Try
            '  By default, this routine is run on a file that has been extracted from a Job
            Dim worker As ICacheProgress = CType(eventArgs.Argument(0), ICacheProgress)
            Dim specification As Specification = CType(eventArgs.Argument(1), Specification)
            Dim allEntities As List(Of Entity) = CType(eventArgs.Argument(2), List(Of Entity))
            Dim entitiesToConvert As List(Of Entity) = CType(eventArgs.Argument(3), List(Of Entity))
            Dim primaryEntityId As Guid = CType(eventArgs.Argument(4), Guid)

            Dim entity As Entity 'save as Child
            Dim propertyName As String 'label
            ' The primary clause must be in entitiesToConvert; it is the clause the progress
            ' labels name.
            entity = entitiesToConvert.FirstOrDefault(Function(e) e.EntityID = primaryEntityId)
            If entity Is Nothing Then
                Throw New Exception("Unable to find primary entity in entitiesToConvert")
            End If

            Dim title = CacheAccessor.FormatNotation(entity.Notation, entity.Title, entity.DisplaySuffix)
            propertyName = $"Adding {title}"

            worker.Worker.ReportProgress(61, {"", ""})
            worker.Worker.ReportProgress(60, {propertyName, ""})

            'simulate progress from 65% to 95%
            Dim progressTokenSource = New CancellationTokenSource()
            Dim progressToken = progressTokenSource.Token
            ' The simulation runs on its own task alongside the service calls below. It only
            ' reports progress and does no publishing.
            Dim progressTask = New Task(Sub() SimulateProgressForPublishFromJob(allEntities, worker, progressToken, 65, 95, propertyName), progressToken)
            progressTask.Start()

            Dim omClient As New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim token = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

            'assign the entities OfficeMasterID before publish to cloud call. 
            'If there is a service issue, it is highly likely that any existing child clause is already in an OM elsewhere.
            Dim oldClauseToOfficeMasterID As Dictionary(Of Guid, Guid) = GetOfficeMasterIdLookup(allEntities, entitiesToConvert, omClient)
            Dim newLinksInAllEntities As List(Of OfficeMasterLinkInfo) = CreateOfficeMasterLinkObjects(allEntities, entitiesToConvert, primaryEntityId, oldClauseToOfficeMasterID)
            ' Links are pushed before ids are written or anything is committed, so a failure
            ' here stops the worker with nothing committed.
            omClient.LinkEntites(newLinksInAllEntities.ToArray(), token) ' this should be one of the last things - previously this fell over if there were issues delinking
            SetEntityOfficeMasterIds(entitiesToConvert, oldClauseToOfficeMasterID)
            specification.CacheAccessor.Commit()

            'Save structure data changes incl. notation
            specification.SaveListManager.SaveStructure()

            ' GenerateOfficeMasterDataTransferObjects skips clauses without an office master
            ' id, so this step depends on SetEntityOfficeMasterIds above.
            PublishOfficeMastersToCloud(entitiesToConvert)
            Telemetry.AddEvent("Office Master added from job", New Dictionary(Of String, String) From {
                {"Title", entity.Title},
                {"FormatedNotation", entity.FormatedNotation}
            }, Nothing)
            'Stop the progress bar simulation now. 
            progressTokenSource.Cancel()
            ' Cancel followed by Wait lets the simulation post its final 95 report before the
            ' worker returns.
            progressTask.Wait()
            Thread.Sleep(500)
            'done
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub SimulateProgressForPublishFromJob(allEntities As List(Of Entity), listener As ICacheProgress, token As CancellationToken, fromPercentage As Decimal, toPercentage As Decimal, progressTitle As String)
        'Shuffle 5 percentage points to the last process
        Dim startingPercentage As Decimal = fromPercentage
        Dim opName As String = "Publishing"
        Dim allOperationsCount As Integer = allEntities.Count
        ' Five points are held back for the final report. From 65 to 95 the loop spreads 25
        ' points, so 5 clauses step through 70, 75, 80, 85 and 90 before the closing 95.
        Dim modifiedToPercentage As Decimal = toPercentage - fromPercentage - 5
        Dim lastOpPercentage As Decimal = modifiedToPercentage / allEntities.Count

        For Each childEnt As Entity In allEntities
            If token.IsCancellationRequested Then
                ' On cancellation the bar jumps straight to the final value.
                listener.Worker.ReportProgress(Convert.ToInt32(toPercentage), {progressTitle, "Finalising..."})
                Exit Sub
            End If

            startingPercentage += lastOpPercentage
            Dim listOfReports = childEnt.GetReports()
            Dim officeMasterReports = listOfReports.Where(Function(r) r.ReportEnum = Report.enumReportTypes.OfficeMaster)
            Dim omTagsTitle = String.Empty
            If officeMasterReports.Count > 0 Then
                For Each rpt As Report In officeMasterReports
                    omTagsTitle = omTagsTitle & rpt.ReportName & "; "
                Next
            End If
            Dim title = CacheAccessor.FormatNotation(childEnt.Notation, childEnt.Title, omTagsTitle)
            Dim lastOpTitle As String = $"Publishing clauses: {allEntities.IndexOf(childEnt) + 1} of {allOperationsCount} ({title})"
            listener.Worker.ReportProgress(Convert.ToInt32(startingPercentage), {progressTitle, lastOpTitle})
            Thread.Sleep(100)
        Next
        listener.Worker.ReportProgress(Convert.ToInt32(toPercentage), {progressTitle, "Finalising..."})
    End Sub

    ''' <summary>
    ''' The arguments are the progress listener, the specification and the prepared prelim
    ''' clause. No checkout or link step runs on this path.
    ''' </summary>
    Public Sub PublishPrelimOfficeMasterClauseFromJob_Worker(sender As System.Object, eventArgs As System.ComponentModel.DoWorkEventArgs)
        '  By default, this routine is run on a file that has been extracted from a Job
        Dim worker As ICacheProgress = CType(eventArgs.Argument(0), ICacheProgress)
        Dim specification As Specification = CType(eventArgs.Argument(1), Specification)
        Dim entity As Entity = CType(eventArgs.Argument(2), Entity)

        Dim title = CacheAccessor.FormatNotation(entity.Notation, entity.Title, entity.DisplaySuffix)
        Dim propertyName As String = $"Adding {title}" 'label

        worker.Worker.ReportProgress(60, {propertyName, "Saving..."})

        specification.CacheAccessor.Commit()
        specification.SaveListManager.SaveStructure()

        worker.Worker.ReportProgress(95, {propertyName, "Publishing..."})
        PublishOfficeMastersToCloud(New List(Of Entity) From {entity})

        Telemetry.AddEvent("Prelim Office Master added from job", New Dictionary(Of String, String) From {
            {"Title", entity.Title},
            {"FormatedNotation", entity.FormatedNotation}
        }, Nothing)
    End Sub
#End Region

    Public Sub AddEntityToOfficeMasterFromJob(ByRef specification As Specification, clauseId As Guid, parentClauseId As Guid)
        Try
            ' Set for the whole operation and reset in Finally, whichever branch exits.
            specification.SuppressEmptyValueUpdate = True

            Dim entity As Entity = specification.GetEntityByID(clauseId) 'save as Child
            If entity Is Nothing Then Exit Sub

            ' is anything parked in this job?
            Dim allClauseItems = entity.GetClauseItemsFromDb()
            Dim itemsParked As List(Of Keyword) = allClauseItems.Where(Function(kw) kw.IsParked).ToList()

            ' A parked clause, or any parked item, only shows the dialog listing them; nothing
            ' is added to office masters on that path.
            If entity.IsParked OrElse itemsParked.Any() Then
                ' get list of parked items
                Dim clauseItemDialogList As List(Of ClauseItemDialog) = New ClauseItemDialogMapper().Map(itemsParked)
                Dim AddToOfficeMasterDialog = New AddToOfficeMaster($"{entity.FormatedNotation} {entity.ClauseTitleFull}", clauseItemDialogList)
                AddToOfficeMasterDialog.ShowDialog()
            Else
                If entity.Type = Entity.enumEntityType.PrelimStandardProject Then
                    ' An unsaved prelim clause is sent back to the job to be saved first, and
                    ' the add stops.
                    If specification.SaveListManager.IsInSaveList(entity) Then
                        RaiseEvent PromptToSaveInJob(specification, New List(Of Entity) From {entity}, entity, parentClauseId)
                        Exit Sub
                    End If
                    Dim prelimEntity As PreliminaryEntity = CType(entity, PreliminaryEntity)

                    Dim frmNewSheet = New frmNewOMPMClause(specification, DorvaBex.Entity.enumEntityType.PrelimStandardProject, prelimEntity, Nothing, m_objLicenceInfo, True)
                    If frmNewSheet.ShowDialog(m_objOwningForm) = DialogResult.OK Then
                        Dim prelimEntityTitle As String = frmNewSheet.ClauseTitle
                        Dim prelimEntityNumber As String = frmNewSheet.ClauseNumber
                        Dim contractCode As String = frmNewSheet.ContractCode
                        Dim newPrelimEntity = prelimEntity.ClonePrelimEntity(prelimEntityNumber, "", prelimEntityTitle, True, SaveListItemType.Structure, Nothing)
                        'add contract xml to clause without Group level contract
                        newPrelimEntity.BodyXml = contractCode
                        Dim guidanceId As String = newPrelimEntity.GuidanceID
                        ' An empty GuidanceID falls back to the clone's Notation.
                        If guidanceId = "" Then
                            guidanceId = newPrelimEntity.Notation
                        End If
                        ' Replaces the text after the last '_' with the new clause number and
                        ' appends _USR, so X_Y_Z with number 12 gives X_Y_12_USR. The id must
                        ' contain '_', otherwise Substring gets a length of -1 and throws.
                        guidanceId = $"{guidanceId.Substring(0, guidanceId.LastIndexOf("_"))}_{prelimEntityNumber}_USR"
                        newPrelimEntity.GuidanceID = guidanceId
                        ' A clone of an office master still carries the source ids. Clearing
                        ' them on the entity and its keywords lets the lines below give the
                        ' clone its own ids instead of the source's.
                        If newPrelimEntity.IsOfficeMaster Then
                            newPrelimEntity.OfficeMasterID = Nothing
                            For Each kw As Keyword In newPrelimEntity.GetAllKeywords
                                kw.OfficeMasterID = Nothing
                            Next
                        End If
                        'set as an office master
                        newPrelimEntity.OfficeMasterID = newPrelimEntity.EntityID
                        newPrelimEntity.Update(Nothing, SaveListItemType.Structure)
                        ' The keyword ids were cleared above, so each keyword now takes its
                        ' own KeywordID.
                        UpdateKeywordsAsOfficeMaster(newPrelimEntity.GetAllKeywords.ToList())
                        Dim prelimOfficeMaster As Entity = newPrelimEntity
                        Dim frmPrelimProgress As New frmCacheProgress(m_objOwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.AddToOfficeMaster))
                        frmPrelimProgress.PublishPrelimOfficeMasterClauseFromJob(Me, specification, prelimOfficeMaster)
                    End If
                Else
                    Dim frm As New frmCacheProgress(m_objOwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.AddToOfficeMaster))
                    frm.LoadDataForAddToOfficeMasterFromJob(Me, specification, clauseId, parentClauseId)

                    If frm.Cancel Then Exit Sub
                    Dim entitiesToConvert As List(Of Entity) = CType(frm.Result, List(Of Entity))

                    If entitiesToConvert Is Nothing OrElse entitiesToConvert.Count = 0 Then
                        Exit Sub
                    End If

                    ' From here the Finally checks in every loaded clause however the block
                    ' ends, including the early Return and a declined dialog.
                    Try
                        entity = entitiesToConvert.FirstOrDefault(Function(e) e.EntityID = clauseId)

                        ' A primary clause that is already an office master is not added
                        ' again; only the cache and the project icons are refreshed.
                        If entity.IsOfficeMaster Then
                            ' we have updated cache -  catch up so it stays in sync.
                            OfficeMasterCache.SharedManager.UpdateCacheAsync(True, True)
                            RaiseEvent UpdateSpecificProjectIcons(clauseId)
                            Return
                        End If


                        ' The dialog lists only the clauses in work without an office master
                        ' id, not every loaded clause.
                        Dim allEntitiesInWorkWithoutPrimarySystem As List(Of Entity) = GetEntitiesToConvertFromAllEntities(entitiesToConvert, clauseId)

                        Dim frmAddOfficeMaster As New SyvoNo.frmAddOfficeMasterFromJob(entity, m_objLicenceInfo)
                        frmAddOfficeMaster.InitChildList(allEntitiesInWorkWithoutPrimarySystem.ToArray())

                        If frmAddOfficeMaster.ShowDialog() <> DialogResult.OK Then
                            Exit Sub
                        End If
                        frm = New frmCacheProgress(m_objOwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.AddToOfficeMaster))
                        frm.PublishOfficeMasterClausesFromJob(Me, specification, entitiesToConvert, allEntitiesInWorkWithoutPrimarySystem, clauseId)
                        RaiseEvent UpdateSpecificProjectIcons(clauseId)
                    Catch ex As Exception
                        Throw
                    Finally
                        Entity.CheckinEntities(entitiesToConvert.ToList(), specification)
                    End Try

                End If
            End If
        Catch ex As Exception
            Throw
        Finally
            specification.SuppressEmptyValueUpdate = False
        End Try
    End Sub

    Private Function GetEntitiesToConvertFromAllEntities(allEntities As List(Of Entity), primaryEntityId As Guid) As List(Of Entity)
        ' clauses worked on in this job that are not yet office masters
        Dim allEntitiesInWork As List(Of Entity) = allEntities.Where(Function(e) (e.EntityID = primaryEntityId Or e.LastModifiedUserID <> Nothing OrElse (e.LastModifiedDate.HasValue AndAlso e.CreatedDate.HasValue AndAlso e.LastModifiedDate > e.CreatedDate) OrElse e.IsUserClause.GetValueOrDefault() OrElse allEntities.Select(Function(f) f.Notation).Where(Function(n) n = e.Notation).Count() > 1) AndAlso Not e.OfficeMasterID.HasValue).ToList()

        ' Entities whose Type is 0 neither start nor continue the walk up to parents.
        Dim nonSystemEntities As IEnumerable(Of Entity) = allEntitiesInWork.Where(Function(e) e.Type <> 0)
        If nonSystemEntities.Any() Then
            ' walk up through the parents of each clause in work
            Dim parentEntities As New List(Of Entity)
            For Each startEntity As Entity In nonSystemEntities
                Dim currentLevel As List(Of Entity) = New List(Of Entity) From {startEntity}
                Do While currentLevel IsNot Nothing AndAlso currentLevel.Count > 0
                    Dim nextLevel As New List(Of Entity)
                    For Each current As Entity In currentLevel
                        ' Each climb adds loaded parents that are not already in work and
                        ' whose Type is not 0, and stops at a level that finds none.
                        Dim parents As List(Of Entity) = current.GetParentEntities().Where(Function(p) allEntities.Contains(p) AndAlso Not allEntitiesInWork.Contains(p) AndAlso p.Type <> 0).ToList()
                        If parents.Count > 0 Then
                            nextLevel.AddRange(parents)
                        End If
                    Next
                    parentEntities.AddRange(nextLevel)
                    currentLevel = nextLevel
                Loop
            Next
            ' Union removes ancestors reached from several starting clauses, and ancestors
            ' that are already office masters are dropped.
            allEntitiesInWork = allEntitiesInWork.Union(parentEntities.Where(Function(e) Not e.IsOfficeMaster)).ToList()
        End If

        Return allEntitiesInWork
    End Function

    Private Sub ShowCheckedOutItemMessage(primaryEntity As Entity, checkedOutEntities As List(Of Entity), isForPublish As Boolean)
        If m_objOwningForm.InvokeRequired Then
            m_objOwningForm.Invoke(New MethodInvoker(Sub() ShowCheckedOutItemMessage(primaryEntity, checkedOutEntities, isForPublish)))
        Else
            Dim cantCheckOutOM = New frmCantCheckoutOM(primaryEntity, checkedOutEntities, isForPublish)
            m_objOwningForm.Cursor = Cursors.Default
            cantCheckOutOM.ShowDialog(m_objOwningForm)
        End If
    End Sub

    Private Sub ShowSuperSystemMessage(entityTitle As String)
        Dim cantAddSuperSystemMainModal As New frmSuperSystemMessage(entityTitle)
        m_objOwningForm.Cursor = Cursors.Default
        cantAddSuperSystemMainModal.ShowDialog(m_objOwningForm)
    End Sub

    Private Sub ShowCantCreateDuplicateOMsMessage(duplicatedOMErrors As List(Of String))
        If m_objOwningForm.InvokeRequired Then
            m_objOwningForm.Invoke(New MethodInvoker(Sub() ShowCantCreateDuplicateOMsMessage(duplicatedOMErrors)))
        Else
            Dim cantCreateDuplicateOMModal As New frmCantCreateDuplicateOM(duplicatedOMErrors)
            m_objOwningForm.Cursor = Cursors.Default
            cantCreateDuplicateOMModal.ShowDialog(m_objOwningForm)
        End If
    End Sub

    Private Function EntitiesHaveOutstandingChanges(entities As List(Of Entity), saveListManager As SaveListManager) As List(Of Entity)
        Return entities.Where(Function(e) saveListManager.IsInSaveList(e)).ToList()
    End Function

    Private Function EntityCollectionContainsSuperSystem(allEntities As List(Of Entity), primaryEntity As Entity) As Boolean
        If allEntities.Any(Function(e) e.EntityID <> primaryEntity.EntityID AndAlso e.Type = Entity.enumEntityType.SuperSystem) Then
            Return True
        End If
        Return False
    End Function

    Private Function GetOfficeMasterIdLookup(allEntities As List(Of Entity), entitiesToBeConverted As List(Of Entity), service As OfficeMastersClient) As Dictionary(Of Guid, Guid)
        'slow way to do it is to iterate through all entities and check to see if the specified entity is a member of an office master - putting a lot of strain on service, especially if doing entire specification
        'better way to do it is to take all entities with an office master and retrieve "list of office masters that exist on server"
        Dim existingOMs As Tuple(Of Guid, Boolean)() = Nothing
        ' Existing ids are checked with one service call rather than one call per clause.
        Dim existingOMIds As Guid() = (From e In allEntities Where e.OfficeMasterID.HasValue AndAlso Not e.OfficeMasterID.Equals(Guid.Empty) Select e.OfficeMasterID.Value).ToArray()
        Dim token As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
        If existingOMIds IsNot Nothing AndAlso existingOMIds.Any Then
            existingOMs = service.DoOfficeMastersExist(existingOMIds, token)
        End If


        'Loop through all entities in the specificaiton and find if which of those office masters exist - convert those entities id to the appropriate office master id
        Dim clauseToOfficeMasterId As New Dictionary(Of Guid, Guid)
        For Each ent As Entity In allEntities
            Dim entityOfficeMasterID As Guid = Guid.Empty
            If Not ent.IsOfficeMaster Then
                If entitiesToBeConverted.Contains(ent) Then
                    ' Clauses being converted use their own EntityID as office master id, as
                    ' the other conversion paths in this class do.
                    entityOfficeMasterID = ent.EntityID
                Else
                    ' Clauses outside the convert list get a fresh random id. It is used only
                    ' in the links and is never written onto the clause.
                    entityOfficeMasterID = Guid.NewGuid()
                End If
            Else
                'in this case - the Office Master exists on the web
                'if the office master is marked as not existing on the web, it may exist in a different specification
                Dim relevantItem As Boolean = existingOMs.Where(Function(status) status.Item1 = ent.OfficeMasterID).Select(Function(s) s.Item2).FirstOrDefault()
                'if the office master already exists, set whether this entity already exists as part of an office master
                If Not relevantItem Then
                    ' from the office masters somewhere else. Just because we call it from another spec.
                    ent.OfficeMasterID = Nothing
                    ' With its OfficeMasterID cleared above, the clause is handled here like
                    ' one that is not an office master.
                    If entitiesToBeConverted.Contains(ent) Then
                        entityOfficeMasterID = ent.EntityID
                    Else
                        entityOfficeMasterID = Guid.NewGuid()
                    End If
                Else
                    entityOfficeMasterID = ent.OfficeMasterID.Value
                End If
            End If
            ' EntityIDs must be unique in allEntities, because Dictionary.Add throws on a
            ' repeat.
            clauseToOfficeMasterId.Add(ent.EntityID, entityOfficeMasterID)
        Next

        Return clauseToOfficeMasterId
    End Function

    Private Function CreateOfficeMasterLinkObjects(entities As List(Of Entity), entitiesToConvert As List(Of Entity), primaryEntityId As Guid, officeMasterIdLookup As Dictionary(Of Guid, Guid)) As List(Of OfficeMasterLinkInfo)
        'Build up object to push up to cloud - parent ent office master id, child ent office master id, child clause (do we need QUAVOVEX ID? I don't think so) set the type to true
        Dim allLinksInWork As New List(Of OfficeMasterLinkInfo)
        For Each entity In entities
            Dim child As Entity = entity

            ' The primary clause never becomes a link child, but it can still be the parent of
            ' clauses below it.
            If child.EntityID = primaryEntityId Then
                ' do nothing - don't want to add primary entity to an office master
            Else
                'export all links within the office master but also links between office masters and live clauses that are part of active keywords
                Dim linkType As Boolean = entitiesToConvert.Contains(child)
                If child.OfficeMasterID.HasValue AndAlso Not child.OfficeMasterID.Equals(Guid.Empty) Then
                    linkType = True
                End If
                ' Only parents being converted produce links, and each child must have an
                ' entry in the lookup or the indexer throws.
                Dim parents = child.GetParentEntities().Where(Function(x) entitiesToConvert.Contains(x)).ToList()
                Dim linkInfo As OfficeMasterLinkInfo
                For Each parentEnt As Entity In parents
                    If officeMasterIdLookup.ContainsKey(parentEnt.EntityID) Then
                        linkInfo = New OfficeMasterLinkInfo()
                        With linkInfo
                            ._Parent_ID = officeMasterIdLookup(parentEnt.EntityID)
                            ._OM_ID = officeMasterIdLookup(child.EntityID)
                            ._QUAVOVEX_ID = If(child.SourceEntityID, Guid.Empty)
                            ._IsOM = linkType
                        End With
                        allLinksInWork.Add(linkInfo)
                    End If
                Next
            End If
        Next
        Return allLinksInWork
    End Function

    Private Sub SetEntityOfficeMasterIds(entities As List(Of Entity), officeMasterIdLookup As Dictionary(Of Guid, Guid))
        For Each entity As Entity In entities
            If Not entity.OfficeMasterID.HasValue OrElse entity.OfficeMasterID.Equals(Guid.Empty) Then
                ' Clauses being converted get the id from the lookup, which is their own
                ' EntityID; clauses that already have an id keep it.
                entity.OfficeMasterID = officeMasterIdLookup(entity.EntityID)
                entity.Update(Nothing, SaveListItemType.Structure)

                'the parent office master is published, and we are now changing the child clause to become an office master
                'so we need to set the child keywords office master ID to be the same as the keyword ID
                Dim allKeywords As List(Of Keyword) = entity.GetAllKeywords.ToList()
                UpdateKeywordsAsOfficeMaster(allKeywords)
            Else
                'BESPOKE - we have a new published office master from a different job with clauses that already exist in this one.
                ' if we can resolve a live office master to an existing local clause, should we update the clauses body
                Dim allKeywords As List(Of Keyword) = entity.GetAllKeywords.ToList()
                UpdateKeywordsAsOfficeMaster(allKeywords)
            End If
        Next
    End Sub

    Private Function GetDuplicatedOfficeMasterErrorMessages(duplicatedOMEntIds() As Guid, allEnts As List(Of Entity)) As List(Of String)
        Try
            Dim returnListOfDuplicates As New List(Of String)
            For Each omGuid As Guid In duplicatedOMEntIds
                Dim foundEnts = allEnts.Where(Function(ent) ent.OfficeMasterID IsNot Nothing AndAlso Not Object.Equals(ent.OfficeMasterID, Guid.Empty) AndAlso ent.OfficeMasterID = omGuid).Select(Function(ent) ent)
                ' Clauses sharing an id are ordered by DisplaySuffix and listed one title per
                ' line, giving one message per id.
                Dim orderedByDisplaySuffix = foundEnts.OrderBy(Function(ent) ent.DisplaySuffix).ToArray()
                If orderedByDisplaySuffix.Any() Then
                    Dim omListString As New Text.StringBuilder
                    For Each ent In orderedByDisplaySuffix
                        omListString.AppendLine(ent.ClauseTitleFull)
                    Next
                    returnListOfDuplicates.Add(omListString.ToString())
                End If
            Next
            Return returnListOfDuplicates
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)

            ' On error an empty list is returned, so the dialog shows no entries.
            Return New List(Of String)
        End Try
    End Function

    Private Sub AddUserCreatedClauseToOfficeMaster(entityType As DorvaBex.Entity.enumEntityType)
        ' Only one office master editor can be open at a time; while one is open the user is
        ' told so and nothing is created.
        If OfficeMastersManager.IsOfficeMasterEditorOpen Then
            'throw message
            ShowSingleOfficeMasterEditorMessage(True)
        Else
            Dim contentManager As AddUserCreatedContent = New AddUserCreatedContent(OfficeMasterSpecification, m_objLicenceInfo, New CreateNewClause(OfficeMasterSpecification, m_objLicenceInfo))
            Dim contentToBeAdded As INewClause = Nothing
            Dim frmContractXml As String = Nothing

            ' create a new specification
            ' add content to the specification
            If entityType = Entity.enumEntityType.ProjectManagementClause Then
                ' Project management clauses use their own form and carry its ContractCode.
                ' Other types use the generic popup, which returns Nothing when cancelled.
                Dim classificationItem As ClassificationItem = Nothing
                Dim outline = New frmNewOMPMClause(OfficeMasterSpecification, entityType, classificationItem, m_objLicenceInfo)
                If outline.ShowDialog(QUAVOVEXFatController.SharedController.OwningForm) <> DialogResult.OK Then Exit Sub

                contentToBeAdded = outline
                frmContractXml = outline.ContractCode
            Else
                contentToBeAdded = contentManager.ShowNewClausePopup(entityType, Nothing, Nothing, Nothing)
            End If

            If contentToBeAdded IsNot Nothing Then
                Dim frmCacheProgress As New frmCacheProgress(m_objOwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.AddToOfficeMaster))
                frmCacheProgress.AddUserCreatedContentToOfficeMaster(Me, contentToBeAdded, contentManager, frmContractXml)
            End If
        End If
    End Sub

    Public Sub AddUserCreatedClauseToOfficeMaster_Worker(sender As System.Object, eventArgs As System.ComponentModel.DoWorkEventArgs)
        Dim worker As frmCacheProgress = CType(eventArgs.Argument(0), frmCacheProgress)
        Dim newClause As INewClause = CType(eventArgs.Argument(1), INewClause)
        Dim contentManager As AddUserCreatedContent = CType(eventArgs.Argument(2), AddUserCreatedContent)
        Dim frmContractXml As String = CType(eventArgs.Argument(3), String)
        Try

            Dim entity As Entity

            contentManager.CreateNewClause(newClause, worker, Nothing, True, True, Guid.Empty, frmContractXml)
            'item gets added to OM spec in CreateNewClause > AddUserCreatedContent
            'need to access it easier / change NewClause so that it doesn't return specification and returns entity instead 

            entity = OfficeMasterSpecification.GetAllEntities().FirstOrDefault()
            ' When there is no entity the user cancelled inside CreateNewClause, and the Else
            ' branch resets the spec.
            If entity IsNot Nothing Then

                entity.OfficeMasterID = entity.EntityID
                entity.Update(Nothing, SaveListItemType.Structure)

                'the parent office master is published, and we are now changing the child clause to become an office master
                'so we need to set the child keywords office master ID to be the same as the keyword ID
                Dim allKeywords As List(Of Keyword) = entity.GetAllKeywords.ToList()
                UpdateKeywordsAsOfficeMaster(allKeywords)

                ' ensure all structure and content changes are committed
                entity.ParentSpec.SaveListManager.SaveStructure()

                ' if cancelled then re-initialise the OM spec and return
                If worker.Worker.CancellationPending Then
                    ' Cancelling after SaveStructure discards the spec by replacing it;
                    ' nothing has been sent to the service yet.
                    InitialiseOfficeMasterSpecification()
                    eventArgs.Cancel = True
                    Exit Sub
                End If

                ' save
                Dim propertyName As String = $"Adding {entity.FormatedNotation} {entity.Title}" ' label

                worker.Worker.ReportProgress(92, {propertyName, "Saving draft..."})
                ' Cancel is disabled before the draft save, since from here on the clause is
                ' sent to the service.
                worker.SetCancelEnabled(False)
                ' OfficeMasterID was set to EntityID above, so this id matches the EntityID
                ' filter in SaveOfficeMastersToDraft.
                SaveOfficeMastersToDraft(New List(Of Guid) From {entity.OfficeMasterID.Value})

                ' open
                worker.Worker.ReportProgress(95, {propertyName, "Opening..."})
                ' The editor event is raised on the UI thread because this code runs in the
                ' background worker.
                If m_objOwningForm.InvokeRequired Then
                    m_objOwningForm.Invoke(New MethodInvoker(Sub() RaiseEvent DisplayOfficeMasterEditor(entity)))
                Else
                    RaiseEvent DisplayOfficeMasterEditor(entity)
                End If
            Else
                ' user selected cancel - nothing to save
                InitialiseOfficeMasterSpecification()
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            worker.ErrorHandler(ex)
        End Try
    End Sub

    Public Sub RemoveOfficeMaster(objClauseNodeInfo As FenneTro.QUAVOVEXNavigatorNodeTag)

        ' Removal is blocked only when the clause is in the spec open in the editor; other
        ' office masters can be removed while it is open.
        If isEditorOpen Then
            Dim entity = OfficeMasterSpecification.GetEntityByID(objClauseNodeInfo.ClauseID)
            If entity IsNot Nothing Then
                MessageBox.Show(m_objOwningForm, "This Office Master is currently open in an editor. " & vbCrLf & "Please close before removing.", "Cannot Remove from Office Masters", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
        End If

        ' A clause not marked as published is treated as a draft.
        DeleteOfficeMaster(objClauseNodeInfo.ClauseID, Not objClauseNodeInfo.IsPublishedOfficeMaster)
    End Sub

    Private Sub DeleteOfficeMaster(objGuid As Guid, bIsDraft As Boolean)

        ' The item is refreshed first so the dialog shows current data; a missing item only
        ' triggers a full cache refresh.
        OfficeMasterCache.SharedManager.UpdateSpecificItemsInCache(True, {objGuid})

        Dim cacheItem As OMCacheItem = OfficeMasterCache.SharedManager.GetOMByID(objGuid, bIsDraft)
        If cacheItem IsNot Nothing Then
            Dim deleteConfirmationForm = New frmDeleteOfficeMaster(cacheItem, m_objLicenceInfo)

            If deleteConfirmationForm.ShowDialog(m_objOwningForm) = DialogResult.OK Then

                ' The dialog decides which ids are deleted, which may be more than the one
                ' selected, and all of them use the same draft or published endpoint.
                For Each guidToBeDeleted As Guid In deleteConfirmationForm.GuidsToDelete
                    DeleteOfficeMasterInCloud(guidToBeDeleted, bIsDraft)
                Next

                OfficeMasterCache.SharedManager.UpdateCacheAsync(True, True)
            Else
                ' must be cancel - don't do anything (bag it)
                Exit Sub
            End If
        Else
            OfficeMasterCache.SharedManager.UpdateCacheAsync(True, True)
        End If

    End Sub

    Public Sub DeleteOfficeMasterInCloud(officeMasterId As Guid, bIsDraft As Boolean)
        Dim omClient As New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
        Dim token As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
        If bIsDraft Then
            omClient.DeleteDraftOfficeMaster(officeMasterId, False, token)
        Else
            omClient.DeletePublishedOfficeMaster(officeMasterId, False, False, token)
        End If
    End Sub

    Friend Function IsDuplicateOk(ByRef classificationItems() As EntityClassificationItem, isFromResources As Boolean, Optional clausesToBeRemoved() As String = Nothing) As Boolean
        'This only allows only the first Tag being considered for all Entities / Classifications when adding to clause or from external clause
        'It also expects only 1 for save, cancel logic, if any tags are added then we need to have partial save for some clauses and not all

        'we need to loop through all the existing entities and add the tag to each entity. 
        'If the user presses Cancel, we need to see if any tag's were saved and if so then abort the save (call Cancel())
        'else we accept all tags on all entities in Eaves (call Save())
        Dim allEntities As Entity() = OfficeMasterSpecification.GetAllEntities()

        Dim allEntitiesThatNeedTagOperation = allEntities.Where(Function(e) Not e.IsExcluded)
        If allEntitiesThatNeedTagOperation.Any() Then
            ' Opens its own batch and replaces any list started by BeginOfficeMasterUpdate.
            ' Once saved below it is set to Nothing, so a later EndOfficeMasterUpdate finds
            ' nothing to save.
            m_officeMasterIdsToSave = New List(Of Guid)
            For Each e In allEntitiesThatNeedTagOperation
                ' Clauses named in clausesToBeRemoved are skipped, so their original data
                ' stays untouched.
                If clausesToBeRemoved IsNot Nothing AndAlso clausesToBeRemoved.Contains(e.EntityID.ToString()) Then
                    'eventually we need to rollback the changes (just removing adding to the savelist doesn't do anything as we still have the original body backed)
                    'instead of doing an Abort we only need to remove that clause from save and not add to the savelist so the parked data maintains the ORIGINAL data
                    Continue For
                End If
                ' Add the tag to the live current item
                If classificationItems.Any(Function(ci) ci.FriendlyNotation.Contains(e.CAWSNotation)) Then
                    ' A clause matches when its CAWSNotation appears anywhere in an item's
                    ' FriendlyNotation. False is passed because the per-item loop below does
                    ' the tag check.
                    AddEntityToSaveList(e, False)
                End If
            Next
            If m_officeMasterIdsToSave.Any() Then
                'We are not offering a choice of cancel / save anymore now that multiple clauses are shown and each offers a choice,
                SaveOfficeMastersToDraft(m_officeMasterIdsToSave)
                m_officeMasterIdsToSave = Nothing
            End If

        End If

        Dim allResults As Boolean = True
        'For all other entities right back to the original duplicate creator, this logic of checking for duplicates is done at the service layer.
        For Each classifyItem In classificationItems
            ' The first item that returns False stops the loop; with no items the result is
            ' True.
            If Not AddTagIfRequired(classifyItem, isFromResources) Then
                allResults = False
                Exit For
            End If
        Next

        Return allResults
    End Function

    ''' <summary>
    ''' Examine and process tag checking and renaming to where clause meets an existing clause in office master
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns>A Boolean result value representing the save decision in the dialog</returns>
    Private Function AddTagIfRequired(entity As Entity) As Boolean
        ' CAWSNotation must contain '/', otherwise index 1 on the next line throws.
        Dim clsCl As String = entity.CAWSNotation.Split("/")(0)
        Dim clsNbre As String = entity.CAWSNotation.Split("/")(1)
        Dim reports = entity.GetReports.Where(Function(r) r.ReportEnum = Report.enumReportTypes.OfficeMaster)
        Dim tags As String() = reports.Select(Function(r) r.ReportName).ToArray
        ' Guid.Empty means no clause is excluded from the duplicate check.
        Dim existsResult = GetDoesAddCauseDuplicateResult(clsCl, clsNbre, entity.Title, tags, Guid.Empty)
        Select Case existsResult
            ' AlreadyExistsAsOfficeMaster lets the user pick tags and returns their choice. An
            ' invalid classification or clause number returns False, and any other result
            ' returns True.
            Case QUAVOVEXOnlineServiceOfficeMastersResult.AlreadyExistsAsOfficeMaster
                'BESPOKE - break button - also used to Rename if already exists in OMs - change to decision year / no / stop.
                'Redo this dialog which fires just before publish, arms the next one and tells the user that their clause will automatically be tagged and renamed at the end of publish missing and renamed. They have one chance to agree / disagree / abort.
                Return AddTagToEntity(entity, clsCl, clsNbre)
                'For all other results just return a true - ie an abort on an invalid result and a proceed to publish on success
            Case QUAVOVEXOnlineServiceOfficeMastersResult.InvalidClassificationOrClauseNumber
                Return False
            Case Else
                Return True
        End Select
    End Function

    Private Function AddTagIfRequired(classificationItem As EntityClassificationItem, isFromResources As Boolean) As Boolean
        Dim clsCl As String = classificationItem.FriendlyNotation.Split("/")(0)
        Dim clsNbre As String = classificationItem.ClauseNumber
        Dim tags As String() = classificationItem.OfficeMasterTags
        Dim idToIgnore As Guid = Guid.Empty
        If Not isFromResources Then
            ' When the item is not from resources and is already an office master, its own
            ' ClauseID is passed as idToIgnore; otherwise Guid.Empty is passed.
            idToIgnore = If(classificationItem.IsOfficeMaster.GetValueOrDefault(), classificationItem.ClauseID, Guid.Empty)
        End If
        Dim existsResult = GetDoesAddCauseDuplicateResult(clsCl, clsNbre, classificationItem.Title, tags, idToIgnore)
        Select Case existsResult
            Case QUAVOVEXOnlineServiceOfficeMastersResult.AlreadyExistsAsOfficeMaster
                'BESPOKE - break button - also used to Rename if already exists in OMs - change to decision year / no / stop.
                'Redo this dialog which fires just before publish, arms the next one and tells the user that their clause will automatically be tagged and renamed at the end of publish missing and renamed. They have one chance to agree / disagree / abort.
                Return AddTagToClassificationItem(classificationItem, clsCl, clsNbre)
            Case QUAVOVEXOnlineServiceOfficeMastersResult.InvalidClassificationOrClauseNumber
                Return False
            Case Else
                Return True
        End Select
    End Function

    Private Function GetDoesAddCauseDuplicateResult(clauseClassification As String, clauseNumber As String, clauseTitle As String, existingTags As String(), idToIgnore As Guid) As QUAVOVEXOnlineServiceOfficeMastersResult
        Dim omClient As New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
        Dim token As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
        Return omClient.DoesAddCauseDuplicate(clauseClassification, clauseNumber, clauseTitle, existingTags, token, idToIgnore)
    End Function

    Private Function AddTagToEntity(entity As Entity, clauseClassification As String, clauseNumber As String) As Boolean
        Dim frmOMClauseTag As New frmOMClauseTag(m_objLicenceInfo, True, clauseClassification, clauseNumber, entity.Title, Nothing, Guid.Empty)
        If frmOMClauseTag.ShowDialog() = DialogResult.OK Then
            'Our tag now becomes a report in the collection of reports in the clause
            For Each tag In frmOMClauseTag.Tags
                ' A new report is created for every chosen tag, with no ReportID set and no
                ' search for an existing report of the same name.
                Dim report As Report = Report.CreateReport(OfficeMasterSpecification)
                report.ReportEnum = Report.enumReportTypes.OfficeMaster
                report.ReportName = tag
                report.Add(False, Nothing, SaveListItemType.Structure)

                Dim eRptLink As EntityReportLinkInfo = EntityReportLinkInfo.CreateEntityReportLinkInfo(entity, report)
                eRptLink.Add(False, Nothing, SaveListItemType.Structure)
            Next

            Return True
        Else
            Return False
        End If
    End Function

    Private Function AddTagToClassificationItem(classificationItem As EntityClassificationItem, clauseClassification As String, clauseNumber As String) As Boolean
        Dim frmOMClauseTag As New frmOMClauseTag(m_objLicenceInfo, True, clauseClassification, clauseNumber, classificationItem.Title, Nothing, Guid.Empty)
        If frmOMClauseTag.ShowDialog() = DialogResult.OK Then
            'Our tag now becomes a report in the collection of reports in the clause
            classificationItem.OfficeMasterTags = frmOMClauseTag.Tags.ToArray()
            Return True
        Else
            Return False
        End If
    End Function

End Class
