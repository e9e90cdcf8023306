' Connects the main form's ribbon buttons to the commands of the control shown in a docked editor
' tab, and rebuilds editor tabs when an editor asks to be refreshed. BindEditorCommands takes a
' DockContainerItem, reads the IEditorToolbar commands from its control, and enables or disables
' some view buttons depending on the editor kind. If there is no such control, it detaches those
' commands. Most refresh handlers build the tab's item name from a prefix and an ID, find the bar
' that holds it, close that tab through CloseDockTabs and then call the matching Display method.
' The scope editor is instead reinitialised in place, and guidance requests are forwarded through
' the DisplayGuidance event with a flag marking office-master senders.
Imports DorvaBex
Imports DorvaBex.Enums
Imports ElteNex.Enums
Imports ElteNex.Interfaces
Imports ElteNex.UI
Imports QuataLix
Imports PriraVio
Imports FenneTro
Imports DevComponents.DotNetBar
Imports QUAVOVEXLogging
Imports SyvoNo
Imports ElteNex
Imports System.Security.Policy
Imports DevComponents.Editors.ColorPicker
Imports DevComponents.DotNetBar.Rendering
Imports System.Web.UI.Design
Imports System.ComponentModel
Imports SelmeLia
Imports ElteNex.Util
Imports QUAVOVEXSpecificationUtil
Imports System.ServiceModel
Imports System.Net.WebRequestMethods
Imports DralaRel

Partial Public Class DocumentTabManager
    Implements INBSUIManager, IDisposable

#Region " Member Variables "
#End Region

#Region " Events "
#End Region

#Region " Methods "

    ''' <summary>
    ''' Binds the commands on the various editor controls via the ribbon
    ''' </summary>
    ''' <param name="objContainerItem">The container item to bind the commands to</param>
    Private Sub BindEditorCommands(ByVal objContainerItem As DockContainerItem)
        'We have a valid container item and valid control
        If Not objContainerItem Is Nothing AndAlso Not objContainerItem.Control Is Nothing AndAlso TypeOf objContainerItem.Control Is IEditorToolbar Then
            ' objEditor is only assigned when the control is a ucSpecificationEditor, so it stays
            ' Nothing for other IEditorToolbar controls such as ucOfficeMasterEditor; both enable
            ' rules below branch on that.
            Dim objEditor As ucSpecificationEditor
            Dim objToolbar As IEditorToolbar

            'This test throws an error when replacing a clause. 
            'Need to test if it's a ucSpecificationEditor first
            If TypeOf objContainerItem.Control Is ucSpecificationEditor Then
                objEditor = CType(objContainerItem.Control, ucSpecificationEditor)
            End If
            ' This cast cannot fail here, because the enclosing If has already checked that the
            ' control is an IEditorToolbar.
            objToolbar = CType(objContainerItem.Control, IEditorToolbar)

            ' All ribbon buttons live on the shared controller's owning form, so each call
            ' overwrites the Command of every button it names; the ribbon then drives whichever
            ' editor was bound last, and buttons not named keep their earlier setting.
            With QUAVOVEXFatController.SharedController.OwningForm
                'Font formatting
                .biHomeFontBold.Command = objToolbar.BoldCommand
                .biHomeFontItalic.Command = objToolbar.ItalicCommand
                .biHomeFontUnderline.Command = objToolbar.UnderlineCommand
                .biHomeFontStrike.Command = objToolbar.StrikethroughCommand
                .biHomeFontSubscript.Command = objToolbar.SubscriptCommand
                .biHomeFontSuperscript.Command = objToolbar.SuperscriptCommand
                'Clipboard
                .biHomeClipboardCopy.Command = objToolbar.CopyCommand
                .biHomeClipboardCut.Command = objToolbar.CutCommand
                .biHomeClipboardPaste.Command = objToolbar.PasteCommand
                'Links
                .biHomeLinksHyperlink.Command = objToolbar.InsetHyperlinkCommand
                'Misc
                .biHomeMiscShowParkedKeywords.Command = objToolbar.ToggleHiddenKeywordsCommand
                'Display clause numbers
                .biViewDisplayClauseNumbers.Command = objToolbar.ToggleClauseNumbersCommand

                ' Clause-number toggling is enabled only for a ucSpecificationEditor of type
                ' ProjectBreakdown or Spaces, or for a ucOfficeMasterEditor of any type except
                ' ProjectBreakdown; e.g. a specification editor in ScopeEditor mode gives False,
                ' while an office master editor in a non-ProjectBreakdown mode gives True. Any
                ' other IEditorToolbar control leaves the button disabled.
                Dim bDisplayClauseNumbers As Boolean = False
                If objEditor IsNot Nothing Then
                    'test for Project Breakdown editor and Spaces Editor
                    If objEditor.EditorType = ucSpecificationEditor.EditorTypes.ProjectBreakdown OrElse objEditor.EditorType = ucSpecificationEditor.EditorTypes.Spaces Then bDisplayClauseNumbers = True
                ElseIf TypeOf objContainerItem.Control Is ucOfficeMasterEditor Then
                    ' The ProjectBreakdown test is inverted compared with the specification editor
                    ' branch: for office master editors, ProjectBreakdown is the one type that
                    ' disables clause numbers.
                    If CType(objContainerItem.Control, ucOfficeMasterEditor).EditorType <> ucOfficeMasterEditor.EditorTypes.ProjectBreakdown Then bDisplayClauseNumbers = True
                End If
                .biViewDisplayClauseNumbers.Enabled = bDisplayClauseNumbers

                'Delete
                If IsReadOnlyMode() = False Then
                    .biHomeDeleteDelete.Enabled = True
                End If

                ' Each delete variant (park, system, clause, keyword, group) gets its own command
                ' from the toolbar, so the editor decides per command whether the action applies
                ' to the current selection.
                .biHomeDeletePark.Command = objToolbar.ParkSelectedItemCommand
                .biHomeDeleteSystem.Command = objToolbar.DeleteSystemCommand
                .biHomeDeleteClause.Command = objToolbar.DeleteClauseCommand
                .biHomeDeleteKeyword.Command = objToolbar.DeleteKeywordCommand
                .biHomeDeleteGroup.Command = objToolbar.DeleteGroupCommand

                'Insert Symbol
                .biInsertSymbol.Command = objToolbar.InsertSymbolCommand
                ' Every symbol button is bound to a dedicated command rather than one shared
                ' command with a parameter, so adding a symbol means adding both a button and a
                ' matching IEditorToolbar member.
                .btnAlphaCapital.Command = objToolbar.InsertSymbolCapitalAlphaCommand
                .btnBetaCapital.Command = objToolbar.InsertSymbolCapitalBetaCommand
                .btnChiCapital.Command = objToolbar.InsertSymbolCapitalChiCommand
                .btnDeltaCapital.Command = objToolbar.InsertSymbolCapitalDeltaCommand
                .btnLambdaCapital.Command = objToolbar.InsertSymbolCapitalLambdaCommand
                .btnSigmaCapital.Command = objToolbar.InsertSymbolCapitalSigmaCommand
                .btnOmegaCapital.Command = objToolbar.InsertSymbolCapitalOmegaCommand
                .btnPsiCapital.Command = objToolbar.InsertSymbolCapitalPsiCommand

                .btnAlphaSmall.Command = objToolbar.InsertSymbolSmallAlphaCommand
                .btnBetaSmall.Command = objToolbar.InsertSymbolSmallBetaCommand
                .btnChiSmall.Command = objToolbar.InsertSymbolSmallChiCommand
                .btnDeltaSmall.Command = objToolbar.InsertSymbolSmallDeltaCommand
                .btnLambdaSmall.Command = objToolbar.InsertSymbolSmallLambdaCommand
                .btnMu.Command = objToolbar.InsertSymbolMuCommand
                .btnPi.Command = objToolbar.InsertSymbolPiCommand
                .btnSigmaSmall.Command = objToolbar.InsertSymbolSmallSigmaCommand
                .btnOmegaSmall.Command = objToolbar.InsertSymbolSmallOmegaCommand
                .btnPsiSmall.Command = objToolbar.InsertSymbolSmallPsiCommand

                .btnDegree.Command = objToolbar.InsertSymbolDegreeCommand
                .btnPlusMinus.Command = objToolbar.InsertSymbolPlusOrMinusCommand
                .btnRaisedDot.Command = objToolbar.InsertSymbolRaisedDotCommand
                .btnDivide.Command = objToolbar.InsertSymbolDivideCommand

                .btnRegistered.Command = objToolbar.InsertSymbolRegisteredCommand
                .btnCopyright.Command = objToolbar.InsertSymbolCopyrightCommand
                .btnTrademark.Command = objToolbar.InsertSymbolTrademarkCommand

                .btnPowerOfOne.Command = objToolbar.InsertSymbolPowerOfOneCommand
                .btnSquared.Command = objToolbar.InsertSymbolSquaredCommand
                .btnCubed.Command = objToolbar.InsertSymbolCubedCommand

                .btnQuarter.Command = objToolbar.InsertSymbolQuarterCommand
                .btnHalf.Command = objToolbar.InsertSymbolHalfCommand
                .btnThreeQuarters.Command = objToolbar.InsertSymbolThreeQuartersCommand

                .btnGraveAccentedCapitalE.Command = objToolbar.InsertSymbolGraveAccentedCapitalECommand
                .btnGraveAccentedSmallE.Command = objToolbar.InsertSymbolGraveAccentedSmallECommand
                .btnAccuteAccentedSmallE.Command = objToolbar.InsertSymbolAccuteAccentedSmallECommand
                .btnEmDash.Command = objToolbar.InsertSymbolEmDashCommand

                .btnGreaterThanOrEqualTo.Command = objToolbar.InsertSymbolGreaterThanOrEqualToCommand
                .btnLessThanOrEqualTo.Command = objToolbar.InsertSymbolLessThanOrEqualToCommand
                .btnNot.Command = objToolbar.InsertSymbolNotCommand

                'Insert User Created Content
                .biInsertUserCreatedContentAddUserNote.Command = objToolbar.AddGuidanceNoteCommand
                ' The user-created content buttons come from the same toolbar; the AddUserNote
                ' button is bound to the editor's guidance note command.
                .biInsertUserCreatedContentNewKeyword.Command = objToolbar.NewKeywordCommand
                .biInsertUserCreatedContentClauseSuffix.Command = objToolbar.SetClauseSuffixCommand

                'Display clause properties
                .biViewDisplayProperties.Command = objToolbar.ToggleInfoColumnCommand
                ' Clause properties can be shown for a ucSpecificationEditor of type
                ' ProjectBreakdown, ScopeEditor or Spaces, and for every ucOfficeMasterEditor;
                ' e.g. a specification editor in Spaces mode gives True, and an IEditorToolbar
                ' control of any other class gives False.
                Dim bDisplayClauseProperties As Boolean = False
                If objEditor IsNot Nothing Then
                    'test for Project Breakdown editor and Spaces Editor and Scope editor
                    If objEditor.EditorType = ucSpecificationEditor.EditorTypes.ProjectBreakdown Or objEditor.EditorType = ucSpecificationEditor.EditorTypes.ScopeEditor Or objEditor.EditorType = ucSpecificationEditor.EditorTypes.Spaces Then bDisplayClauseProperties = True
                ElseIf TypeOf objContainerItem.Control Is ucOfficeMasterEditor Then
                    bDisplayClauseProperties = True
                End If
                .biViewDisplayProperties.Enabled = bDisplayClauseProperties

                'Review - Proofing - Spelling
                .biReviewProofingSpelling.Command = objToolbar.SpellCheckCommand

                'Insert Schedules
                .biInsertSchedulesTransposeAxes.Command = objToolbar.ScheduleTransposeAxes
                ' Unschedule and Schedule-clause come from the same toolbar as transpose-axes, so
                ' all three follow the bound editor together.
                .biInsertSchedulesUnScheduleClause.Command = objToolbar.ScheduleUnschedule
                .biInsertSchedulesScheduleClause.Command = objToolbar.ScheduleScheduleClause

                'Validate
                .biUpdatesAccept.Command = objToolbar.ValidateAcceptRibbonCommand
                ' The validate buttons (accept, reject, previous, next) are all bound to the
                ' ribbon-specific validate commands exposed by the toolbar.
                .biUpdatesAcceptChange.Command = objToolbar.ValidateAcceptChangeRibbonCommand
                .biUpdatesAcceptAllChanges.Command = objToolbar.ValidateAcceptAllChangesRibbonCommand
                .biUpdatesAcceptAllRefDocChanges.Command = objToolbar.ValidateAcceptAllRefDocChangesRibbonCommand
                .biUpdatesAcceptAndMoveNext.Command = objToolbar.ValidateAcceptAndMoveNextRibbonCommand

                .biUpdatesReject.Command = objToolbar.ValidateRejectRibbonCommand
                .biUpdatesRejectChange.Command = objToolbar.ValidateRejectChangeRibbonCommand
                .biUpdatesRejectAndMoveNext.Command = objToolbar.ValidateRejectAndMoveNextRibbonCommand

                .biUpdatesPrevious.Command = objToolbar.ValidatePreviousRibbonCommand
                .biUpdatesNext.Command = objToolbar.ValidateNextRibbonCommand

                'Office Masters
                .biOMSaveAsDraft.Command = objToolbar.OfficeMastersSaveDraftCommand
                ' The office master draft and publish buttons are bound for every IEditorToolbar
                ' control, not only office master editors; the control's own commands decide what
                ' happens when they run.
                .biOMPublishToCloud.Command = objToolbar.OfficeMastersPublishCommand
            End With

        Else
            'If no section editor or the section editor does not support the IEditorToolbar then disable the toolbar
            With QUAVOVEXFatController.SharedController.OwningForm
                'Font formatting
                .biHomeFontBold.Command = Nothing
                .biHomeFontItalic.Command = Nothing
                .biHomeFontUnderline.Command = Nothing
                .biHomeFontStrike.Command = Nothing
                .biHomeFontSubscript.Command = Nothing
                .biHomeFontSuperscript.Command = Nothing
                'Clipboard
                .biHomeClipboardCopy.Command = Nothing
                .biHomeClipboardCut.Command = Nothing
                .biHomeClipboardPaste.Command = Nothing
                'Links
                .biHomeLinksHyperlink.Command = Nothing
                'Misc
                .biHomeMiscShowParkedKeywords.Command = Nothing
                'Display clause numbers
                .biViewDisplayClauseNumbers.Command = Nothing

                'Delete
                .biHomeDeleteDelete.Enabled = False
                ' Delete is turned off through Enabled, matching the way the bound branch turns it
                ' on only outside read-only mode.
                .biHomeDeletePark.Command = Nothing
                .biHomeDeleteSystem.Command = Nothing
                .biHomeDeleteClause.Command = Nothing
                .biHomeDeleteKeyword.Command = Nothing
                .biHomeDeleteGroup.Command = Nothing

                'Insert User Created Content
                .biInsertUserCreatedContentAddUserNote.Command = Nothing
                .biInsertUserCreatedContentNewKeyword.Command = Nothing
                .biInsertUserCreatedContentClauseSuffix.Command = Nothing

                'Display clause properties
                .biViewDisplayProperties.Command = Nothing

                'Review - Proofing - Spelling
                .biReviewProofingSpelling.Command = Nothing

                'Insert Schedules
                .biInsertSchedulesTransposeAxes.Command = Nothing

                'Validate
                .biUpdatesAccept.Command = Nothing
                ' The validate commands are cleared one by one, mirroring the bound branch above.
                .biUpdatesAcceptChange.Command = Nothing
                .biUpdatesAcceptAllChanges.Command = Nothing
                .biUpdatesAcceptAllRefDocChanges.Command = Nothing
                .biUpdatesAcceptAndMoveNext.Command = Nothing

                .biUpdatesReject.Command = Nothing
                .biUpdatesRejectChange.Command = Nothing
                .biUpdatesRejectAndMoveNext.Command = Nothing

                .biUpdatesPrevious.Command = Nothing
                .biUpdatesNext.Command = Nothing

                'Office Masters
                .biOMSaveAsDraft.Command = Nothing
                .biOMPublishToCloud.Command = Nothing
            End With
        End If
    End Sub

    ''' <summary>
    ''' Event handler for when a system is refreshed in the editor
    ''' </summary>
    ''' <param name="objSystem">The system entity that is being refreshed</param>
    Private Sub Editor_RefreshSystemEditor(ByVal objSystem As SystemEntity)
        ' Any exception in locating, closing or redisplaying the system editor is logged and
        ' reported to the user as a warning, rather than being passed on to the raiser of the
        ' event.
        Try
            Dim objSystemBar As DevComponents.DotNetBar.Bar
            Dim intCurrentIndex As Integer
            Dim strName As String

            'Get the bar with the system's editor and remove the current editor
            If objSystem.ParentSpec.IsOfficeMasterEditor Then
                ' Office master systems use an "OM_" prefix, so the same EntityID can name both a
                ' normal and an office master tab; e.g. an ID g in an office master spec looks for
                ' item "OM_g", otherwise just "g".
                strName = "OM_" + objSystem.EntityID.ToString
            Else
                strName = objSystem.EntityID.ToString
            End If

            ' Finds the bar whose items include the named editor tab; the later IndexOf and
            ' Items(strName) lookups depend on this bar holding the item.
            objSystemBar = GetBarWithEditor(strName)
            ' IndexOf by name returns -1 when the bar has no item with that name, and in that case
            ' nothing is closed before the editor is displayed again.
            intCurrentIndex = objSystemBar.Items.IndexOf(strName)

            If intCurrentIndex <> -1 Then
                ' _saveDialogResult is set to SaveSelected only for the duration of this
                ' CloseDockTabs call and is put back to None right after, so the value does not
                ' carry over to later closes.
                _saveDialogResult = modEnum.SaveDialogResult.SaveSelected
                ' The single item is wrapped in an array and turned into a list to fit
                ' CloseDockTabs' list parameter; eEventSource.Code marks the close as started by
                ' code rather than by the user.
                CloseDockTabs({CType(objSystemBar.Items(strName), DockContainerItem)}.ToList, eEventSource.Code)
                _saveDialogResult = modEnum.SaveDialogResult.None
            End If

            'Re-display the editor
            DisplaySystemEditor(objSystem)

            'Update the original system entity in the specification with the one that was refreshed. This is to ensure if the 
            'Specification is saved the refreshed system is also considered.
            m_objSpecification.UpdateDirtyCheck(objSystem)
        Catch ex As Exception
            'Write entry to log file
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            ' The message suggests the usual cause of failure is that the system no longer exists
            ' when it is looked up or redisplayed.
            MessageBox.Show("There was a problem refreshing this system. Please check that it has not been removed.", "Refresh", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Event handler for when a worksection is refreshed in the editor
    ''' </summary>
    ''' <param name="objWorksection">The worksection entity that is being refreshed</param>
    Private Sub Editor_RefreshWorksectionEditor(ByVal objWorksection As ClassificationItem)
        ' Same close-then-redisplay pattern as the system refresh, keyed on the classification
        ' item ID.
        Try
            Dim objWorksectionBar As DevComponents.DotNetBar.Bar
            Dim intCurrentIndex As Integer
            Dim strName As String

            'Get the bar with the section's editor and remove the current editor
            strName = "WorkSection_" + objWorksection.ClassificationItemID.ToString
            ' Worksection tabs are named "WorkSection_" plus the ClassificationItemID; e.g. ID g
            ' gives "WorkSection_g".
            objWorksectionBar = GetBarWithEditor(strName)
            intCurrentIndex = objWorksectionBar.Items.IndexOf(strName)

            ' Unlike the system and generic-editor refreshes, this close runs without changing
            ' _saveDialogResult.
            If intCurrentIndex <> -1 Then CloseDockTabs({CType(objWorksectionBar.Items(strName), DockContainerItem)}.ToList, eEventSource.Code)

            'Re-display the editor
            DisplayWorkSectionEditor(objWorksection)
        Catch ex As Exception
            'Write entry to log file
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            ' On failure, the error is logged and the user is told the section may have been
            ' removed.
            MessageBox.Show("There was a problem refreshing this section. Please check that it has not been removed.", "Refresh", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Event handler for when the Scope Editor is refreshed
    ''' </summary>
    Private Sub Editor_RefreshScopeEditor()
        Try
            ' The scope editor is found by the name "Scope_" plus the specification's
            ' ScopeEditorID; only a bar that is already open is acted on, and nothing new is
            ' displayed here.
            Dim barWithEditorFound As Bar = GetBarWithEditor(String.Format("Scope_{0}", m_objSpecification.ScopeEditorID))

            'If the editor is open, refresh it
            If barWithEditorFound IsNot Nothing Then
                ' Selects the ucSpecificationEditor controls in that bar whose EditorID matches
                ' the scope editor ID; SingleOrDefault gives Nothing when none match and throws
                ' when more than one match, which lands in the Catch below.
                Dim ScopeEditor = (From f In barWithEditorFound.Controls.OfType(Of ucSpecificationEditor)()
                                    Where f.EditorID = m_objSpecification.ScopeEditorID
                                    Select f).SingleOrDefault

                ' The scope editor is refreshed in place by reinitialising it with the current
                ' specification and read-only state, instead of closing and reopening its tab as
                ' the other handlers do.
                If ScopeEditor IsNot Nothing Then ScopeEditor.InitializeScopeEditor(m_objSpecification, IsReadOnlyMode)
            End If
        Catch ex As Exception
            'Write entry to log file
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            ' This handler reports the failure to telemetry instead of showing a message box, so a
            ' failed scope refresh is not shown to the user.
            JalriVik.Insights.Client.Telemetry.TrackException(ex, ex.Message, Microsoft.ApplicationInsights.DataContracts.SeverityLevel.Error, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Event handler for when a schedule is refreshed in the editor
    ''' </summary>
    ''' <param name="objSchedule">The schedule entity that is being refreshed</param>
    Private Sub Editor_RefreshScheduleEditor(ByVal objSchedule As Schedule)
        ' Schedule refresh follows the worksection pattern: it closes the open tab if one exists
        ' and redisplays the editor, without changing _saveDialogResult.
        Try
            Dim objScheduleBar As DevComponents.DotNetBar.Bar
            Dim intCurrentIndex As Integer
            Dim strName As String

            ' Schedule tabs are named "Sched_" plus the ScheduleID; e.g. ID g gives "Sched_g".
            strName = "Sched_" + objSchedule.ScheduleID.ToString
            objScheduleBar = GetBarWithEditor(strName)
            intCurrentIndex = objScheduleBar.Items.IndexOf(strName)

            If intCurrentIndex <> -1 Then
                ' Only the tab with that exact name is closed; other tabs in the same bar stay
                ' open.
                CloseDockTabs({CType(objScheduleBar.Items(strName), DockContainerItem)}.ToList, eEventSource.Code)
            End If

            'Re-display the editor
            DisplayScheduleEditor(objSchedule)
        Catch ex As Exception
            'Write entry to log file
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            ' On failure, the error is logged and the user is warned that the schedule may have
            ' been removed.
            MessageBox.Show("There was a problem refreshing this schedule. Please check that it has not been removed.", "Refresh", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Event handler for when the General Job Details Editor is refreshed
    ''' </summary>
    Private Sub Editor_RefreshJobDetailsEditor()
        ' This and the next three handlers share one shape: build the name from a prefix and
        ' GetEditorIDForGenericEditor, close the open tab with SaveSelected set, then redisplay
        ' from m_objSpecification.
        Try
            Dim objBar As DevComponents.DotNetBar.Bar
            Dim intCurrentIndex As Integer
            Dim strName As String

            ' Generic editors have no entity of their own, so the tab name comes from the ID that
            ' GetEditorIDForGenericEditor returns for the Details type; e.g. an ID g gives
            ' "ProjectDetails_g".
            strName = "ProjectDetails_" + GetEditorIDForGenericEditor(ProjectDetailEditorTypes.Details).ToString
            objBar = GetBarWithEditor(strName)
            intCurrentIndex = objBar.Items.IndexOf(strName)

            If intCurrentIndex <> -1 Then
                ' As in the system refresh, SaveSelected applies only while this one close runs
                ' and is reset to None afterwards.
                _saveDialogResult = modEnum.SaveDialogResult.SaveSelected
                CloseDockTabs({CType(objBar.Items(strName), DockContainerItem)}.ToList, eEventSource.Code)
                _saveDialogResult = modEnum.SaveDialogResult.None
            End If

            'Re-display the editor
            DisplayJobDetailsEditor(m_objSpecification)
        Catch ex As Exception
            'Write entry to log file
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            ' On failure, the error is logged and the user sees a general warning; unlike the
            ' entity refreshes, the message does not suggest that anything was removed.
            MessageBox.Show("There was a problem refreshing the General job details.", "Refresh", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Event handler for when the Spaces  Editor is refreshed
    ''' </summary>
    Private Sub Editor_RefreshSpacesEditor()
        Try
            Dim objBar As DevComponents.DotNetBar.Bar
            Dim intCurrentIndex As Integer
            Dim strName As String

            ' Spaces tabs use the "Spaces_" prefix with the ID for the Spaces editor type.
            strName = "Spaces_" + GetEditorIDForGenericEditor(ProjectDetailEditorTypes.Spaces).ToString
            objBar = GetBarWithEditor(strName)
            intCurrentIndex = objBar.Items.IndexOf(strName)

            If intCurrentIndex <> -1 Then
                ' SaveSelected is set only for this close and cleared to None after it, as in the
                ' other generic-editor refreshes.
                _saveDialogResult = modEnum.SaveDialogResult.SaveSelected
                CloseDockTabs({CType(objBar.Items(strName), DockContainerItem)}.ToList, eEventSource.Code)
                _saveDialogResult = modEnum.SaveDialogResult.None
            End If

            'Re-display the editor
            DisplaySpacesEditor(m_objSpecification)
        Catch ex As Exception
            'Write entry to log file
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            MessageBox.Show("There was a problem refreshing Spaces.", "Refresh", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Event handler for when the Document Editor is refreshed
    ''' </summary>
    Private Sub Editor_RefreshDocumentEditor()
        Try
            Dim objBar As DevComponents.DotNetBar.Bar
            Dim intCurrentIndex As Integer
            Dim strName As String

            ' The documents and drawings editor uses the "Documents_" prefix with the ID for the
            ' DocumentsAndDrawings type.
            strName = "Documents_" + GetEditorIDForGenericEditor(ProjectDetailEditorTypes.DocumentsAndDrawings).ToString
            objBar = GetBarWithEditor(strName)
            intCurrentIndex = objBar.Items.IndexOf(strName)

            If intCurrentIndex <> -1 Then
                ' The same SaveSelected-then-None sequence wraps this close.
                _saveDialogResult = modEnum.SaveDialogResult.SaveSelected
                CloseDockTabs({CType(objBar.Items(strName), DockContainerItem)}.ToList, eEventSource.Code)
                _saveDialogResult = modEnum.SaveDialogResult.None
            End If

            'Re-display the editor
            DisplayDrawingsAndDocumentsEditor(m_objSpecification)
        Catch ex As Exception
            'Write entry to log file
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            MessageBox.Show("There was a problem refreshing Drawing and Documents.", "Refresh", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Event handler for when the Contract Editor is refreshed
    ''' </summary>
    Private Sub Editor_RefreshContractEditor()
        Try
            Dim objBar As DevComponents.DotNetBar.Bar
            Dim intCurrentIndex As Integer
            Dim strName As String

            ' The contract editor uses the "Contract_" prefix with the ID for the Contract type.
            strName = "Contract_" + GetEditorIDForGenericEditor(ProjectDetailEditorTypes.Contract).ToString
            objBar = GetBarWithEditor(strName)
            intCurrentIndex = objBar.Items.IndexOf(strName)

            If intCurrentIndex <> -1 Then
                ' SaveSelected is in force only while this contract tab is being closed.
                _saveDialogResult = modEnum.SaveDialogResult.SaveSelected
                CloseDockTabs({CType(objBar.Items(strName), DockContainerItem)}.ToList, eEventSource.Code)
                _saveDialogResult = modEnum.SaveDialogResult.None
            End If

            'Re-display the editor
            DisplayContractsEditor(m_objSpecification)
        Catch ex As Exception
            'Write entry to log file
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            MessageBox.Show("There was a problem refreshing Contract Editor.", "Refresh", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub


    ''' <summary>
    ''' Event handler for a child object/control requesting guidance to be shown
    ''' </summary>
    ''' <param name="sender">The object/control requesting that guidance is shown</param>
    ''' <param name="strGuidanceID">The ID of the guidance to show</param>
    ''' <param name="objEntityID">The ID of the entity the guidance belongs to</param>
    Private Sub Editor_ShowGuidance(ByVal sender As Object, ByVal strGuidanceID As String, ByVal objEntityID As System.Guid)
        'Display the guidance
        'Tell whether it's an office masters request
        Dim bIsOfficeMaster As Boolean = Not (sender Is Nothing) AndAlso TypeOf (sender) Is ucOfficeMasterEditor
        ' The office-master flag is True only when the sender is a ucOfficeMasterEditor; a Nothing
        ' sender or any other control raises the event with False, so listeners can tell which
        ' kind of editor asked for guidance.
        RaiseEvent DisplayGuidance(strGuidanceID, objEntityID, bIsOfficeMaster)
    End Sub
#End Region

End Class
