Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneRen
Imports NorleZo
Imports QUAVOVEXLogging

''' <summary>
''' Sign-in and sign-out, the start-up checks (service messages, connection), a lost connection,
''' and the Updates (validate) status shown on the status bar and the Updates ribbon tab.
''' </summary>
Partial Public Class QUAVOVEXFatController
    Implements IDisposable, INBSUIManager

#Region "Sign in / sign out"

    ''' <summary>
    ''' Signs in from read-only mode (the status bar's read-only button, the ribbon and the
    ''' backstage). An open job is closed first, since it was opened under the old licence.
    ''' </summary>
    Private Sub DoLogin(sender As Object, e As EventArgs)
        m_objOwner.Office2007StartButton1.ClosePopup()
        If m_objSpec IsNot Nothing AndAlso Not CloseDocument() Then Return
        If Not ConnectionTestSucceeded() Then Return
        CheckLicence("")
    End Sub

    ''' <summary>
    ''' Signs the user in and checks the licence. Anything but a licence that passes leaves the
    ''' program read only; Nothing back from the licensing manager means it failed for good, and
    ''' it has told the user that the program will close.
    ''' </summary>
    Private Sub CheckLicence(strEmail As String)
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim objLicence As LicenceInfo = m_objLicensingManager.DoSignInAndLicenceCheck(strEmail)

        If objLicence Is Nothing Then
            m_objOwner.Close()
            Return
        End If

        If objLicence.Result_Success AndAlso Not objLicence.ReadOnlyMode Then
            LoginComplete(objLicence)
            m_objLicensingManager.StartPingTimer()
        Else
            ' Refused, cancelled or read only chosen: the session runs on the read-only licence.
            PermissionsManager.SharedManager.SetDefaultPermissions()
            LoginComplete(LicenceInfo.GetReadOnlyLicence)
        End If

        UpdateSignInCommands()
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Releases the licence and carries on read only; the open job is closed first.
    ''' </summary>
    Private Sub DoLogout(sender As Object, e As EventArgs)
        m_objOwner.Office2007StartButton1.ClosePopup()
        If m_objSpec IsNot Nothing AndAlso Not CloseDocument() Then Return

        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        m_objLicensingManager.StopPingTimer()
        Try
            m_objLicensingManager.DoSignOutCurrentUser(m_objLicenceInfo)
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try
        QuadaTix.StatLogger.Log("Application", "LogOff", "OK", False)

        PermissionsManager.SharedManager.SetDefaultPermissions()
        LoginComplete(LicenceInfo.GetReadOnlyLicence)
        m_objDocumentTabManager.LogOutComplete()
        UpdateSignInCommands()
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lets the user take or give back library seats of the licence.
    ''' </summary>
    Private Sub ChangeLibraries(sender As Object, e As EventArgs)
        If m_objLicenceInfo Is Nothing OrElse m_objLicenceInfo.ReadOnlyMode Then Return
        m_objOwner.Office2007StartButton1.ClosePopup()

        ' The seats held now: one entry a library of the licence that this user holds.
        Dim colSeats As New List(Of QUAVOVEXSpecLicensingWebService.LibraryInfo)
        Dim objLibraries = m_objLicensingManager.GetLibrariesForCurrentLicence()
        If objLibraries IsNot Nothing AndAlso objLibraries.Result.Success Then
            For Each objLibrary In objLibraries.Libraries
                If objLibrary.HasLibrary Then colSeats.Add(objLibrary)
            Next
        End If

        Dim intBefore As Integer = m_objLicenceInfo.TechnicalContent
        m_objLicensingManager.ChangeLibraries(colSeats, m_objLicenceInfo)
        ' Seats may change even when the user cancels, so the content is compared either way.
        If m_objLicenceInfo.TechnicalContent <> intBefore Then
            m_objLicensingManager_LibrariesChanged(m_objLicenceInfo.TechnicalContent)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the sign-in and sign-out entries in step with the licence held.
    ''' </summary>
    Private Sub UpdateSignInCommands()
        Dim bSignedIn As Boolean = m_objLicenceInfo IsNot Nothing AndAlso Not m_objLicenceInfo.ReadOnlyMode

        LoginCommand.Enabled = Not bSignedIn
        BackstageLoginCommand.Enabled = Not bSignedIn
        BackstageLoginCommand.Visible = Not bSignedIn
        LogoutCommand.Enabled = bSignedIn
        BackstageLogoutCommand.Enabled = bSignedIn
        BackstageLogoutCommand.Visible = bSignedIn
        ChangeLibrariesCommand.Enabled = bSignedIn

        m_objOwner.biReadOnly.Visible = Not bSignedIn
        m_objOwner.StatusBar.RecalcLayout()
    End Sub

    Private Sub m_objLicensingManager_PermissionsChanged()
        UpdatePermissionsStatusBar()
        SetValidateStatusBarAndRibbonOptions(m_objSpec IsNot Nothing)
    End Sub

    ''' <summary>
    ''' The licence was taken away (the user was booted): the program carries on read only.
    ''' </summary>
    Private Sub m_objLicensingManager_LicenseDisconnected()
        If m_objSpec IsNot Nothing Then CloseDocument()
        PermissionsManager.SharedManager.SetDefaultPermissions()
        LoginComplete(LicenceInfo.GetReadOnlyLicence)
        UpdateSignInCommands()
    End Sub

    Private Sub m_objLicensingManager_ConnectionLost()
        LostConnectionShown()
    End Sub

    ''' <summary>
    ''' Pings the licensing service now (an editor was refused by a service). Read only there is
    ''' no licence to ping.
    ''' </summary>
    Public Function ForceTimedPing() As Boolean
        If m_objLicenceInfo Is Nothing OrElse m_objLicenceInfo.ReadOnlyMode Then Return False
        Return m_objLicensingManager.ForceTimedPing()
    End Function

#End Region

#Region "Start-up checks"

    ''' <summary>
    ''' Shows the service messages fetched at start. A blocking message closes the program, a
    ''' read-only one (when the user accepts it) opens it read only.
    ''' </summary>
    Private Function DoServiceMessagesAndBlock() As ServiceMessageResult
        If m_colMessages Is Nothing OrElse m_colMessages.Count = 0 Then Return ServiceMessageResult.ContinueLogIn

        Select Case ServiceMessages.ServiceMessageManager.ShowMessages(m_colMessages, m_objOwner, AddressOf CheckForUpdates)
            Case ServiceMessages.Enums.ServiceMessageOutcome.Block
                m_boolBlockSoftware = True
                Return ServiceMessageResult.BlockSoftware
            Case ServiceMessages.Enums.ServiceMessageOutcome.ReadOnly
                Return ServiceMessageResult.ReadOnlyMode
            Case Else
                Return ServiceMessageResult.ContinueLogIn
        End Select
    End Function

    ''' <summary>
    ''' The results of the start-up probes: the content services answered with a version this
    ''' program works with, and the licensing service is there. On failure the user is told and
    ''' the program goes on read only, with the no-connection button on the status bar.
    ''' </summary>
    Private Function ConnectionTestSucceeded() As Boolean
        Dim strProblem As String = Nothing

        If m_objPingTestResults Is Nothing OrElse m_objPingTestResults.Exception IsNot Nothing Then
            strProblem = "The online resources could not be reached."
        ElseIf Not m_objPingTestResults.IsCorrectWebServiceVersion Then
            strProblem = "The online resources are not the version this software needs."
        ElseIf Not m_boolIsLicensingServiceAvail Then
            strProblem = "The licensing service could not be reached."
        End If

        If strProblem IsNot Nothing Then
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, strProblem)
            MessageBox.Show(m_objOwner, strProblem & Environment.NewLine & Environment.NewLine & "The software will open in read only mode.",
                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            LostConnectionShown()
            Return False
        End If

        If Not m_objPingTestResults.IsCorrectClientVersion Then
            ' A compulsory upgrade: the user is pointed at its help page and the program stays
            ' read only.
            m_boolBlockSoftware = True
            Dim btnHelp As New Command()
            btnHelp.Text = "<b>How do I upgrade?</b>"
            AddHandler btnHelp.Executed, AddressOf ShowCompulsoryUpgradeHelp
            Dim tdi As New TaskDialogInfo(Application.ProductName, eTaskDialogIcon.Exclamation, "Upgrade required",
                                          "This version of the software is no longer supported. Please upgrade to the latest version; until then the software opens in read only mode.",
                                          eTaskDialogButton.Ok)
            tdi.Buttons = {btnHelp}
            TaskDialog.Show(m_objOwner, tdi)
            Return False
        End If

        Return True
    End Function

#End Region

#Region "Lost connection"

    ''' <summary>
    ''' A service stopped answering: the no-connection button shows on the status bar, and its
    ''' command retries.
    ''' </summary>
    Private Sub LostConnectionShown()
        If m_objOwner Is Nothing Then Return
        If m_objOwner.InvokeRequired Then
            m_objOwner.Invoke(New MethodInvoker(AddressOf LostConnectionShown))
            Return
        End If
        LostConnectionCommand.Enabled = True
        m_objOwner.biNoConnection.Visible = True
        m_objOwner.StatusBar.RecalcLayout()
    End Sub

    ''' <summary>
    ''' The no-connection button: the services are probed again; when they answer, the button goes
    ''' and, read only, the user is offered to sign in.
    ''' </summary>
    Private Sub LostConnection(sender As Object, e As EventArgs)
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        m_objPingTestResults = ElteNex.Util.NextGenServicesPingTestResult.PingTestWebService()
        m_boolIsLicensingServiceAvail = LicensingManager.IsLicensingServiceAvailable()
        Windows.Forms.Cursor.Current = Cursors.Default

        If m_objPingTestResults.Exception Is Nothing AndAlso m_boolIsLicensingServiceAvail Then
            LostConnectionCommand.Enabled = False
            m_objOwner.biNoConnection.Visible = False
            m_objOwner.StatusBar.RecalcLayout()
            If m_objLicenceInfo Is Nothing OrElse m_objLicenceInfo.ReadOnlyMode Then DoLogin(sender, e)
        Else
            MessageBox.Show(m_objOwner, "The online resources still cannot be reached.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

#End Region

#Region "Updates (validate) status"

    ''' <summary>
    ''' Shows the job's Updates state on the status bar. bShow makes the status item appear; a
    ''' change made in the job itself (accept, reject, refresh) passes False and only updates an
    ''' item already shown.
    ''' </summary>
    Private Sub SetValidateStatus(eStatus As ValidateStatus, bShow As Boolean)
        If m_objOwner Is Nothing Then Return
        If m_objOwner.InvokeRequired Then
            m_objOwner.Invoke(Sub() SetValidateStatus(eStatus, bShow))
            Return
        End If

        Dim objItem As ButtonItem = m_objOwner.biValidateStatus
        Dim strText As String
        Dim strTip As String

        Select Case eStatus
            Case ValidateStatus.SpecUpToDate
                strText = SPEC_UP_TO_DATE_STATUS_STRING
                strTip = "The job is up to date with QUAVOVEX and the office masters."
            Case ValidateStatus.SpecOutOfDate
                Dim bQUAVOVEX As Boolean = m_objSpec IsNot Nothing AndAlso m_objSpec.HasOutstandingValidateActions(OutstandingValidateSummary.SourceType.QUAVOVEX)
                Dim bOM As Boolean = m_objSpec IsNot Nothing AndAlso m_objSpec.HasOutstandingValidateActions(OutstandingValidateSummary.SourceType.OfficeMaster)
                If bQUAVOVEX AndAlso Not bOM Then
                    strText = SPEC_OUT_OF_DATE_WITH_QUAVOVEX_ONLY_STATUS_STRING
                ElseIf bOM AndAlso Not bQUAVOVEX Then
                    strText = SPEC_OUT_OF_DATE_WITH_OM_ONLY_STATUS_STRING
                Else
                    strText = SPEC_OUT_OF_DATE_STATUS_STRING
                End If
                strTip = "There are updates for this job. Click to see them."
            Case ValidateStatus.SpecCheckingForUpdates
                strText = SPEC_CHECKING_STATUS_STRING
                strTip = "Checking for updates to the content of this job."
            Case ValidateStatus.SpecSuppressed
                strText = SPEC_SUPPRESSED_STATUS_STRING
                strTip = "Updates have been stopped for this job."
            Case Else
                HideValidateStatus()
                Return
        End Select

        objItem.Text = strText
        m_objOwner.sttValidateTooltip.SetSuperTooltip(objItem, New SuperTooltipInfo("Updates", "", strTip, Nothing, Nothing, eTooltipColor.Gray))
        If bShow Then objItem.Visible = True
        m_objOwner.biOMValidateStatus.Visible = False
        m_objOwner.StatusBar.RecalcLayout()
    End Sub

    Private Sub HideValidateStatus()
        If m_objOwner Is Nothing Then Return
        m_objOwner.biValidateStatus.Visible = False
        m_objOwner.StatusBar.RecalcLayout()
    End Sub

    ''' <summary>
    ''' With no job open, the status bar shows whether the office masters are up to date (for a
    ''' user who may update them); with a job open its own status stands instead.
    ''' </summary>
    Private Sub SetOMValidateStatus()
        If m_objOwner Is Nothing Then Return
        If m_objOwner.InvokeRequired Then
            m_objOwner.Invoke(New MethodInvoker(AddressOf SetOMValidateStatus))
            Return
        End If

        Dim objItem As ButtonItem = m_objOwner.biOMValidateStatus
        Dim bShow As Boolean = m_objSpec Is Nothing AndAlso
                               m_objLicenceInfo IsNot Nothing AndAlso Not m_objLicenceInfo.ReadOnlyMode AndAlso
                               PermissionsManager.SharedManager.CanUpdateOfficeMasters

        If bShow Then
            Dim objCache = SyvoNo.OfficeMasterCache.SharedManager
            Dim bOutOfDate As Boolean = objCache IsNot Nothing AndAlso CBool(objCache.HasOutstandingValidateActions())
            If objCache IsNot Nothing AndAlso objCache.OngoingValidateUpdate Then
                objItem.Text = OM_CHECKING_STATUS_STRING
            ElseIf bOutOfDate Then
                objItem.Text = OM_OUT_OF_DATE_STATUS_STRING
            Else
                objItem.Text = OM_UP_TO_DATE_STATUS_STRING
            End If
            OMValidateReportCommand.Enabled = True
            OMValidateStatusCommand.Enabled = True
            m_objOwner.biValidateStatus.Visible = False
        End If

        objItem.Visible = bShow
        m_objOwner.StatusBar.RecalcLayout()
    End Sub

    ''' <summary>
    ''' The office master cache was reloaded while a job is open: the job counts as out of date
    ''' when it, or an office master it uses, has an update waiting.
    ''' </summary>
    Private Sub SetValidateStatusFromOMCache()
        If m_objSpec Is Nothing Then
            SetOMValidateStatus()
            Return
        End If
        If m_objSpec.HasOutstandingValidateActions() Then
            SetValidateStatus(ValidateStatus.SpecOutOfDate, True)
        Else
            SetValidateStatus(ValidateStatus.SpecUpToDate, True)
        End If
    End Sub

    ''' <summary>
    ''' Enables the Updates entries (status bar menu and ribbon) for an open job, as far as the
    ''' job's Updates options and the user's permissions allow.
    ''' </summary>
    Private Sub SetValidateStatusBarAndRibbonOptions(bEnabled As Boolean)
        Dim bJob As Boolean = bEnabled AndAlso m_objSpec IsNot Nothing
        Dim bSuppressed As Boolean = False
        Dim bHidden As Boolean = False
        Dim bCanUpdate As Boolean = False

        If bJob Then
            Dim objOptions As ValidateOptions = ValidateOptions.CurrentOptions
            bSuppressed = objOptions.GetIsSuppressed()
            bHidden = objOptions.GetIsHidden()
            bCanUpdate = objOptions.HasPermissionToUpdateSpecifications(False)
        End If

        ValidateReportCommand.Enabled = bJob
        ValidateReportRibbonCommand.Enabled = bJob
        ValidateStatusCommand.Enabled = bJob
        ValidateForceCommand.Enabled = bCanUpdate AndAlso Not bSuppressed

        ValidateSuppressCommand.Enabled = bCanUpdate AndAlso Not bSuppressed
        ValidateSuppressRibbonCommand.Enabled = ValidateSuppressCommand.Enabled
        ValidateUnSuppressCommand.Enabled = bCanUpdate AndAlso bSuppressed
        ValidateUnSuppressRibbonCommand.Enabled = ValidateUnSuppressCommand.Enabled

        ValidateHideCommand.Enabled = bJob AndAlso Not bSuppressed AndAlso Not bHidden
        ValidateHideRibbonCommand.Enabled = ValidateHideCommand.Enabled
        ValidateUnHideCommand.Enabled = bJob AndAlso bHidden
        ValidateUnHideRibbonCommand.Enabled = ValidateUnHideCommand.Enabled
    End Sub

    ''' <summary>
    ''' Checks for updates now, when the user may update jobs and Updates run for this job.
    ''' </summary>
    Private Sub ForceValidate()
        If m_objSpec Is Nothing Then Return
        If Not ValidateOptions.CurrentOptions.HasPermissionToUpdateSpecifications(True) Then Return
        m_objValidateManager.ForceResetPollingTimer()
        JalriVik.Insights.Client.Telemetry.AddEvent("Force Update Check", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Tells the navigators, editors and guidance that the job's updates changed.
    ''' </summary>
    Private Sub PostValidateChangedNotification()
        PostValidateNotification("Validate.Changed")
    End Sub

    Private Sub PostValidateNotification(strName As String)
        If m_objSpec Is Nothing Then Return
        Dim objUserInfo As New Hashtable
        objUserInfo.Add("Specification", m_objSpec)
        NotificationCentre.DefaultCentre.PostNotification(strName, Me, objUserInfo)
    End Sub

    ''' <summary>
    ''' Stops Updates for the job (for every user of it) until they are started again.
    ''' </summary>
    Private Sub DoSuppressValidateNotifications(sender As Object, e As EventArgs)
        If m_objSpec Is Nothing OrElse m_objLicenceInfo Is Nothing Then Return
        If ValidateOptions.CurrentOptions.SuppressValidate(m_objLicenceInfo.CurrentUser.DID) Then
            m_objValidateManager.AbortPollingTimer(False, False)
            PostValidateNotification("Validate.Suppressed")
            m_objValidateManager_ValidateSuppressed()
        End If
    End Sub

    Private Sub DoUnSuppressValidateNotifications(sender As Object, e As EventArgs)
        If m_objSpec Is Nothing OrElse m_objLicenceInfo Is Nothing Then Return
        If ValidateOptions.CurrentOptions.UnsuppressValidate(m_objLicenceInfo.CurrentUser.DID) Then
            SetValidateStatusBarAndRibbonOptions(True)
            PostValidateChangedNotification()
            m_objValidateManager.ForceResetPollingTimer()
            JalriVik.Insights.Client.Telemetry.AddEvent("Updates Unsuppressed", Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Hides the update flags for this user; Updates go on being checked.
    ''' </summary>
    Private Sub DoHideValidateNotifications(sender As Object, e As EventArgs)
        If m_objSpec Is Nothing OrElse m_objLicenceInfo Is Nothing Then Return
        Dim objUser = m_objLicenceInfo.CurrentUser
        ValidateOptions.CurrentOptions.SetIsHidden(objUser.DID, objUser.EmailAddress, True)
        PostValidateNotification("Validate.Suppressed")
        m_objValidateManager_ValidateHidden()
    End Sub

    Private Sub DoUnHideValidateNotifications(sender As Object, e As EventArgs)
        If m_objSpec Is Nothing OrElse m_objLicenceInfo Is Nothing Then Return
        Dim objUser = m_objLicenceInfo.CurrentUser
        ValidateOptions.CurrentOptions.SetIsHidden(objUser.DID, objUser.EmailAddress, False)
        SetValidateStatusBarAndRibbonOptions(True)
        PostValidateChangedNotification()
        m_objValidateManager.ForceResetPollingTimer()
    End Sub

    ''' <summary>
    ''' The office masters' update report.
    ''' </summary>
    Private Sub DoShowOMValidateTechnicalOverview(sender As Object, e As EventArgs)
        m_objDocumentTabManager.DisplayOMValidateSummaryReport()
    End Sub

    ''' <summary>
    ''' Feedback on an update goes to the support site, as the Help command does.
    ''' </summary>
    Private Sub DoValidateFeedbackOfficeMaster(sender As Object, e As EventArgs)
        ElteNex.Help.HelpManager.ShowSupportWebsite()
    End Sub

    Private Sub DoValidateFeedbackQUAVOVEX(sender As Object, e As EventArgs)
        ElteNex.Help.HelpManager.ShowSupportWebsite()
    End Sub

#End Region

#Region "Empty values"

    ''' <summary>
    ''' Counts the job's empty values (as the empty values report lists them) on the window's thread,
    ''' the thread that changes the job's cache and save list, then shows the count on the status
    ''' bar's empty values button.
    ''' </summary>
    Private Sub CountEmptyValuesForStatusBar()
        Dim objSpec As Specification = m_objSpec
        If objSpec Is Nothing OrElse m_objOwner Is Nothing Then Return

        Dim intCount As Integer
        SyncLock m_emptyCountLock
            Try
                intCount = objSpec.GetEmptyKeywordValues().Count(Function(objKeyword) objKeyword.KeywordStatus = Keyword.KeywordStatuses.Visible)
            Catch ex As Exception
                Logging.WriteLogEntry(ex)
                intCount = -1
            End Try
        End SyncLock
        UpdateStatusBarCheckedForEmptyValues(intCount)
    End Sub

    Private Sub m_objProjectNavigatorManager_UpdateEmptyValueCount() Handles m_objProjectNavigatorManager.UpdateEmptyValueCount
        CountEmptyValuesForStatusBar()
    End Sub

#End Region

#Region "Publishing"

    Private Sub m_objPublishManager_CreateRevisionLabel()
        m_objRevisionsManager.CreateRevisionLabel()
    End Sub

    ''' <summary>
    ''' The broken-links list asks for the report of all missing references: the external
    ''' references report.
    ''' </summary>
    Private Sub HandleShowMissingLinksReportEvent()
        ReviewReportsExternalReferencesCommand.Execute()
    End Sub

#End Region

#Region "Updates: accept and reject one change"

    ''' <summary>
    ''' Accepts the outstanding change of a clause item, or of a clause when no clause item is
    ''' given: a removal goes through the deletion step, anything else through the change step,
    ''' with the item's minimised actions.
    ''' </summary>
    Private Sub ValidateAccept(objSelectedEntity As Entity, objSelectedKeyword As Keyword, objCurrentEditor As Object, Optional editorIds As List(Of Guid) = Nothing)
        If objSelectedKeyword IsNot Nothing Then
            Dim xActions As XElement = ValidateActionMinimiser.MinimiseActions(objSelectedKeyword.GetOutstandingValidateActions())
            If xActions Is Nothing Then Exit Sub
            If HasMinimisedAction(xActions, 8, 29) Then
                ValidateAcceptKeywordDeletion(objSelectedKeyword, objSelectedEntity, objCurrentEditor)
            Else
                ValidateAcceptKeywordChange(objSelectedKeyword, objSelectedEntity, xActions, objCurrentEditor, m_objOwner)
            End If
        ElseIf objSelectedEntity IsNot Nothing Then
            Dim xActions As XElement = ValidateActionMinimiser.MinimiseActions(objSelectedEntity.GetOutstandingValidateActions(False))
            If xActions Is Nothing Then Exit Sub
            If HasMinimisedAction(xActions, 4) Then
                ValidateAcceptClauseDeletion(objSelectedEntity, objCurrentEditor, m_objOwner)
            Else
                ' The change step reads a rename's new title, and a restructure's items in their new order,
                ' under the editor's names for them.
                For Each xRename In xActions.Descendants("Action").Where(Function(x) x.@type = "5").ToList()
                    xRename.AddAfterSelf(<Action type="SetClassificationTitle" title=<%= xRename.@title %>/>)
                Next
                For Each xRestructure In xActions.Descendants("Action").Where(Function(x) x.@type = "27").ToList()
                    xRestructure.AddAfterSelf(<Action type="Paragraph"><%= xRestructure.Elements("Info") %></Action>)
                Next
                ValidateAcceptClauseChange(objSelectedEntity, xActions, objCurrentEditor)
            End If
        End If
        ValidateActionHelper.CurrentActionHelper.Reset()
    End Sub

    ''' <summary>
    ''' Rejects the outstanding change of a clause item, or of a clause when no clause item is
    ''' given. A rejected rename, addition, move or new default value keeps the job's own; any
    ''' other rejected change leaves the item as the user's own, detached from its source.
    ''' </summary>
    Private Sub ValidateReject(objSelectedEntity As Entity, objSelectedKeyword As Keyword, objCurrentEditor As Object, Optional editorIds As List(Of Guid) = Nothing)
        If objSelectedKeyword IsNot Nothing Then
            Dim xActions As XElement = ValidateActionMinimiser.MinimiseActions(objSelectedKeyword.GetOutstandingValidateActions())
            If xActions Is Nothing Then Exit Sub
            ValidateActionHelper.CurrentActionHelper.Init(objSelectedKeyword.ParentSpec, objSelectedKeyword.KeywordID, GetParentSystemOrPrelimIDs(objSelectedEntity), False, True, False)
            If HasMinimisedAction(xActions, 10) Then
                objSelectedKeyword.RejectKeywordAdded()
            ElseIf HasMinimisedAction(xActions, 12) Then
                objSelectedKeyword.RejectKeywordMove()
            ElseIf HasMinimisedAction(xActions, 13, 14, 15) Then
                objSelectedKeyword.RejectDefaultValue()
            Else
                objSelectedKeyword.RejectAndSwitchToUserCreated()
            End If
            objSelectedKeyword.ParentSpec.SaveListManager.SaveStructure()
        ElseIf objSelectedEntity IsNot Nothing Then
            Dim xActions As XElement = ValidateActionMinimiser.MinimiseActions(objSelectedEntity.GetOutstandingValidateActions(False))
            If xActions Is Nothing Then Exit Sub
            Dim pSpec As Specification = objSelectedEntity.ParentSpec
            ValidateActionHelper.CurrentActionHelper.Init(pSpec, objSelectedEntity.EntityID, GetParentSystemOrPrelimIDs(objSelectedEntity), False, True, False)
            If HasMinimisedAction(xActions, 5) Then
                objSelectedEntity.RejectClauseRename()
            Else
                objSelectedEntity.SwitchToUserCreated(If(editorIds, GetParentSystemOrPrelimIDs(objSelectedEntity).ToList()))
            End If
            pSpec.SaveListManager.SaveStructure()
        End If
        ValidateActionHelper.CurrentActionHelper.Reset()
    End Sub

    Private Shared Function HasMinimisedAction(xActions As XElement, ParamArray intTypes() As Integer) As Boolean
        Return xActions.Descendants("Action").Any(Function(x) intTypes.Contains(CInt(x.@type)))
    End Function

#End Region

End Class
