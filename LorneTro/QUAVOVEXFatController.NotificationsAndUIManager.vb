Option Strict On

Imports DorvaBex
Imports FenneTro
Imports System.IO
Imports ElteNex
Imports DevComponents.DotNetBar
Imports LorneRen

Partial Public Class QUAVOVEXFatController
    Implements INBSUIManager

    Private Sub NotificationReceived(ByVal strNotificationName As String, ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
        If Me.m_objOwner Is Nothing Then
            Return
        End If

        Try
            ' Events may arrive on a worker thread. Invoke blocks until this same method has run
            ' again on the UI thread, and only that second call touches the controls.
            If Me.m_objOwner.InvokeRequired Then
                Dim objDelegate As New NotificationCentre.NotificationReceivedDelegate(AddressOf NotificationReceived)
                Me.m_objOwner.Invoke(objDelegate, New Object() {strNotificationName, objSender, objUserInfo})
            Else
                ' Notifications tagged with a Specification are dropped unless they match the open
                ' spec. Untagged notifications always pass through, even with no spec open.
                If objUserInfo.ContainsKey("Specification") Then
                    If Me.m_objSpec Is Nothing OrElse Not Me.m_objSpec.Equals(objUserInfo("Specification")) Then
                        Return
                    End If
                End If

                Select Case strNotificationName
                    Case "Validate.ParkStatusChanged", "Validate.Accepted", "Validate.Rejected"
                        If m_objSpec IsNot Nothing Then
                            ' The report rows below are updated even when validation is
                            ' suppressed. Suppression only blocks the status icon change.
                            Dim blnOutstandingValidateActions As Boolean = _
                                        Me.m_objSpec. _
                                        HasOutstandingValidateActions(OutstandingValidateSummary.SourceType.Validate)

                            'SourceType.Validate shows status against latest validate report
                            If Not ValidateOptions.CurrentOptions.GetIsSuppressed Then
                                If blnOutstandingValidateActions Then
                                    SetValidateStatus(ValidateStatus.SpecOutOfDate, False)
                                Else
                                    SetValidateStatus(ValidateStatus.SpecUpToDate, False)
                                End If
                            End If
                            If TypeOf objSender Is Entity Then
                                m_objDocumentTabManager.UpdateEntityInValidateReport(CType(objSender, Entity))
                            ElseIf TypeOf objSender Is Keyword Then
                                ' A keyword change refreshes the row of its owning entity.
                                Dim objParentEntity As Entity = CType(objSender, Keyword).ParentEntity
                                m_objDocumentTabManager.UpdateEntityInValidateReport(objParentEntity)
                            ElseIf TypeOf objSender Is ClassificationItem Then
                                ' A classification item only clears a pending added clause when
                                ' the notation is supplied with the notification.
                                If objUserInfo.ContainsKey("ClauseNotation") Then
                                    Dim strNotation As String = CType(objUserInfo("ClauseNotation"), String)
                                    m_objDocumentTabManager.ClearPendingAddedClauseInValidateReport(strNotation)
                                End If
                            End If
                        Else
                            'No Spec open so do not need to update any UI.
                        End If

                    Case "EntityDataMapper.Add", "EntityDataMapper.Remove"
                        ' Need to update the Create Document > Project Properties
                        ' plugin if a SystemEntity is added or removed from the specification.
                        If TypeOf objSender Is SystemEntity Then
                            ' The item's Tag holds the format string with a {0} placeholder for
                            ' the count. m_objSpec is not checked for Nothing in this case.
                            m_objOwner.liSystems.Text = _
                                String.Format(CStr(m_objOwner.liSystems.Tag), _
                                              m_objSpec.GetSystemCount)
                        End If

                    Case "ClassificationItemDataMapper.Add", "ClassificationItemDataMapper.Remove"

                        If TypeOf objSender Is ClassificationItem Then
                            ' Only editable worksections change the sections count.
                            If CType(objSender, ClassificationItem).IsEditableWorksection Then
                                m_objOwner.liSections.Text = _
                                    String.Format(CStr(m_objOwner.liSections.Tag), _
                                             m_objSpec.GetWorkSectionCount)
                            End If
                        End If

                    Case "OfficeMaster.RefreshTree"
                        m_objOwner.liOMClauses.Text = _
                                                       String.Format(CStr(m_objOwner.liOMClauses.Tag), _
                                                                     SyvoNo.OfficeMasterCache.SharedManager.OfficeMasterItemCount)

                        m_objQUAVOVEXNavigatorManager.UpdateOfficeMastersInTreeView() 'Navigator tree must be updated before calling SetValidateStatus

                        'This monitors online and offline OM cache reload
                        If m_objSpec IsNot Nothing Then
                            If Not ValidateOptions.CurrentOptions.GetIsSuppressed Then
                                SetValidateStatusFromOMCache()
                            End If
                        Else
                            SetOMValidateStatus()
                        End If

                    Case "LabelLinkInfoDataMapper.CreateRevisionProgress"
                        Me.m_objRevisionsManager.UpdateCreateRevisionProgress(objUserInfo)

                    ' These notifications are received but need no status bar change here. Listing
                    ' them keeps them out of Case Else.
                    Case "EntityDataMapper.AddRange", "ClassificationItemDataMapper.AddRange", "EntityDataMapper.Update", "KeywordDataMapper.Update", "SpecificationDataMapper.StageChanged"

                    Case Else

                End Select
            End If
        Catch ex As Exception
            ' Every failure is logged and swallowed, so a faulty notification never reaches the
            ' sender, including one coming back through Invoke.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorEvent, "Error recieving notification " + ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Clear the empty values status in the status bar
    ''' </summary>
    Private Sub ClearEmptyValuesCountInStatusBar()

        ' Passing Nothing to SetSuperTooltip removes the tooltip from the item.
        Dim objTooltip As DevComponents.DotNetBar.SuperTooltipInfo = Nothing

        Me.m_objOwner.sttValidateTooltip.SetSuperTooltip(Me.m_objOwner.biEmptyValuesStatus, objTooltip)
        Me.m_objOwner.biEmptyValuesStatus.Image = My.Resources.Resources.empty_inserts_check
    End Sub

    ''' <summary>
    ''' Performs reset of emptyvalues icon in the status bar when a spec is 
    ''' being closed
    ''' </summary>
    ''' <remarks>This does not check the whole spec that is done after the 
    ''' bootstrapper spec is opened when the entity keywords are linked.</remarks>
    Private Sub UpdateStatusBarCheckingForEmptyValues()

        Dim strHeader As String = "Empty Values report"
        Dim strMessage As String = "Click to view an on-screen report showing all of the clause items in the job that are currently blank."
        Dim objTooltip As DevComponents.DotNetBar.SuperTooltipInfo = New DevComponents.DotNetBar.SuperTooltipInfo
        objTooltip.Color = DevComponents.DotNetBar.eTooltipColor.Gray
        objTooltip.HeaderText = strHeader
        objTooltip.BodyText = strMessage

        Me.m_objOwner.sttValidateTooltip.SetSuperTooltip(Me.m_objOwner.biEmptyValuesStatus, objTooltip)
        Me.m_objOwner.biEmptyValuesStatus.Image = My.Resources.Resources.empty_inserts_check
    End Sub
    ''' <summary>
    ''' Updates the status bar on completion of the count of empty values.
    ''' </summary>
    ''' <remarks>This is called from StatusBarEmptyInserts.vb when the empty values count
    ''' is completed</remarks>
    Private Sub UpdateStatusBarCheckedForEmptyValues(ByVal intNumberOfEmptyValues As Integer)

        Try

            Dim strHeader As String = "Empty Values"

            Dim objTooltip As New DevComponents.DotNetBar.SuperTooltipInfo()
            objTooltip.Color = DevComponents.DotNetBar.eTooltipColor.Gray
            objTooltip.HeaderText = strHeader
            ' -1 throws into the empty catch, so the status bar is left unchanged. Negative values
            ' other than -1 reach Case Else and also change nothing.
            Select Case intNumberOfEmptyValues
                Case -1 'error
                    Throw New Exception("Unable to retrieve empty value count from spec.")
                Case 0 'no empty values in spec
                    ' With no blank values the button is disabled and its tooltip is removed.
                    Me.m_objOwner.biEmptyValuesStatus.Enabled = False
                    Me.m_objOwner.biEmptyValuesStatus.Image = My.Resources.Resources.empty_inserts_check
                    Me.m_objOwner.sttValidateTooltip.SetSuperTooltip(Me.m_objOwner.biEmptyValuesStatus, Nothing)
                Case Is > 0 'There is one or more empty values in the spec.
                    Me.m_objOwner.biEmptyValuesStatus.Enabled = True

                    ' For 1 this reads "1 empty value was found in the job. Click to view it.",
                    ' and for 3 it reads "3 empty values were found in the job. Click to view
                    ' them."
                    objTooltip.BodyText = String.Format("{0} empty value{1} {2} found in the job. Click to view {3}.", intNumberOfEmptyValues, IIf(intNumberOfEmptyValues = 1, "", "s"), IIf(intNumberOfEmptyValues = 1, "was", "were"), IIf(intNumberOfEmptyValues = 1, "it", "them"))
                    Me.m_objOwner.biEmptyValuesStatus.Image = My.Resources.Resources.empty_values_16x16


                    Me.m_objOwner.sttValidateTooltip.SetSuperTooltip(Me.m_objOwner.biEmptyValuesStatus, objTooltip)
                Case Else
                    'tooltip is not updated yet   
            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Expanding the status item opens its drop-down menu.
    ''' </summary>
    Private Sub DoShowContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)
        With Me.m_objOwner
            .biValidateStatus.Expanded = True
        End With
    End Sub

    Private Sub DoShowOMContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)
        With Me.m_objOwner
            .biOMValidateStatus.Expanded = True
        End With
    End Sub

    ''' <summary>
    ''' Returns the server label for the window title. It is empty when FT_Bootstrapper is off or
    ''' when reading the domain fails. Unknown domain names are returned unchanged.
    ''' </summary>
    Friend Shared Function GetConfigTypeForTitleText() As String

        If Not QUAVOVEXSpecificationUtil.FeatureToggle.IsFeatureEnabled("FT_Bootstrapper") Then

            'FT_Bootstrapper OFF
            'QUAVOVEX Create Production - needs version number with compile date.
            'QUAVOVEX Hotfix - needs version number with compile date.

            Return String.Empty

        Else
            'FT_Bootstrapper ON
            'JalriVik_Production_Live
            'JalriVik_Production_Staging
            'JalriVik_Proofing_Development
            'JalriVik_Proofing_TAserver

            Try

                'Portion of friendly app domain name is contained in all environments other than LIVE.
                'Environment is determined by app.config file replacement.
                Dim objAppDomain As System.AppDomain = System.AppDomain.CurrentDomain
                Dim strAppDomainName As String = objAppDomain.FriendlyName


                'Do not reconfigure these strings.

                'ConfigurationManager.AppSettings("syncServerName") becomes XxxxDomain" suffix.
                'Need to check the configuration file before the select case below.

                'JalriVik_Production_Testing only applicable to sync application.


                Select Case strAppDomainName
                    Case "LiveDomain"
                        Return "Live Server"

                    Case "TaDomain"
                        Return "TA Server"

                    Case "ProdDomain"
                        Return "Production Server"

                    Case "StagDomain"
                        Return "Staging Server"

                    Case "ProofDomain"
                        Return "Proofing Server"

                    Case Else
                        'No change
                        Return strAppDomainName

                End Select

            Catch ex As Exception
                Return String.Empty

            End Try

        End If

    End Function

    ''' <summary>
    ''' Applying the spec has now finished, it's time to set up the tabs and open the spec.
    ''' </summary>
    Private Sub OpenSMOSpec(filename As String, report As LorneTro.Smo.SmoImporter.ImportReport)
        QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.DebugInfo, "Spec filename is {0}", filename.ToString)
        ' A Nothing report means nothing is opened and no import report is shown.
        If report IsNot Nothing Then
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.DebugInfo, "Import succeeded.")
            ' Any open spec is closed before the imported one replaces the field.
            If (Me.m_objSpec IsNot Nothing) Then
                Me.CloseCommand.Execute()
                Me.m_objSpec = Nothing
            End If
            Dim progress As New frmCacheProgress(Me.m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.cOpenSpec))
            ' The file opened is report.Filepath, not the filename parameter.
            Me.m_objSpec = Me.m_objSpecMan.OpenSpecification(report.Filepath, Nothing, progress)
            ' The spec is flagged as a quick job before the UI and the validate manager open it.
            Me.m_objSpec.IsQuickJob = True
            Me.OpenSpecification(Me.m_objSpec)
            m_objValidateManager.OpenSpecification(Me.m_objSpec)
            ' The report form is shown in both cases: the success report without errors, and the
            ' failed clauses report otherwise.
            If Not report.HasError Then
                frmSMOImportReport.InitialiseSuccessReport(report)
            Else
                frmSMOImportReport.InitialiseFailedClausesReport(report)
            End If
        End If
    End Sub

#Region "QUAVOVEX Plugins"

    ''' <summary>
    ''' Orders by ItemType ascending, and equal types compare as 0. List.Sort is not stable, so
    ''' order within one ItemType is not kept.
    ''' </summary>
    Private Class ValidateAcceptAllPlanItemComparer
        Implements System.Collections.Generic.IComparer(Of LorneRen.ValidateAcceptAllPlanItem)

        Public Function Compare(ByVal x As LorneRen.ValidateAcceptAllPlanItem, ByVal y As LorneRen.ValidateAcceptAllPlanItem) As Integer Implements System.Collections.Generic.IComparer(Of LorneRen.ValidateAcceptAllPlanItem).Compare
            ' allows for sorting so that classification items are accepted before related keywords
            If x.ItemType > y.ItemType Then
                Return 1
            ElseIf x.ItemType < y.ItemType Then
                Return -1
            End If

            Return 0
        End Function
    End Class

    'Events used as part of various plugins
    Private Sub m_objDocumentTabManager_HandleShowBrokenLinkReport() _
        Handles m_objDocumentTabManager.HandleShowBrokenLinkReport

        Me.m_objReportManager.ShowOrForegroundMissingClausesReport()
    End Sub

#End Region

#Region "INBSUIManager Implementation"

#Region "Commands"

    ' user driven things

    ''' <summary>
    ''' Creates a "Create New Clause" command that is bound to the specification owned by this
    ''' instance of the QUAVOVEXFatController
    ''' </summary>
    ''' <returns>The command that, when run, will create a new clause in the spec.</returns>
    Public Function GetCreateNewClause() As CreateNewClause
        ' m_objSpec is passed as it is at this call and may be Nothing. Reassigning the field
        ' later does not change the argument already given, so get a fresh command after the open
        ' spec changes.
        Return New CreateNewClause(m_objSpec, m_objLicenceInfo)
    End Function

    ''' <summary>
    ''' Creates a "Add User Created Content" command that is bound to the specification owned by this
    ''' instance of the QUAVOVEXFatController
    ''' </summary>
    ''' <returns>The command that, when run, will handle adding user created content.</returns>
    Public Function GetAddUserCreatedContent() As AddUserCreatedContent
        ' Each call builds its own CreateNewClause over the same spec and licence.
        Return New AddUserCreatedContent(m_objSpec, m_objLicenceInfo, GetCreateNewClause())
    End Function

    ''' <summary>
    ''' Create a "Remove Locks" command that is bound to the specification (if relevant)
    ''' </summary>
    Public Function GetRemoveLocks() As RemoveLocks
        Dim objMultiplayerManager As SelmeLia.IMultiplayerManager = Nothing
        ' With no spec open, RemoveLocks receives a Nothing multiplayer manager.
        If m_objSpec IsNot Nothing Then
            objMultiplayerManager = m_objSpec.MultiplayerManager
        End If
        Return New RemoveLocks(objMultiplayerManager, m_objDocumentTabManager)
    End Function

    ''' <summary>
    ''' Create a new ICreateNewDocument command that is bound to this instance of the QUAVOVEXFatController.
    ''' </summary>
    Public Function GetCreateNewDocument() As ICreateNewDocument
        Return New CreateNewDocument(m_objOwner, m_objDocumentTabManager)
    End Function

    ''' <summary>
    ''' Create a new ISaveSpec command that is bound to this instance of the QUAVOVEXFatController.
    ''' </summary>
    Public Function GetSaveAll() As DorvaBex.ISaveAll
        ' Each call creates a new CreateNewDocument for the SaveAll command.
        Return New SaveAll(m_objOwner, GetCreateNewDocument())
    End Function

#End Region

#End Region

End Class
