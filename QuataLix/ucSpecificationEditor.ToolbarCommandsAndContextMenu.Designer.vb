Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Rendering
Imports ElteNex.Settings.DisplaySettings
Imports QuataLix.ucSpecificationEditor
Imports ElteNex.Constants

Partial Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl
    Implements ElteNex.UI.IEditorToolbar

#Region " Editor Toolbar Command References "
    Public ReadOnly Property BoldCommand As Command Implements ElteNex.UI.IEditorToolbar.BoldCommand
        Get
            BoldCommand = m_objBoldCommand
        End Get
    End Property

    Public ReadOnly Property ItalicCommand As Command Implements ElteNex.UI.IEditorToolbar.ItalicCommand
        Get
            ItalicCommand = m_objItalicCommand
        End Get
    End Property

    Public ReadOnly Property UnderlineCommand As Command Implements ElteNex.UI.IEditorToolbar.UnderlineCommand
        Get
            UnderlineCommand = m_objUnderlineCommand
        End Get
    End Property

    Public ReadOnly Property StrikethroughCommand As Command Implements ElteNex.UI.IEditorToolbar.StrikethroughCommand
        Get
            StrikethroughCommand = m_objStrikethroughCommand
        End Get
    End Property

    Public ReadOnly Property SubscriptCommand As Command Implements ElteNex.UI.IEditorToolbar.SubscriptCommand
        Get
            SubscriptCommand = m_objSubscriptCommand
        End Get
    End Property

    Public ReadOnly Property SuperscriptCommand As Command Implements ElteNex.UI.IEditorToolbar.SuperscriptCommand
        Get
            SuperscriptCommand = m_objSuperscriptCommand
        End Get
    End Property

    Public ReadOnly Property CutCommand As Command Implements ElteNex.UI.IEditorToolbar.CutCommand
        Get
            CutCommand = m_objCutCommand
        End Get
    End Property

    Public ReadOnly Property CopyCommand As Command Implements ElteNex.UI.IEditorToolbar.CopyCommand
        Get
            CopyCommand = m_objCopyCommand
        End Get
    End Property

    Public ReadOnly Property PasteCommand As Command Implements ElteNex.UI.IEditorToolbar.PasteCommand
        Get
            PasteCommand = m_objPasteCommand
        End Get
    End Property

    Public ReadOnly Property InsetHyperlinkCommand As Command Implements ElteNex.UI.IEditorToolbar.InsetHyperlinkCommand
        Get
            Return m_objInsertHyperlinkCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCommand
        Get
            InsertSymbolCommand = m_objInsertSymbolCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalAlphaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalAlphaCommand
        Get
            InsertSymbolCapitalAlphaCommand = m_objInsertSymbolCapitalAlphaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalBetaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalBetaCommand
        Get
            InsertSymbolCapitalBetaCommand = m_objInsertSymbolCapitalBetaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalChiCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalChiCommand
        Get
            InsertSymbolCapitalChiCommand = m_objInsertSymbolCapitalChiCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalDeltaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalDeltaCommand
        Get
            InsertSymbolCapitalDeltaCommand = m_objInsertSymbolCapitalDeltaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalLambdaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalLambdaCommand
        Get
            InsertSymbolCapitalLambdaCommand = m_objInsertSymbolCapitalLambdaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalSigmaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalSigmaCommand
        Get
            InsertSymbolCapitalSigmaCommand = m_objInsertSymbolCapitalSigmaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalOmegaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalOmegaCommand
        Get
            InsertSymbolCapitalOmegaCommand = m_objInsertSymbolCapitalOmegaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalPsiCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalPsiCommand
        Get
            InsertSymbolCapitalPsiCommand = m_objInsertSymbolCapitalPsiCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallAlphaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallAlphaCommand
        Get
            InsertSymbolSmallAlphaCommand = m_objInsertSymbolSmallAlphaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallBetaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallBetaCommand
        Get
            InsertSymbolSmallBetaCommand = m_objInsertSymbolSmallBetaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallChiCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallChiCommand
        Get
            InsertSymbolSmallChiCommand = m_objInsertSymbolSmallChiCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallDeltaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallDeltaCommand
        Get
            InsertSymbolSmallDeltaCommand = m_objInsertSymbolSmallDeltaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallLambdaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallLambdaCommand
        Get
            InsertSymbolSmallLambdaCommand = m_objInsertSymbolSmallLambdaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolMuCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolMuCommand
        Get
            InsertSymbolMuCommand = m_objInsertSymbolMuCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolPiCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolPiCommand
        Get
            InsertSymbolPiCommand = m_objInsertSymbolPiCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallSigmaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallSigmaCommand
        Get
            InsertSymbolSmallSigmaCommand = m_objInsertSymbolSmallSigmaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallOmegaCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallOmegaCommand
        Get
            InsertSymbolSmallOmegaCommand = m_objInsertSymbolSmallOmegaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallPsiCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallPsiCommand
        Get
            InsertSymbolSmallPsiCommand = m_objInsertSymbolSmallPsiCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolDegreeCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolDegreeCommand
        Get
            InsertSymbolDegreeCommand = m_objInsertSymbolDegreeCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolPlusOrMinusCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolPlusOrMinusCommand
        Get
            InsertSymbolPlusOrMinusCommand = m_objInsertSymbolPlusOrMinusCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolDivideCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolDivideCommand
        Get
            InsertSymbolDivideCommand = m_objInsertSymbolDivideCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolRegisteredCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolRegisteredCommand
        Get
            InsertSymbolRegisteredCommand = m_objInsertSymbolRegisteredCommand
        End Get
    End Property

    Private Sub InsertSymbolEmDash(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#8212;")
    End Sub

    Private Sub InsertSymbolGreaterThanOrEqualTo(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#8805;")
    End Sub

    Private Sub InsertSymbolLessThanOrEqualTo(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#8804;")
    End Sub

    Private Sub InsertSymbolNot(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#172;")
    End Sub

    Public ReadOnly Property InsertSymbolRaisedDotCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolRaisedDotCommand
        Get
            InsertSymbolRaisedDotCommand = m_objInsertSymbolRaisedDotCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCopyrightCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCopyrightCommand
        Get
            InsertSymbolCopyrightCommand = m_objInsertSymbolCopyrightCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolTrademarkCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolTrademarkCommand
        Get
            InsertSymbolTrademarkCommand = m_objInsertSymbolTrademarkCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolPowerOfOneCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolPowerOfOneCommand
        Get
            InsertSymbolPowerOfOneCommand = m_objInsertSymbolPowerOfOneCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSquaredCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSquaredCommand
        Get
            InsertSymbolSquaredCommand = m_objInsertSymbolSquaredCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCubedCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCubedCommand
        Get
            InsertSymbolCubedCommand = m_objInsertSymbolCubedCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolQuarterCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolQuarterCommand
        Get
            InsertSymbolQuarterCommand = m_objInsertSymbolQuarterCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolHalfCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolHalfCommand
        Get
            InsertSymbolHalfCommand = m_objInsertSymbolHalfCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolThreeQuartersCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolThreeQuartersCommand
        Get
            InsertSymbolThreeQuartersCommand = m_objInsertSymbolThreeQuartersCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolGraveAccentedCapitalECommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolGraveAccentedCapitalECommand
        Get
            InsertSymbolGraveAccentedCapitalECommand = m_objInsertSymbolGraveAccentedCapitalECommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolGraveAccentedSmallECommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolGraveAccentedSmallECommand
        Get
            InsertSymbolGraveAccentedSmallECommand = m_objInsertSymbolGraveAccentedSmallECommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolAccuteAccentedSmallECommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolAccuteAccentedSmallECommand
        Get
            InsertSymbolAccuteAccentedSmallECommand = m_objInsertSymbolAccuteAccentedSmallECommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolEmDashCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolEmDashCommand
        Get
            InsertSymbolEmDashCommand = m_objInsertSymbolEmDashCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolGreaterThanOrEqualToCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolGreaterThanOrEqualToCommand
        Get
            InsertSymbolGreaterThanOrEqualToCommand = m_objInsertSymbolGreaterThanOrEqualToCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolLessThanOrEqualToCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolLessThanOrEqualToCommand
        Get
            InsertSymbolLessThanOrEqualToCommand = m_objInsertSymbolLessThanOrEqualToCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolNotCommand As Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolNotCommand
        Get
            InsertSymbolNotCommand = m_objInsertSymbolNotCommand
        End Get
    End Property

    Public ReadOnly Property AddGuidanceNoteCommand As Command Implements ElteNex.UI.IEditorToolbar.AddGuidanceNoteCommand
        Get
            AddGuidanceNoteCommand = m_objAddGuidanceNoteRibbonCommand
        End Get
    End Property

    Public ReadOnly Property ToggleInfoColumnCommand As Command Implements ElteNex.UI.IEditorToolbar.ToggleInfoColumnCommand
        Get
            ToggleInfoColumnCommand = m_objToggleInfoColumnCommand
        End Get
    End Property

    Public ReadOnly Property ToggleHiddenKeywordsCommand As Command Implements ElteNex.UI.IEditorToolbar.ToggleHiddenKeywordsCommand
        Get
            ToggleHiddenKeywordsCommand = m_objToggleHiddenKeywordsCommand
        End Get
    End Property

    Public ReadOnly Property ToggleClauseNumbersCommand As Command Implements ElteNex.UI.IEditorToolbar.ToggleClauseNumbersCommand
        Get
            ToggleClauseNumbersCommand = m_objToggleClauseNumbersCommand
        End Get
    End Property

    Public ReadOnly Property SpellCheckCommand As Command Implements ElteNex.UI.IEditorToolbar.SpellCheckCommand
        Get
            SpellCheckCommand = m_objSpellCheckCommand
        End Get
    End Property

    Public Property EditableField As Boolean Implements ElteNex.UI.IEditorToolbar.EditableField
        Get
            EditableField = m_bEditableField
        End Get
        Friend Set(value As Boolean)
            m_bEditableField = value
        End Set
    End Property

    Public ReadOnly Property DeleteClauseCommand As Command Implements ElteNex.UI.IEditorToolbar.DeleteClauseCommand
        Get
            DeleteClauseCommand = m_objDeleteClauseRibbonCommand
        End Get
    End Property

    Public ReadOnly Property DeleteKeywordCommand As Command Implements ElteNex.UI.IEditorToolbar.DeleteKeywordCommand
        Get
            DeleteKeywordCommand = m_objDeleteKeywordRibbonCommand
        End Get
    End Property

    Public ReadOnly Property DeleteKeywordValueCommand As Command Implements ElteNex.UI.IEditorToolbar.DeleteKeywordValueCommand
        Get
            DeleteKeywordValueCommand = Nothing
        End Get
    End Property

    Public ReadOnly Property DeleteSystemCommand As Command Implements ElteNex.UI.IEditorToolbar.DeleteSystemCommand
        Get
            DeleteSystemCommand = m_objDeleteSystemRibbonCommand
        End Get
    End Property

    Public ReadOnly Property DeleteGroupCommand As Command Implements ElteNex.UI.IEditorToolbar.DeleteGroupCommand
        Get
            DeleteGroupCommand = Nothing
        End Get
    End Property

    Public ReadOnly Property NewKeywordCommand As Command Implements ElteNex.UI.IEditorToolbar.NewKeywordCommand
        Get
            NewKeywordCommand = m_objNewKeywordRibbonCommand
        End Get
    End Property

    Public ReadOnly Property SetClauseSuffixCommand As Command Implements ElteNex.UI.IEditorToolbar.SetClauseSuffixCommand
        Get
            SetClauseSuffixCommand = m_objSetClauseSuffixRibbonCommand
        End Get
    End Property

    Public ReadOnly Property ParkSelectedItemCommand As Command Implements ElteNex.UI.IEditorToolbar.ParkSelectedItemCommand
        Get
            ParkSelectedItemCommand = m_objParkRibbonCommand
        End Get
    End Property

    ''' <summary>Gets the schedule transpose axes command.</summary>
    ''' <value>The schedule transpose axes command.</value>
    ''' <remarks>Updated in v2.0.2</remarks>
    Public ReadOnly Property ScheduleTransposeAxes As Command Implements ElteNex.UI.IEditorToolbar.ScheduleTransposeAxes
        Get
            If m_EditorType = EditorTypes.Schedule Then
                ScheduleTransposeAxes = m_objScheduleTransposeCommand
            Else
                ScheduleTransposeAxes = Nothing
            End If
        End Get
    End Property

    ''' <summary>Gets the schedule unschedule command.</summary>
    ''' <value>The schedule unschedule command.</value>
    ''' <remarks>Added in v2.0.2, extracted from RibbonMain so can be shared with the context menu as well</remarks>
    Public ReadOnly Property ScheduleUnschedule As Command Implements ElteNex.UI.IEditorToolbar.ScheduleUnschedule
        Get
            If m_EditorType = EditorTypes.Schedule Then
                ScheduleUnschedule = m_objScheduleUnscheduleCommand
            Else
                ScheduleUnschedule = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ScheduleScheduleClause As Command Implements ElteNex.UI.IEditorToolbar.ScheduleScheduleClause
        Get
            ScheduleScheduleClause = m_objScheduleClauseRibbonCommand
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptAndMoveNextRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateAcceptAndMoveNextRibbonCommand
        Get
            ValidateAcceptAndMoveNextRibbonCommand = m_objValidateAcceptAndMoveNextRibbonCommand
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptChangeRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateAcceptChangeRibbonCommand
        Get
            ValidateAcceptChangeRibbonCommand = m_objValidateAcceptChangeRibbonCommand
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateAcceptRibbonCommand
        Get
            ValidateAcceptRibbonCommand = m_objValidateAcceptRibbonCommand
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptAllChangesRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateAcceptAllChangesRibbonCommand
        Get
            ValidateAcceptAllChangesRibbonCommand = m_objValidateAcceptAllChangesRibbonCommand
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptAllRefDocChangesRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateAcceptAllRefDocChangesRibbonCommand
        Get
            ValidateAcceptAllRefDocChangesRibbonCommand = m_objValidateAcceptAllRefDocChangesCommand
        End Get
    End Property

    Public ReadOnly Property ValidateNextRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateNextRibbonCommand
        Get
            ValidateNextRibbonCommand = m_objValidateNextRibbonCommand
        End Get
    End Property
    Public ReadOnly Property ValidatePreviousRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidatePreviousRibbonCommand
        Get
            ValidatePreviousRibbonCommand = m_objValidatePreviousRibbonCommand
        End Get
    End Property
    Public ReadOnly Property ValidateRejectAndMoveNextRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateRejectAndMoveNextRibbonCommand
        Get
            ValidateRejectAndMoveNextRibbonCommand = m_objValidateRejectAndMoveNextRibbonCommand
        End Get
    End Property
    Public ReadOnly Property ValidateRejectChangeRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateRejectChangeRibbonCommand
        Get
            ValidateRejectChangeRibbonCommand = m_objValidateRejectChangeRibbonCommand
        End Get
    End Property

    Public ReadOnly Property ValidateRejectRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateRejectRibbonCommand
        Get
            ValidateRejectRibbonCommand = m_objValidateRejectRibbonCommand
        End Get
    End Property
    Public ReadOnly Property OfficeMastersSaveDraftCommand As Command Implements ElteNex.UI.IEditorToolbar.OfficeMastersSaveDraftCommand
        Get
            OfficeMastersSaveDraftCommand = Nothing
        End Get
    End Property
    Public ReadOnly Property OfficeMastersPublishCommand As Command Implements ElteNex.UI.IEditorToolbar.OfficeMastersPublishCommand
        Get
            OfficeMastersPublishCommand = Nothing
        End Get
    End Property

#End Region

#Region "Editor Toolbar Updates"

    ''' <summary>Enables the cut, copy and paste commands as the editor allows.</summary>
    Private Sub UpdateCutCopyPaste()
        m_objCutCommand.Enabled = wbEditor.CanCut
        m_objCopyCommand.Enabled = wbEditor.CanCopy
        m_objPasteCommand.Enabled = wbEditor.CanPaste
    End Sub

    ''' <summary>Enables or disables the cut, copy and paste commands.</summary>
    ''' <param name="bEnabled">if set to <c>true</c> the commands are enabled.</param>
    Private Sub UpdateCutCopyPaste(bEnabled As Boolean)
        m_objCutCommand.Enabled = bEnabled
        m_objCopyCommand.Enabled = bEnabled
        m_objPasteCommand.Enabled = bEnabled
    End Sub

    ''' <summary>Enables or disables the formatting commands.</summary>
    ''' <param name="bEnabled">if set to <c>true</c> the commands are enabled, unless in read only mode.</param>
    Private Sub UpdateFormattingItems(bEnabled As Boolean)
        If bEnabled And Not m_objLicenceInfo.ReadOnlyMode Then
            m_objBoldCommand.Enabled = True
            m_objItalicCommand.Enabled = True
            m_objUnderlineCommand.Enabled = True
            m_objStrikethroughCommand.Enabled = True
            m_objSubscriptCommand.Enabled = True
            m_objSuperscriptCommand.Enabled = True
            m_objInsertHyperlinkCommand.Enabled = True
            m_objInsertSymbolCommand.Enabled = True
        Else
            m_objBoldCommand.Enabled = False
            m_objItalicCommand.Enabled = False
            m_objUnderlineCommand.Enabled = False
            m_objStrikethroughCommand.Enabled = False
            m_objSubscriptCommand.Enabled = False
            m_objSuperscriptCommand.Enabled = False
            m_objInsertHyperlinkCommand.Enabled = False
            m_objInsertSymbolCommand.Enabled = False
        End If
    End Sub

#End Region

#Region "Custom Context Menu"

    ''' <summary>
    ''' force to save type so the focus not need to move out from the current keyword (i.e. unsaved values would be saved)
    ''' </summary>
    ''' <param name="sender"> object as system passed sender object </param>
    ''' <param name="e"> event parameters as HtmlElementEventArgs </param>
    ''' <remarks>
    ''' Revision History:
    '''            - v13.7.73, in-lined ShowContextMenu
    ''' </remarks>
    Private Sub ShowCustomContextMenu(sender As Object, e As HtmlElementEventArgs)

        'ignore if read only mode
        If m_bReadOnly Then
            Exit Sub
        End If

        'Unsaved keywords are not being saved before WB_RightClick
        _uiManager.ForceSelectedToSave(False)

        'Since v13.4 virtual entity being or entity being checked out to the current user check also for the virtual entities then,
        If m_objSelectedEntity Is Nothing OrElse m_objSelectedEntity.Type = DorvaBex.Entity.enumEntityType.VirtualEntity OrElse m_objSelectedEntity.IsCheckedOutToCurrentUser Then

            'if validation options set open the custom validation context menu
            If m_enmValidateActionType <> ValidateActionAcceptType.None Then
                ShowValidateCustomContextMenu(Cursor.Position)

            Else

                'Open the appropriate custom context menu for the editor type
                Select Case m_EditorType
                    Case EditorTypes.System
                        'pop up the system editor's context menu on cursor position
                        biSystemEditorContextMenu.Popup(Cursor.Position)

                    Case EditorTypes.Scope
                        'pop up the scope editor's context menu on cursor position
                        biScopeEditorContextMenu.Popup(Cursor.Position)

                    Case EditorTypes.WorkSection
                        'pop up the work section editor's context menu on cursor position
                        biWorkSectionEditorContextMenu.Popup(Cursor.Position)

                    Case EditorTypes.Schedule
                        'set the label on others tab for the element under the mouse
                        SetScheduleLabelSelectedType(wbEditor.Document.GetElementFromPoint(e.ClientMousePosition))

                        'pop up the schedule editor's context menu on cursor position
                        biScheduleEditorContextMenu.Popup(Cursor.Position)

                End Select

            End If



        End If

    End Sub

    ''' <summary>
    ''' Shows a custom validate context menu using previously stored context menu settings.
    ''' </summary>
    ''' <param name="posMenuPosition">The point on the screen to show the menu.</param>
    ''' <remarks>
    ''' Revision History:
    '''            - Usage of HandleValidateCustomContextMenu in child forms
    '''            - v13.3, Accept validate but stay on this clause
    '''            - v13.0, Editing unreviewed chases
    '''            - v12.1, Office Master Feedback Loop, enabled new right click option from context menu <br />
    ''' </remarks>
    Private Sub ShowValidateCustomContextMenu(posMenuPosition As Point)


        'Visibility for OMFeedback
        biValidateOMOpenEditor.Visible = False
        biValidateOMFeedback.Visible = False

        'check if we have to redirect to import validated or to the right click context menu
        If m_enmValidateActionType = ValidateActionAcceptType.AcceptOrReject Or m_enmValidateActionType = ValidateActionAcceptType.Acknowledge Or m_enmValidateActionType = ValidateActionAcceptType.PendingAddedClause Then

            'reset specification options
            biValidateAccept.Visible = True
            biValidateReject.Visible = True
            biValidateAccept.Enabled = True
            biValidateReject.Enabled = True

            'Not the ideal place for this check: the validate buttons are hidden for the Scope editor type.
            If m_EditorType = EditorTypes.Scope Then
                biValidateAccept.Visible = False
                biValidateReject.Visible = False
            Else
                'For acknowledge there is no reject option
                biValidateReject.Visible = If(m_enmValidateActionType = ValidateActionAcceptType.Acknowledge, False, True)
            End If

            'show the custom context menu
            biValidateContextMenu.Popup(posMenuPosition)

            'check if the office master is locked
        ElseIf m_enmValidateActionType = ValidateActionAcceptType.OfficeMasterLocked Then

            'reset specification options
            biValidateAccept.Enabled = False
            biValidateReject.Enabled = False

            'Visibility for OMFeedback
            biValidateOMOpenEditor.Visible = True
            biValidateOMFeedback.Visible = True

            'show the custom context menu
            biValidateContextMenu.Popup(posMenuPosition)

        End If

        'If the user doesn't have right permissions the accept and reject functionality disable
        If Not LorneRen.ValidateOptions.CurrentOptions.HasPermissionToUpdateSpecifications(False) Then
            biValidateAccept.Enabled = False
            biValidateReject.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Sets the current schedule drop down reference to actively selected schedule
    ''' </summary>
    ''' <param name="objHElem">HtmlEllement referring to the selected element</param>
    Private Sub SetScheduleLabelSelectedType(objHElem As HtmlElement)

        'if the html element is not null then
        If objHElem IsNot Nothing AndAlso (Not objHElem.DomElement Is Nothing) Then

            'WB_RightClick can now be triggered by right clicking on the document itself
            'Therefore, set the label on the others tab to "unknown" if the user has selected the document and not the table
            lblSchedSelectedType.Text = ""

            'get the class attribute of the html element 
            Dim strClassName As String = objHElem.GetAttribute("className")

            'If element has a class value of return the text for the label (always set the Excluded label when clicking a line which denotes an excluded entity)

            'v12.6 Adjusted for new location class naming convention - default location class has no text in the class attribute
            If strClassName.Contains("tdParentEntityParked") Then
                m_selectedEntityGUID = objHElem.FirstChild.GetAttribute("EntID")
                lblSchedSelectedType.Text = "parentParked"
                Exit Sub
            ElseIf strClassName.Contains("tdExcluded") Then
                lblSchedSelectedType.Text = "excluded"
                Exit Sub
            ElseIf strClassName = "" Then
                lblSchedSelectedType.Text = "unknown"
            End If

            'v12.6 new class for EW3 - schedule headers are tagged with no border css
            If strClassName.Contains("tdNoBorder") Then lblSchedSelectedType.Text = "unknown"

        Else
            'only if the document is being clicked outside the table
            lblSchedSelectedType.Text = "unknown"
        End If


    End Sub

#Region "Editor Context Menus"
    ''' <summary>
    ''' Initialises the context menu commands as per the editor type
    ''' </summary>
    Private Sub InitialiseContextMenuCommands()

        'Initialises the context menu commands as per the editor type
        Select Case m_EditorType
            Case EditorTypes.System
                InitialiseSystemEditorContextMenuCommands()

            Case EditorTypes.Scope
                InitialiseScopeEditorContextMenuCommands()

            Case EditorTypes.WorkSection
                InitialiseWorkSectionEditorContextMenuCommands()

            Case EditorTypes.Schedule
                InitialiseScheduleEditorContextMenuCommands()

        End Select

        'initialise the popup button context menu commands
        InitialisePopupButtonContextMenuCommands()

        'initialise the commands for the validate context menu
        InitialiseValidateContextMenuCommands()
    End Sub


    ''' <summary>
    ''' Updates the context menu commands as per the editor type
    ''' </summary>
    ''' <param name="boolIncludeContextMenuOnlyUpdates">If this is set this will also include the context menu updates of commands included on the Ribbon -  placement is important here </param>
    ''' <remarks>
    ''' Revision History<br>
    ''' v15.4.3, Delete System and Group<br>
    ''' v14.2, EventsInstrumentation<br>
    ''' 2.2.5, event instrumentation added<br>
    ''' </remarks>
    Private Sub UpdateContextMenu(Optional boolIncludeContextMenuOnlyUpdates As Boolean = False)
        'Updates the context menu commands as per the editor type
        Select Case m_EditorType
            Case EditorTypes.System
                'now these commands are in the ribbon also so
                UpdateSystemEditorContextMenu(boolIncludeContextMenuOnlyUpdates)


            Case EditorTypes.Scope
                UpdateScopeEditorContextMenu()


            Case EditorTypes.WorkSection
                UpdateWorkSectionEditorContextMenu()

            Case EditorTypes.Schedule
                UpdateScheduleContextMenu()

        End Select

    End Sub

    ''' <summary>
    ''' Cleans up the references to the context menu commands as per editor type created when the control wa initialised
    ''' </summary>
    Private Sub CleanUpContextMenuCommands()

        'clean up the reference to the commands of the popup buttons context menu
        CleanUpPopupButtonContextMenuCommands()

        'clean up the commands of the validate context menu
        CleanUpValidateContextMenuCommands()

        'clean up the references to the context menu commands as per editor type created when the control wa initialised
        Select Case m_EditorType
            Case EditorTypes.System
                CleanUpSystemEditorContextMenuCommands()

            Case EditorTypes.Scope
                CleanUpScopeEditorContextMenuCommands()

            Case EditorTypes.WorkSection
                CleanUpWorkSectionEditorContextMenuCommands()

            Case EditorTypes.Schedule
                CleanUpScheduleContextMenuCommands()

        End Select
    End Sub

#End Region

#End Region

    ''' <summary>Toggles the optional column.</summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    ''' <remarks>Added in v2.0.8 - show/hide optional info column</remarks>
    Private Sub ToggleInfoColumn(sender As Object, e As EventArgs)
        m_objToggleInfoColumnCommand.Checked = Not m_objToggleInfoColumnCommand.Checked
        _uiManager.ToggleOptionalColumn(m_objToggleInfoColumnCommand.Checked)
        ElteNex.Settings.DisplaySettings.DisplayProperties = m_objToggleInfoColumnCommand.Checked
    End Sub

    ''' <summary>Toggles the hidden keywords.</summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    ''' <remarks>Added in v2.0.8 - show/hide hidden keywords</remarks>
    Private Sub ToggleHiddenKeywords(sender As Object, e As EventArgs)
        m_objToggleHiddenKeywordsCommand.Checked = Not m_objToggleHiddenKeywordsCommand.Checked
        _uiManager.ToggleHiddenKeywords(m_objToggleHiddenKeywordsCommand.Checked)
        ElteNex.Settings.DisplaySettings.DisplayParked = m_objToggleHiddenKeywordsCommand.Checked
    End Sub

    ''' <summary>Toggles the clause numbers.</summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    ''' <remarks>
    ''' Added in v2.0.8 - show/hide clause numbers
    ''' </remarks>
    Private Sub ToggleClauseNumbers(sender As Object, e As EventArgs)
        m_objToggleClauseNumbersCommand.Checked = Not m_objToggleClauseNumbersCommand.Checked
        _uiManager.ToggleClauseNumbers(m_objToggleClauseNumbersCommand.Checked)
        ElteNex.Settings.DisplaySettings.DisplayClauseNumbers = m_objToggleClauseNumbersCommand.Checked
    End Sub

    ''' <summary>Spell checks the editable elements.</summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    ''' <remarks>
    ''' Created v2.0.8<br/>
    ''' Added in v2.2.5 to send parent window reference.
    ''' </remarks>
    Private Sub SpellCheck(sender As Object, e As EventArgs)
        Cursor.Current = Cursors.WaitCursor

        If wbEditor.Document Is Nothing Then GoTo ExitProc

        Dim collAllElems As HtmlElementCollection = wbEditor.Document.All
        Dim lstEditableElems As New List(Of HtmlElement)

        'iterate all the elements
        For Each objHTMLElement As HtmlElement In collAllElems
            If objHTMLElement.TagName = "DIV" OrElse objHTMLElement.TagName = "SPAN" Then
                If objHTMLElement.InnerHtml IsNot Nothing AndAlso objHTMLElement.GetAttribute("contentEditable") = "true" Then
                    lstEditableElems.Add(objHTMLElement)
                End If
            End If
        Next

        If lstEditableElems.Any Then
            'OK, so we have some editable elements, spellcheck them
            SelvoTo.SpellcheckManager.Spellcheck(lstEditableElems, AddressOf SpellcheckComplete, Nothing, Me.ParentForm, False, False)
        End If

ExitProc:
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>Applies the result of a completed spell check.</summary>
    ''' <param name="strID">The identifier.</param>
    ''' <param name="bIsChanged">if set to <c>true</c> the text was changed.</param>
    ''' <param name="strHTML">The string HTML.</param>
    Private Sub SpellcheckComplete(strID As String, bIsChanged As Boolean, strHTML As String)
        If Not bIsChanged Then Exit Sub

        Dim objHtmlDoc As HtmlDocument = wbEditor.Document
        If objHtmlDoc Is Nothing Then Exit Sub

        Dim objElement = objHtmlDoc.GetElementById(strID)
        If objElement Is Nothing Then Exit Sub

        objElement.InnerHtml = strHTML
        _uiManager.WB_KWUpdated(strID, True)
    End Sub

End Class
